Imports System.Net
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports ClientServer
Imports Xunit

Public Class ClientServerTests

    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system pick an unused loopback port. The listener is stopped at once and
        ' only the number is returned, for the test's own listener to bind.
        Dim oListener As New TcpListener(IPAddress.Loopback, 0)
        oListener.Start()
        Dim iPort As Integer = CType(oListener.LocalEndpoint, IPEndPoint).Port
        oListener.Stop()
        Return iPort
    End Function

    ''' <summary>
    ''' Builds a wire message: a header with the code and a length covering the marshalled header
    ''' plus the body, followed by the body. A 1000-byte body with an N-byte header gives MsgLen
    ''' 1000 + N.
    ''' </summary>
    Private Shared Function Message(ByVal iMsgCd As UShort, ByVal byBody() As Byte) As Byte()
        Dim hdr As New MSG_HEADER
        hdr.MsgCd = iMsgCd
        hdr.MsgLen = byBody.Length + Marshal.SizeOf(hdr)
        Return AddUp(Struct2Bytes(hdr), byBody)
    End Function

    ''' <summary>
    ''' Returns 1000 bytes cycling 0 to 6, which compresses well. The result is deterministic, so
    ''' calling it again gives the expected body for the comparison.
    ''' </summary>
    Private Shared Function Body() As Byte()
        Dim byBody(999) As Byte
        For i As Integer = 0 To byBody.Length - 1
            byBody(i) = CByte(i Mod 7)
        Next
        Return byBody
    End Function

    <Fact>
    Public Sub ClientToListener_CompressedMessageArrivesOnce()
        Dim iPort As Integer = FreePort()
        Dim oListener As New clsListener1(iPort, True, False, False, False, 2)
        Dim lstRecd As New List(Of Tuple(Of UShort, Byte()))
        Dim evRecd As New ManualResetEventSlim
        ' The handler is raised from the listener's side, so each message's code and body are
        ' added under a lock before the wait is signalled.
        AddHandler oListener.ProcessDataPacket, Sub(iID As Integer, b() As Byte, iMsgCd As UShort)
                                                    SyncLock lstRecd
                                                        lstRecd.Add(Tuple.Create(iMsgCd, b))
                                                    End SyncLock
                                                    evRecd.Set()
                                                End Sub
        Dim oClient As New clsClient
        Dim evConnected As New ManualResetEventSlim
        AddHandler oClient.SocketConnected, Sub() evConnected.Set()
        Try
            oListener.Start()
            Assert.True(oListener.IsListening)
            ' Connect must succeed, and SocketConnected must fire, before anything is sent.
            Assert.True(oClient.Connect("127.0.0.1", iPort, True, False, True, True))
            Assert.True(evConnected.Wait(5000))
            ' With compressed sending on, the listener must inflate the body, so the bytes it
            ' reports must equal Body() exactly.
            oClient.SendCompressedPacketToServer = True
            Assert.True(oClient.SendFromQueue(Message(1234US, Body())))
            Assert.True(evRecd.Wait(5000))
            ' After the first arrival, the test waits a further 300 ms so that a duplicate
            ' delivery would already be in the list when Assert.Single checks for exactly one.
            Thread.Sleep(300)
            Assert.Single(lstRecd)
            Assert.Equal(1234US, lstRecd(0).Item1)
            Assert.Equal(Body(), lstRecd(0).Item2)
        Finally
            ' Disconnect and StopListening run in Finally, so the connection and the port are
            ' released even when an assertion fails.
            oClient.Disconnect("test")
            oListener.StopListening()
        End Try
    End Sub

    ''' <summary>
    ''' A self-signed test certificate with its private key (PKCS#12, password "test"). The public
    ''' key reaches Encrypt as the terminal passes it: X509Certificate.GetPublicKeyString.
    ''' </summary>
    Private Const TEST_PFX As String =
        "MIIGAQIBAzCCBccGCSqGSIb3DQEHAaCCBbgEggW0MIIFsDCCAq8GCSqGSIb3DQEHBqCCAqAwggKcAgEAMIIClQYJKoZIhvcN" &
        "AQcBMBwGCiqGSIb3DQEMAQMwDgQI1KV5TnFyKnMCAggAgIICaAhUjhSSGNRg0JjclfB9fgDGdjp3/dZZOOTbBxB6esTCsp8N" &
        "m5vyu1cckd66QhIQcXGWPolZRfILNBu+fR8z7VkX5wyetjIGuRmdY4b7hejI+VO+uov7LZeURqyRYkP/B10xVHmYxcXzCdu6" &
        "GdO07hBmlDlAHlN6eKDQUlZPSeJUtWRl2B2Zg+MnmDNrz8fyGkC/C8jMw8OloSl40w0Xv0UqLbj+fFi31cPcfwAP02P/DPPf" &
        "8xxuLPne/1HUucyzBUCuA/tZtPftRO9sn7sS7gzsWMZGrQxsMUcl9xuPnHVVESwR7Lb6qaN7VL1Vcg7MWd5W45ft5K1swHLS" &
        "uGVD0gB1LYa1zUrwolWps5a8+dp19wtueM4P1Hqce0kMEuCV/HJfk3STN8Wx9Ll0l2B3vcEOQEq4JINhJptlv4jEc4pzvmjK" &
        "ET5J+zdWRmamAnxKgwbd4MvqGN48dB0BdIPN88zgBzN7ZqVW23XWbw2tCUM9Og2aY179sFhUT8gheXEWolOLzlKNKwTcIxBv" &
        "GlEQShMu/fF+NLMxxfeY0EOpkOM+pAQF3KihMJzewSWQcLJNdleZ32XtT246Xyv62quIyjWwkfmrZoKSZKWK8BtI78a6OdVQ" &
        "7Sir9B/rLJ4KQ3nPmukiSzuGT7E9h17UdSSLh2+tsyEpOy7lV/JN6cXWp4lz2W0xUE0coMyx++L3JcqDBIzK69vsKaLm5FC3" &
        "S47R8/0uUHIvB+qSrvLmwR108/2XW2eb79HgpApNf05OXhOISwiU0uuXvtuIdMzkZUHKt4Ba6X96kVgxevFFwp59Pf59L4s0" &
        "9PtCfR8wggL5BgkqhkiG9w0BBwGgggLqBIIC5jCCAuIwggLeBgsqhkiG9w0BDAoBAqCCAqYwggKiMBwGCiqGSIb3DQEMAQMw" &
        "DgQIp/S7SSRWAfcCAggABIICgNag9LUT6cVcaAG6q+Xf51/O8+s7tQRgeAIp2e6r+wBMENbSeQAnIKW8q+hez5P4q8R0NRCM" &
        "q7c9ADjbSHUpWKaqFHEOuKyl0sZRlsb0pogodBp6NkjH1d9aMMGfRiriRu1vTuzAy3Qo0EjaVlVWooE32u6hpSP7t9OuQUK9" &
        "xdviSAkrjqrpQaUczrSb0Y6wDsbouSHgqZ1gXmjK4YGxuLr+Hqf7L70QNNVLreGFkxqDau1vEJgD4PR7jbGqmVQvsno/7yBf" &
        "d527/f6eL0ON763lAukD0oPX8uVOGw5iJIHaFQ/veixnn5+Idj/iJw2AcbiLh5dTLlCMmCIVNHdHl7DeKeN731S25A7NjkWK" &
        "VOJE4SY8khwDDoZZF/r+BwAXLEXKRDA3pKcUVBXWypWf9XPh+UPUyLIV5l4qBmYfMIwM/O6NgJAhlAp2BiLIjdG+BGR75XvU" &
        "nlajdm2pavNWaMvCDi+W72PHDCM1pY/oWMWK3SYS+T3D4w3DKMsb5bAuSyBPMjZRA/9yxp0ycXDrxJ3aWIIdgSStmO9ZsEQZ" &
        "NcXchhG38+AkVigTgiQCxc5RPCqwoDs5PTxFNJzEyhTSDuT14dAx5HVNfCLfBXyzonYZOlencm6soqkBr/6LnUCExQyHY9+F" &
        "WzbPfcf7roD0y9LmmqRX1aTfCMixzjK6vs1AVMJuHtfhX3Cyh5LyyUQt8EiAVawkuwOzxtMIYGoT+c6/uqenZNQlXSbZCeo9" &
        "97bvPbDfHWo2b+bkcfQH85yJim33aHiV7xTaMEdWhUwUkGxwwISfITx0oAn5CJVE8C5ugCjBRTSu1oLpPDUQcdXa+6ZFDfII" &
        "Zhv8rOhBFG2zgV0xJTAjBgkqhkiG9w0BCRUxFgQUmZygkskjoNWXXKkcQ1SMboI0c4QwMTAhMAkGBSsOAwIaBQAEFMXvG/im" &
        "py4cY6vrhBiGQD0rRmrqBAgFDG3nwY/G2AICCAA="

    <Fact>
    Public Sub CryptFunc_Encrypt_DecryptsWithPrivateKey()
        ' The Exportable flag lets the private key parameters be exported below, to decrypt the
        ' result.
        Dim oCert As New X509Certificate2(Convert.FromBase64String(TEST_PFX), "test", X509KeyStorageFlags.Exportable)
        ' The public key string comes from a certificate built from the raw certificate bytes
        ' only, so it carries no private key.
        Dim sPublicKey As String = New X509Certificate(oCert.RawData).GetPublicKeyString
        Dim oKeys As PKInfrastructure.clsSessionKeys = New PKInfrastructure.clsKeyGen().GenSessionKey
        ' 32 and 16 bytes are the sizes of an AES-256 key and its 128-bit block IV.
        Assert.Equal(32, oKeys.Key.Length)
        Assert.Equal(16, oKeys.IV.Length)
        ' The key and IV are joined into one 48-byte payload, which is what gets encrypted.
        Dim byData() As Byte = AddUp(oKeys.Key, oKeys.IV)
        Dim byEnc() As Byte = New PKInfrastructure.clsCryptFunc().Encrypt(sPublicKey, byData)
        ' Inequality only shows the payload was changed; decrypting it below is the real check.
        Assert.NotEqual(byData, byEnc)
        Dim oRsa As New RSACryptoServiceProvider
        oRsa.ImportParameters(CType(oCert.PrivateKey, RSA).ExportParameters(True))
        ' Decrypt is called with OAEP padding, so the payload comes back only if Encrypt padded it
        ' the same way.
        Assert.Equal(byData, oRsa.Decrypt(byEnc, True))
    End Sub

End Class
