' Plain stand-in for the WebView2 browser control: the browser engine does not run here, so the
' control shows the HTML it is handed as text. Only the members that the program calls are present.
Imports System.ComponentModel

Namespace Microsoft.Web.WebView2.Core

    Public Class CoreWebView2
    End Class

End Namespace

Namespace Microsoft.Web.WebView2.WinForms

    Public Class WebView2
        Inherits TextBox
        Implements ISupportInitialize

        Public Sub New()
            Multiline = True
            [ReadOnly] = True
            ScrollBars = ScrollBars.Both
            WordWrap = False
        End Sub

        Public Property AllowExternalDrop As Boolean
        Public Property CreationProperties As Object
        Public Property DefaultBackgroundColor As Color
        Public Property ZoomFactor As Double = 1.0R

        Public ReadOnly Property CoreWebView2 As Core.CoreWebView2

        Public Function EnsureCoreWebView2Async() As Task
            _CoreWebView2 = New Core.CoreWebView2()
            Return Task.CompletedTask
        End Function

        Public Sub NavigateToString(htmlContent As String)
            Text = htmlContent
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
