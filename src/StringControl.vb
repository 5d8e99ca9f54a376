''' <summary>
''' String helpers for reading the site's pages and for keeping the saved password encrypted.
''' GetBetween and DeleteHead throw when a mark is missing; GetBetween2 and DeleteHead2 do not.
''' </summary>
Public Module StringControl

    ' The text between the first startMark and the first endMark after it, or Nothing when either
    ' mark is missing.
    Private Function FindBetween(ByVal text As String, ByVal startMark As String, ByVal endMark As String) As String
        Dim first As Integer = text.IndexOf(startMark, StringComparison.Ordinal)
        If first = -1 Then Return Nothing
        first += startMark.Length
        Dim last As Integer = text.IndexOf(endMark, first, StringComparison.Ordinal)
        If last = -1 Then Return Nothing
        Return text.Substring(first, last - first)
    End Function

    Public Function GetBetween(ByVal text As String, ByVal startMark As String, ByVal endMark As String) As String
        Dim found As String = FindBetween(text, startMark, endMark)
        If found Is Nothing Then Throw New ArgumentException("The marks were not found in the text.")
        Return found
    End Function

    Public Function GetBetween2(ByVal text As String, ByVal startMark As String, ByVal endMark As String) As String
        Return If(FindBetween(text, startMark, endMark), "")
    End Function

    ' Removes everything up to and including the first mark.
    Public Sub DeleteHead(ByRef text As String, ByVal mark As String)
        Dim index As Integer = text.IndexOf(mark, StringComparison.Ordinal)
        If index = -1 Then Throw New ArgumentException("The mark was not found in the text.")
        text = text.Substring(index + mark.Length)
    End Sub

    Public Sub DeleteHead2(ByRef text As String, ByVal mark As String)
        Dim index As Integer = text.IndexOf(mark, StringComparison.Ordinal)
        If index <> -1 Then text = text.Substring(index + mark.Length)
    End Sub

    ' AES keyed by the SHA-256 of the key text; the random IV leads the Base64 result.
    Private Function CreateCipher(ByVal key As String) As Security.Cryptography.Aes
        Dim cipher As Security.Cryptography.Aes = Security.Cryptography.Aes.Create()
        Using sha As Security.Cryptography.SHA256 = Security.Cryptography.SHA256.Create()
            cipher.Key = sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(key))
        End Using
        Return cipher
    End Function

    Public Function EncryptString(ByVal text As String, ByVal key As String) As String
        Using cipher As Security.Cryptography.Aes = CreateCipher(key)
            cipher.GenerateIV()
            Dim plain() As Byte = System.Text.Encoding.UTF8.GetBytes(text)
            Dim sealed() As Byte = cipher.CreateEncryptor().TransformFinalBlock(plain, 0, plain.Length)
            Dim result(cipher.IV.Length + sealed.Length - 1) As Byte
            cipher.IV.CopyTo(result, 0)
            sealed.CopyTo(result, cipher.IV.Length)
            Return Convert.ToBase64String(result)
        End Using
    End Function

    Public Function DecryptString(ByVal text As String, ByVal key As String) As String
        Dim data() As Byte = Convert.FromBase64String(text)
        Using cipher As Security.Cryptography.Aes = CreateCipher(key)
            Dim iv(cipher.BlockSize \ 8 - 1) As Byte
            Array.Copy(data, iv, iv.Length)
            cipher.IV = iv
            Dim plain() As Byte = cipher.CreateDecryptor().TransformFinalBlock(data, iv.Length, data.Length - iv.Length)
            Return System.Text.Encoding.UTF8.GetString(plain)
        End Using
    End Function
End Module
