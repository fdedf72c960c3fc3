Imports System.Security.Cryptography
Imports System.Text
Public Class Crypto


    ''' <summary>
    ''' The key is reversed, then hashed with MD5 into the 16 bytes TripleDES takes as a two-part
    ''' key; ECB mode with the default padding is used, and the ciphertext is returned as Base64.
    ''' </summary>
    Public Shared Function EncryptTripleDES(ByVal sIn As String, ByVal sKey As String) As String

        Dim DES As New TripleDESCryptoServiceProvider
        Dim hashMD5 As New MD5CryptoServiceProvider
        Dim bytesBuff() As Byte

        sKey = ScrambleKey(sKey)

        DES.Key = hashMD5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(sKey))
        DES.Mode = CipherMode.ECB
        Dim DESEncrypter As ICryptoTransform = DES.CreateEncryptor
        bytesBuff = System.Text.Encoding.ASCII.GetBytes(sIn)

        Return Convert.ToBase64String(DESEncrypter.TransformFinalBlock(bytesBuff, 0, bytesBuff.Length))

    End Function

    Public Shared Function DecryptTripleDES(ByVal sOut As String, ByVal sKey As String) As String
        Dim bytesBuff() As Byte
        Dim strResult As String
        Dim hashMD5 As New MD5CryptoServiceProvider
        sKey = ScrambleKey(sKey)
        Dim DES As New TripleDESCryptoServiceProvider
        DES.Mode = CipherMode.ECB
        ' Zero padding leaves the padding bytes written at encryption in the plaintext instead of
        ' removing them: a 5-byte input ends its last block with three 0x03 bytes.
        DES.Padding = PaddingMode.Zeros

        DES.Key = hashMD5.ComputeHash(Encoding.ASCII.GetBytes(sKey))
        bytesBuff = Convert.FromBase64String(sOut)
        Dim bytes As Byte() = DES.CreateDecryptor.TransformFinalBlock(bytesBuff, 0, bytesBuff.Length)

        strResult = Text.Encoding.ASCII.GetString(bytes, 0, bytes.Length)
        ' Strips every character outside printable ASCII and whitespace, which removes those
        ' padding bytes along with any such characters that were in the original text.
        Return System.Text.RegularExpressions.Regex.Replace(strResult, "[^\x20-\x7E\s]", "")
    End Function

    Private Shared Function ScrambleKey(ByVal v_strKey As String) As String
        Dim strTemp As New StringBuilder
        Dim intCtr As Integer
        Dim intKeyPos As Integer

        ' Builds the key backwards, one character per pass, so "abc" becomes "cba".
        For intCtr = 1 To v_strKey.Length
            intKeyPos = v_strKey.Length - intCtr + 1
            strTemp.Append(Mid(v_strKey, intKeyPos, 1))
        Next
        Return strTemp.ToString
    End Function
End Class
