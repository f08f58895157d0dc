''' <summary>
''' Declares a public class that holds no fields, methods or state.
''' </summary>
Public Class ScanWorkflow

End Class
