Imports System.IO
Imports System.Text
Imports System.Security.Cryptography
''' <summary>
''' Checks registration codes and decodes upgrade strings. DoCheckCode turns a hex code into
''' characters, then DES-decrypts them as Base64 using the first 8 characters of a fixed key and the
''' class IV. It accepts the code when the first comma-separated field is exactly two characters
''' long, and it stores that field in ProductId. UpgradeDecrypt reverses its input and checks a
''' single digit computed by miCalcCheckDigit from the character codes.
''' </summary>
Public Class RegistrationCode
    Private key() As Byte = {}
    Private IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
    Public ProductId As String = "WM"

    Public Function DoCheckCode(ByVal code As String) As Boolean
        Dim sToCheck As String

        Try
            sToCheck = mDecrypt(mHexToString(code), "KEY_PLACEHOLDER")

            'parts: 
            ' productid
            Me.ProductId = sToCheck.Split(",")(0)
            ' ProductId is overwritten even when the check fails. Any exception, such as bad hex,
            ' yields False.
            Return (Me.ProductId.Length = 2)
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function mDecrypt(ByVal stringToDecrypt As String, ByVal sEncryptionKey As String) As String
        Dim inputByteArray(stringToDecrypt.Length) As Byte
        Try
            ' DES needs an 8-byte key, so only the first 8 characters are used, and they are
            ' stored in the key field.
            Me.key = System.Text.Encoding.UTF8.GetBytes(Left(sEncryptionKey, 8))
            Dim des As New DESCryptoServiceProvider()
            inputByteArray = Convert.FromBase64String(stringToDecrypt)
            Dim ms As New MemoryStream
            Dim cs As New CryptoStream(ms, des.CreateDecryptor(Me.key, IV), CryptoStreamMode.Write)
            cs.Write(inputByteArray, 0, inputByteArray.Length)
            ' FlushFinalBlock decrypts the last block and removes its padding before the stream's
            ' bytes are read.
            cs.FlushFinalBlock()
            Dim encoding As System.Text.Encoding = System.Text.Encoding.UTF8
            Return encoding.GetString(ms.ToArray, 0, ms.ToArray.Length)
        Catch e As Exception
            Return e.Message
        End Try

    End Function

    Private Function mHexToString(ByVal strData As String) As String
        Dim sResult As String = ""

        While Len(strData) >= 2
            ' Each pair of hex digits becomes one character, so "4142" gives "AB". A trailing odd
            ' digit is ignored.
            sResult = sResult & Chr("&H" & Left(strData, 2))
            strData = Right(strData, Len(strData) - 2)
        End While

        Return sResult
    End Function

    Public Function UpgradeDecrypt(ByVal input As String) As String
        ' After the first three characters are dropped and the rest is reversed, the first
        ' character is the check digit. It is compared with a digit computed from everything after
        ' it.
        Dim s As String = input.Substring(3)
        s = StrReverse(s)
        Dim sCheck As String = s.Substring(0, 1)
        Dim i As Integer = miCalcCheckDigit(s.Substring(1, s.Length - 1))
        If CType(sCheck, Integer) = i Then
            ' Keeps the text between the second character and the last, dropping both ends.
            s = s.Substring(2, s.Length - 3)
        Else
            Return ""
        End If

        Return s
    End Function

    Private Function miCalcCheckDigit(ByVal someText As String) As Integer
        Dim iChars As Integer = 0
        For Each c As Char In someText.ToCharArray
            iChars += Asc(c)
        Next
        Dim s As String = iChars
        ' The result is the last decimal digit of the sum of character codes, so "AB" gives
        ' 65+66=131, which is 1.
        Return s.Substring(s.Length - 1, 1)
    End Function
End Class
