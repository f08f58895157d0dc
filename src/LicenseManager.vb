' Turns a user name and license tier into a keyed SHA-256 code, and checks an entered key by
' regenerating that code for each paid tier. The result is kept in shared fields. LoadLicense and
' SaveLicense set a license only after ValidateKey accepts it, and ClearLicense resets the fields
' to Free. GetMaxRows translates the current tier into a row limit.
Imports System.Security.Cryptography
Imports System.Text

Public Class LicenseManager

    Private Const SECRET As String = "YOUR_LICENSE_SECRET"

    ''' <summary>
    ''' Shared state read by GetMaxRows and GetLicenseDisplayText; it stays Free until a valid key
    ''' is loaded or saved.
    ''' </summary>
    Public Shared CurrentLicense As LicenseType = LicenseType.Free
    Public Shared CurrentLicenseName As String = ""
    Public Shared CurrentLicenseKey As String = ""

    ' === Lizenzschlüssel erzeugen ===
    Public Shared Function GenerateKey(userName As String, license As LicenseType) As String
        ' The name is trimmed and uppercased, so " anna " and "ANNA" give the same key; the tier
        ' name is part of the input, so each tier gets a different key.
        Dim input As String = NormalizeName(userName) & "|" & license.ToString() & "|" & SECRET
        Using sha As SHA256 = SHA256.Create()
            Dim hash = Convert.ToBase64String(sha.ComputeHash(Encoding.UTF8.GetBytes(input)))
            ' Dropping the non-alphanumeric Base64 characters and uppercasing leaves letters and
            ' digits; at most 20 are kept, giving four 5-character blocks.
            hash = hash.Replace("/", "").Replace("+", "").Replace("=", "")
            hash = hash.Substring(0, Math.Min(20, hash.Length)).ToUpperInvariant()
            Return InsertDashes(hash, 5)
        End Using
    End Function

    ' === Prüft, ob der Schlüssel wirklich zum Namen passt ===
    Public Shared Function ValidateKey(userName As String, key As String, ByRef detectedLicense As LicenseType) As Boolean
        Dim normalizedKey As String = NormalizeKey(key)

        ' Free has no key, so only paid tiers are tried and the first match is reported; dashes,
        ' spaces and letter case in the entered key are ignored.
        For Each license As LicenseType In [Enum].GetValues(GetType(LicenseType))
            If license = LicenseType.Free Then Continue For

            Dim expectedKey As String = NormalizeKey(GenerateKey(userName, license))
            If String.Equals(expectedKey, normalizedKey, StringComparison.OrdinalIgnoreCase) Then
                detectedLicense = license
                Return True
            End If
        Next

        detectedLicense = LicenseType.Free
        Return False
    End Function

    Public Shared Sub LoadLicense()
        Dim savedName As String = My.Settings.LicenseName
        Dim savedKey As String = My.Settings.LicenseKey

        ' Resetting first means missing or invalid stored values leave the state at Free rather
        ' than at a previous license.
        CurrentLicenseName = ""
        CurrentLicenseKey = ""
        CurrentLicense = LicenseType.Free

        Dim detected As LicenseType
        If Not String.IsNullOrWhiteSpace(savedName) AndAlso Not String.IsNullOrWhiteSpace(savedKey) AndAlso ValidateKey(savedName, savedKey, detected) Then
            CurrentLicenseName = savedName
            CurrentLicenseKey = savedKey
            CurrentLicense = detected
        End If
    End Sub

    Public Shared Function SaveLicense(userName As String, key As String) As Boolean
        Dim detected As LicenseType
        ' Nothing is persisted unless the key matches the name.
        If Not ValidateKey(userName, key, detected) Then Return False

        My.Settings.LicenseName = userName.Trim()
        My.Settings.LicenseKey = key.Trim()
        My.Settings.Save()

        CurrentLicenseName = userName.Trim()
        CurrentLicenseKey = key.Trim()
        CurrentLicense = detected
        Return True
    End Function

    Public Shared Sub ClearLicense()
        My.Settings.LicenseName = ""
        My.Settings.LicenseKey = ""
        My.Settings.Save()

        CurrentLicenseName = ""
        CurrentLicenseKey = ""
        CurrentLicense = LicenseType.Free
    End Sub

    Public Shared Function GetMaxRows() As Integer
        Select Case CurrentLicense
            Case LicenseType.Free : Return 10
            Case LicenseType.Personal : Return 100
            Case LicenseType.Professional : Return 500
            ' Integer.MaxValue marks unlimited; the license form checks for exactly this value.
            Case LicenseType.Unlimited : Return Integer.MaxValue
            Case LicenseType.admindev : Return Integer.MaxValue
            Case Else : Return 10
        End Select
    End Function

    Public Shared Function GetLicenseDisplayText() As String
        Return CurrentLicense.ToString()
    End Function

    Private Shared Function NormalizeName(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Trim().ToUpperInvariant()
    End Function

    Private Shared Function NormalizeKey(value As String) As String
        If value Is Nothing Then Return ""
        Return value.Trim().Replace("-", "").Replace(" ", "").ToUpperInvariant()
    End Function

    Private Shared Function InsertDashes(value As String, blockSize As Integer) As String
        Dim sb As New StringBuilder()
        For i As Integer = 0 To value.Length - 1
            ' A dash goes before every blockSize-th character except the first, e.g. ABCDEFGHIJ
            ' with 5 becomes ABCDE-FGHIJ, with no trailing dash.
            If i > 0 AndAlso i Mod blockSize = 0 Then sb.Append("-")
            sb.Append(value(i))
        Next
        Return sb.ToString()
    End Function

End Class
