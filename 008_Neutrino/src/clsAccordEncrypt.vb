Imports System.Text
Imports System.Security.Cryptography
Imports ClassLibrary
Public Class clsAccordEncrypt

#Region " Accord Encryption "

    ''' <summary>
    ''' The one-argument overloads pass the literal 981 as the start key, which equals cSTARTKEY.
    ''' </summary>
    Private Const cSTARTKEY As Integer = 981
    Private Const cMULTKEY As Integer = 12674
    Private Const cADDKEY As Integer = 35891

    ''' <summary>
    ''' Rolling-key cipher. Each character is XORed with (key &gt;&gt; 8) Mod 256, and the next key
    ''' is (output code + key) * pMultKey, folded into 32-bit range, plus pAddKey. The output drives
    ''' the key, so the key sequence can be rebuilt from the encrypted text alone. A null input
    ''' throws inside the Try, is logged, and the method returns String.Empty.
    ''' </summary>
    Public Function Encrypt(ByVal strToEncrypt As String, ByVal pStartKey As Long, ByVal pMultKey As Integer, ByVal pAddKey As Integer) As String

        Dim lngTemp As Long
        Dim intIndex As Integer

        Try
            Dim achTo(strToEncrypt.Length - 1) As Char
            Dim achFrom() As Char = strToEncrypt.ToCharArray()
            For intIndex = 0 To strToEncrypt.Length - 1
                ' Example with start key 981: 981 >> 8 = 3, so 'A' (65) Xor 3 = 66 ('B'). The next
                ' key is (66 + 981) * 12674 + 35891 = 13305569, whose (>> 8) Mod 256 is 6. A
                ' negative key gives a negative Mod result and can give a negative Xor, which the
                ' next line lifts by 256.
                lngTemp = AscW(achFrom(intIndex)) Xor (pStartKey >> 8) Mod 256
                If lngTemp < 0 Then lngTemp += 256
                achTo(intIndex) = ChrW(lngTemp)
                lngTemp = (AscW(achTo(intIndex)) + pStartKey) * pMultKey
                ' Above Int32 range the value becomes (value Mod 2^31) - 2^31, which lies from
                ' -2^31 to -1. Below the range, Mod keeps the sign and gives a value above -2^31.
                If lngTemp > &H7FFFFFFF Then
                    lngTemp = lngTemp Mod &H80000000L - &H7FFFFFFF - 1
                ElseIf lngTemp < -2147483648 Then
                    lngTemp = lngTemp Mod &H80000000L
                End If
                pStartKey = lngTemp + pAddKey
            Next intIndex
            Return New String(achTo)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Same cipher as Encrypt, but each result is stored as a byte. A character code above 255 can
    ''' give a value that CByte cannot hold, so the exception is logged and an empty array is
    ''' returned.
    ''' </summary>
    Public Function Encrypt2Bytes(ByVal strToEncrypt As String, ByVal pStartKey As Long, ByVal pMultKey As Integer, ByVal pAddKey As Integer) As Byte()

        Dim lngTemp As Long
        Dim intIndex As Integer

        Try
            Dim achTo(strToEncrypt.Length - 1) As Byte
            Dim achFrom() As Char = strToEncrypt.ToCharArray()
            For intIndex = 0 To strToEncrypt.Length - 1
                lngTemp = AscW(achFrom(intIndex)) Xor (pStartKey >> 8) Mod 256
                If lngTemp < 0 Then lngTemp += 256
                achTo(intIndex) = CByte(lngTemp)
                lngTemp = (CLng(achTo(intIndex)) + pStartKey) * pMultKey
                If lngTemp > &H7FFFFFFF Then
                    lngTemp = lngTemp Mod &H80000000L - &H7FFFFFFF - 1
                ElseIf lngTemp < -2147483648 Then
                    lngTemp = lngTemp Mod &H80000000L
                End If
                pStartKey = lngTemp + pAddKey
            Next intIndex
            Return achTo
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New Byte(-1) {}
    End Function

    Public Function Encrypt(ByVal strToEncrypt As String) As String
        Try
            Return Encrypt(strToEncrypt, 981, cMULTKEY, cADDKEY)
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the ASCII bytes of "UserId=" followed by the encrypted bytes, so "AB" gives 7 + 2 = 9
    ''' bytes. If the inner call fails it returns an empty array, and the result is only the 7-byte
    ''' header.
    ''' </summary>
    Public Function Encrypt2Bytes(ByVal strToEncrypt As String) As Byte()
        Dim bHdr() As Byte
        Dim bEncrypt() As Byte
        Dim bMsg() As Byte

        Try
            bHdr = System.Text.ASCIIEncoding.ASCII.GetBytes("UserId=")
            bEncrypt = Encrypt2Bytes(strToEncrypt, 981, cMULTKEY, cADDKEY)
            ReDim bMsg(bHdr.Length + bEncrypt.Length - 1)
            System.Array.Copy(bHdr, 0, bMsg, 0, bHdr.Length)
            System.Array.Copy(bEncrypt, 0, bMsg, bHdr.Length, bEncrypt.Length)

            Return bMsg
        Catch ex As Exception
            ErrorLog(ex)
            Return New Byte() {}
        End Try
    End Function
#End Region

End Class
