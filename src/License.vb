Imports System.Security.Cryptography

''' <summary>
''' A key is the first 20 hex digits of the MD5 of a product name and what it is bound to: this
''' machine's id for this product, the email for the old one. Nothing here stores or makes a key.
''' </summary>
Module License
    Private Const OldProductName As String = "RenriRex Cw Identifier"

    Public Function VerifyKey() As Boolean
        Dim Key As String = GetSetting(Application.ProductName, "License", "License", "")
        Return Key <> "" AndAlso Key = KeyFor(Application.ProductName & MachineId.GetMachineId())
    End Function

    Public Function VerifyOldKey(ByVal Email As String, ByVal Key As String) As Boolean
        If Email = "" Or Key = "" Then Return False
        Return Key = KeyFor(OldProductName & Email)
    End Function

    Private Function KeyFor(ByVal LicenseString As String) As String
        Dim Hash() As Byte = New MD5CryptoServiceProvider().ComputeHash(System.Text.Encoding.ASCII.GetBytes(LicenseString))
        Return BitConverter.ToString(Hash).Replace("-", "").Substring(0, 20)
    End Function
End Module
