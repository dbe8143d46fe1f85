Imports System.Security.Cryptography

Public Class clsCryptFunc
    ''' <summary>
    ''' RSA-encrypts data (OAEP padding) with a public key given as X509Certificate.GetPublicKeyString
    ''' gives it: the hex of the DER RSAPublicKey, SEQUENCE { modulus INTEGER, exponent INTEGER }.
    ''' </summary>
    Public Function Encrypt(ByVal sPublicKey As String, ByVal byData() As Byte) As Byte()
        Dim byKey(sPublicKey.Length \ 2 - 1) As Byte
        For i As Integer = 0 To byKey.Length - 1
            byKey(i) = Convert.ToByte(sPublicKey.Substring(i * 2, 2), 16)
        Next
        Dim iPos As Integer = 0
        ReadDerHeader(byKey, iPos, &H30)
        Dim oParams As New RSAParameters
        oParams.Modulus = ReadDerInteger(byKey, iPos)
        oParams.Exponent = ReadDerInteger(byKey, iPos)
        Using oRsa As New RSACryptoServiceProvider
            oRsa.ImportParameters(oParams)
            Return oRsa.Encrypt(byData, True)
        End Using
    End Function

    ''' <summary>
    ''' Reads a tag that must be bTag and its length, leaving iPos at the contents.
    ''' </summary>
    Private Function ReadDerHeader(ByVal byDer() As Byte, ByRef iPos As Integer, ByVal bTag As Byte) As Integer
        If byDer(iPos) <> bTag Then Throw New CryptographicException("Unexpected tag in public key")
        iPos += 1
        Dim iLen As Integer = byDer(iPos)
        iPos += 1
        If iLen > &H7F Then
            Dim iLenBytes As Integer = iLen And &H7F
            iLen = 0
            For i As Integer = 1 To iLenBytes
                iLen = (iLen << 8) Or byDer(iPos)
                iPos += 1
            Next
        End If
        Return iLen
    End Function

    ''' <summary>
    ''' An unsigned big-endian INTEGER, without the leading zero DER adds to keep it positive.
    ''' </summary>
    Private Function ReadDerInteger(ByVal byDer() As Byte, ByRef iPos As Integer) As Byte()
        Dim iLen As Integer = ReadDerHeader(byDer, iPos, &H2)
        Dim iStart As Integer = iPos
        iPos += iLen
        Do While iLen > 1 AndAlso byDer(iStart) = 0
            iStart += 1
            iLen -= 1
        Loop
        Dim byValue(iLen - 1) As Byte
        Array.Copy(byDer, iStart, byValue, 0, iLen)
        Return byValue
    End Function
End Class
