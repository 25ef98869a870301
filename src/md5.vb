Imports System.Security.Cryptography

''' <summary>
''' Text is turned into bytes with Encoding.Default, the system ANSI code page, so non-ASCII input
''' can hash differently on machines with other code pages.
''' </summary>
Public Module md5
    ' Hash an input string and return the hash as
    ' a 32 character hexadecimal string.
    Public Function getMd5Hash(ByVal input As String) As String

        ' Create a new instance of the MD5CryptoServiceProvider object.
        Dim md5Hasher As New MD5CryptoServiceProvider

        ' Convert the input string to a byte array and compute the hash.
        Dim data As Byte() = _
        md5Hasher.ComputeHash(System.Text.Encoding.Default.GetBytes(input))

        ' Create a new Stringbuilder to collect the bytes
        ' and create a string.
        Dim sBuilder As New System.Text.StringBuilder()

        ' Loop through each byte of the hashed data 
        ' and format each one as a hexadecimal string.
        Dim i As Integer
        For i = 0 To data.Length - 1
            ' "x2" pads each byte to two lower-case digits, so 10 becomes "0a" and the 16 bytes
            ' give 32 characters.
            sBuilder.Append(data(i).ToString("x2"))
        Next i

        ' Return the hexadecimal string.
        Return sBuilder.ToString()

    End Function 'GetMd5Hash

    ' Verify a hash against a string.
    Public Function verifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean

        ' Hash the input.
        Dim hashOfInput As String = getMd5Hash(input)

        ' Create a StringComparer an compare the hashes.
        Dim comparer As StringComparer = StringComparer.OrdinalIgnoreCase

        ' Ignoring case also accepts an upper-case expected hash.
        Return comparer.Compare(hashOfInput, hash) = 0

    End Function 'verifyMd5Hash
End Module
