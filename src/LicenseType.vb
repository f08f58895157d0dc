''' <summary>
''' Lists license levels, which take the implicit values 0 (Free) through 4 (admindev).
''' </summary>
Public Enum LicenseType
    Free
    Personal
    Professional
    Unlimited
    admindev
End Enum
