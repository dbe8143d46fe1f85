Imports System.Security.Cryptography

Public Class clsKeyGen
    ''' <summary>
    ''' A fresh random AES-256 key and IV for one session.
    ''' </summary>
    Public Function GenSessionKey() As clsSessionKeys
        Using oAes As New AesCryptoServiceProvider
            oAes.KeySize = 256
            oAes.GenerateKey()
            oAes.GenerateIV()
            Return New clsSessionKeys With {.Key = oAes.Key, .IV = oAes.IV}
        End Using
    End Function
End Class
