' Turns raw server replies into structures or a certificate, then updates shared globals and open
' forms and shows the server's text. Multi-packet downloads (mapped clients, group master, group
' details) are gathered across calls in static buffers until a packet reports completion. They are
' then processed once and the buffer is emptied. Group details look up group names in the table
' the group master handler builds, so the master download has to finish first. Each handler logs
' its own exceptions instead of passing them to the caller.
Imports System.Windows.Forms
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.Custom
Imports Neutrino.mdlCommon1
Imports System.Security.Cryptography.X509Certificates
Imports System.text

Partial Public Module mdlResponsesRC
    ''' <summary>
    ''' Maps group code to group name; it is rebuilt whole when a group master download completes
    ''' and read by the group details handler to name each saved list.
    ''' </summary>
    Private m_htGroups As System.Collections.Hashtable
    Private m_htTD As New Hashtable
    ''' <summary>
    ''' The date folder is fixed once, when the module first initialises, so a session running past
    ''' midnight keeps writing to the first day's folder.
    ''' </summary>
    Public g_OrdLog As clsWriteLog = New clsWriteLog(Application.StartupPath & "\logs\" & Now().ToString("yyMMdd") & "\" & "OrdLog.txt")

#Region "Response Callback"
    Public Sub ProcessRespMsg(ByVal BytesRecd() As Byte)
        Try
            Dim stRespMsg As New RespMsg
            ' The New instance only supplies the type for Bytes2Struct, and its result replaces
            ' it.
            stRespMsg = Bytes2Struct(BytesRecd, stRespMsg.GetType)

            ' A successful reply to 6652 closes the forgot-password form, a refusal lets it send
            ' again; the server text is shown whatever the code or outcome.
            ' The reply comes on the link's thread: the form is closed and the text shown on the
            ' window's own thread.
            If stRespMsg.MsgCd = 6652 Then 'Forget Password
                If stRespMsg.Success = True Then
                    g_objFrmFgtPwd.Invoke(New MethodInvoker(AddressOf g_objFrmFgtPwd.Close))
                Else
                    g_objFrmFgtPwd.Invoke(New MethodInvoker(AddressOf g_objFrmFgtPwd.Refused))
                End If
                g_objMDINeutrino.PopUpMsg(stRespMsg.Msg)
            Else
                g_objMDINeutrino.PopUpMsg(stRespMsg.Msg)
            End If
        Catch ex As Exception
            ' Any failure, including one from the Invoke calls, is logged here and not rethrown.
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the broker certificate from the raw bytes, keeps its public key globally and shows
    ''' issuer, subject and validity as a system message.
    ''' </summary>
    Public Sub ProcessBrokerPublicKeyResp(ByVal BytesRecd() As Byte)
        Try
            Dim eCertificate As New X509Certificate(BytesRecd)
            Dim sData As String = "SSL Certificate Details : " & vbNewLine
            sData = sData & "Issued By :" & eCertificate.Issuer & vbNewLine
            sData = sData & "Issued to :" & eCertificate.Subject & vbNewLine
            sData = sData & "Effective Date :" & eCertificate.GetEffectiveDateString & vbNewLine
            sData = sData & "Expiration Date :" & eCertificate.GetExpirationDateString & vbNewLine
            ' Stored as the hex string that GetPublicKeyString returns.
            g_sBrokerPublicKey = eCertificate.GetPublicKeyString

            g_objMDINeutrino.ShowMsg(sData, eMsgType.SysMsg, True, False, 0, CType(-2, ExchSegment))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only decodes the reply; the login form decides what success or refusal means.
    ''' </summary>
    Public Sub ProcessLoginResponse(ByVal BytesRecd() As Byte)
        Try
            Dim eLoginResp As New ClientLoginResponse
            eLoginResp = Bytes2Struct(BytesRecd, eLoginResp.GetType)
            g_objFrmLogin.OnLoginResponse(eLoginResp)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessLogoffResponse(ByVal BytesRecd() As Byte)
        Try
            Dim eLogoffResp As New ClientLogOffResponse
            eLogoffResp = Bytes2Struct(BytesRecd, eLogoffResp.GetType)
            ' The server's logoff text is skipped while the application is closing, but OnLogout
            ' runs in both cases.
            If Not gblVar.AppClosing Then
                g_objMDINeutrino.ShowConfMsg(eLogoffResp.Msg, eConfMsgType.Info, 0, True)
            End If
            OnLogout()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reduces a mapped-client record to its client code, or the empty string if reading it fails.
    ''' </summary>
    Private Function MappedClients2String(ByVal stMappedClientsData As MappedClients_Data) As String
        Try
            Return stMappedClientsData.ClientCode
        Catch ex As Exception
            ErrorLog(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Packets build up in a clsSendRecvDT until one completes the set; the resulting table then
    ''' replaces every global client collection and is pushed to the open forms.
    ''' </summary>
    Public Sub ProcessMappedClientsResponse(ByVal BytesRecd() As Byte)
        Try
            ' Static, so packets gather across calls; Clear after GetDT lets the next download
            ' start empty.
            Static aSR As New clsSendRecvDT
            Dim stClientData As New ByteData
            stClientData = Bytes2Struct(BytesRecd, stClientData.GetType)
            aSR.Add(stClientData)
            If aSR.SendComp Then
                Dim dt As DataTable
                dt = aSR.GetDT(True)
                aSR.Clear()
                Dim i, nRecs As Integer
                nRecs = dt.Rows.Count
                ' Arrays are sized to the row count and indexed by row, so a blank or inactive row
                ' leaves Nothing in its slot. Example rows A(active), blank, B(inactive) give
                ' codes {A, Nothing, B} and active {A, Nothing, Nothing}. With zero rows, a size
                ' of -1 gives empty arrays.
                Dim aclientCodes() As String = New String(nRecs - 1) {}
                Dim aActvClients() As String = New String(nRecs - 1) {}
                Dim ClientsList() As clsValDescPair = New clsValDescPair(nRecs - 1) {}
                Dim acvpClients() As clsValDescPair = New clsValDescPair(nRecs - 1) {}
                ' Rebuilt from scratch; for a duplicated client code the first row's name is kept.
                g_htClients.Clear()
                For i = 0 To nRecs - 1
                    Dim sClCd As String = Conv2Str(dt.Rows(i)("ClientCode"))
                    Dim sClientName As String = Conv2Str(dt.Rows(i)("ClientName"))
                    ' Case-insensitive, so "ACTIVE" or "active" also count as active.
                    Dim bIsActive As Boolean = String.Compare(Conv2Str(dt.Rows(i)("Status")), "Active", True) = 0

                    If sClCd <> String.Empty Then
                        aclientCodes(i) = sClCd
                        ClientsList(i) = New clsValDescPair(sClCd, sClCd)
                        If Not g_htClients.ContainsKey(sClCd) Then
                            g_htClients.Add(sClCd, sClientName)
                        End If
                        If bIsActive Then
                            aActvClients(i) = sClCd
                            acvpClients(i) = New clsValDescPair(sClCd, sClCd & "|" & sClientName)
                        End If
                    End If
                Next
                g_dtClients = dt
                g_aClientCodes = aclientCodes
                If g_acsClientCodes.Length > 0 Then
                    g_acsClientCodes = New clsValDescPair() {}
                End If
                g_acsClientCodes = ClientsList

                If g_acsAllClientCodes.Count > 0 Then
                    g_acsAllClientCodes.Clear()
                End If
                ' The list is emptied and refilled in row order, so it carries the same Nothing
                ' slots as aclientCodes.
                g_acsAllClientCodes.AddRange(aclientCodes)

                If g_aActvClientsNew.Length > 0 Then
                    g_aActvClientsNew = New clsValDescPair() {}
                End If
                g_aActvClientsNew = acvpClients

                If g_aActvClients.Length > 0 Then
                    g_aActvClients = New String() {}
                End If
                g_aActvClients = aActvClients

                ' Only forms that exist and are not disposed receive the new code list; closed
                ' forms pick nothing up.
                If Not IsNothing(g_objFrmOrdBook) AndAlso Not g_objFrmOrdBook.IsDisposed Then
                    g_objFrmOrdBook.UpdateClCdColl(g_acsClientCodes)
                End If
                If Not IsNothing(g_objFrmTrdBook) AndAlso Not g_objFrmTrdBook.IsDisposed Then
                    g_objFrmTrdBook.UpdateClCdColl(g_acsClientCodes)
                End If
                If Not IsNothing(g_objFrmExerBook) AndAlso Not g_objFrmExerBook.IsDisposed Then
                    g_objFrmExerBook.UpdateClCdColl(g_acsClientCodes)
                End If
                If Not IsNothing(g_objFrmNetPosn) AndAlso Not g_objFrmNetPosn.IsDisposed Then
                    g_objFrmNetPosn.UpdateClCdColl(g_acsClientCodes)
                End If
                If Not IsNothing(g_objFrmReport) AndAlso Not g_objFrmReport.IsDisposed Then
                    g_objFrmReport.UpdateClCdColl(g_acsClientCodes)
                End If
                If Not IsNothing(g_objFrmOrder) AndAlso Not g_objFrmOrder.IsDisposed Then
                    g_objFrmOrder.UpdateClCdColl(g_acsClientCodes)
                End If
                If Not IsNothing(g_objFrmMargin) AndAlso Not g_objFrmMargin.IsDisposed Then
                    g_objFrmMargin.UpdateClCdColl(g_acsClientCodes)
                End If
                If Not IsNothing(g_ofrmTrdModf) AndAlso Not g_ofrmTrdModf.IsDisposed Then
                    g_ofrmTrdModf.UpdateClCdColl(g_acsClientCodes)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pages collect in a static list until one has DownloadComplete set, then the group table is
    ''' rebuilt from the first NoOfRecs entries of every page in arrival order.
    ''' </summary>
    Public Sub ProcessGroupMasterResponse(ByVal BytesRecd() As Byte)
        Try
            Dim stGrpMaster As New GroupMaster, stGrp As New GroupMaster
            stGrpMaster = Bytes2Struct(BytesRecd, stGrpMaster.GetType)
            Static aGrpMaster As New ArrayList
            aGrpMaster.Add(stGrpMaster)

            If stGrpMaster.DownloadComplete Then
                m_htGroups = New Hashtable 'Group Code And Group Name
                For Each stGrp In aGrpMaster
                    For i As Integer = 0 To stGrp.NoOfRecs - 1
                        ' A group code repeated across pages makes Add throw, which the Catch
                        ' logs.
                        m_htGroups.Add(stGrp.Data(i).GroupCode, stGrp.Data(i).GroupName)
                    Next
                Next

                aGrpMaster.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On completion, loads the default stock list file, saves one list per group of scrip codes
    ''' under that group's name, and writes the file back.
    ''' </summary>
    Public Sub ProcessGroupDetailResponse(ByVal BytesRecd() As Byte)
        Try
            Dim stGrpDetails As New GroupDetails, stGrp As New GroupDetails
            stGrpDetails = Bytes2Struct(BytesRecd, stGrpDetails.GetType)
            Static aGrpDetails As New ArrayList
            aGrpDetails.Add(stGrpDetails)
            If stGrpDetails.DownloadComplete Then
                Dim objClsSL As New CollectionMgmt.clsSL
                objClsSL.LoadDefFile(Application.StartupPath & "\" & "DefaultStockList.dat")
                Dim aScripCodes() As UInteger = New UInteger() {}
                stGrp = aGrpDetails(0)
                ' Runs are split wherever the group code changes, so this relies on records
                ' arriving ordered by group. Example: codes 5,5,7 save group 5 with two scrips
                ' when 7 appears; after the loop, group 7 is saved with one scrip.
                Dim gCode As UInteger = stGrp.Data(0).GroupCode
                For Each stGrp In aGrpDetails
                    For i As Integer = 0 To stGrp.NoOfRecs - 1
                        If stGrp.Data(i).GroupCode = gCode Then
                            ' Grows the array by one and puts the scrip in the new last slot.
                            ReDim Preserve aScripCodes(aScripCodes.Length)
                            aScripCodes(aScripCodes.Length - 1) = stGrp.Data(i).ScripCode
                        Else
                            ' The name comes from m_htGroups, so a code that the master download
                            ' did not supply fails here.
                            objClsSL.SaveDefList(aScripCodes, m_htGroups.Item(gCode).ToString)
                            gCode = stGrp.Data(i).GroupCode
                            ' ReDim without Preserve drops the finished run and starts a fresh one
                            ' holding the current scrip.
                            ReDim aScripCodes(0)
                            aScripCodes(0) = stGrp.Data(i).ScripCode
                        End If
                    Next
                Next
                ' The last run never reaches the Else branch, so it is saved here.
                If aScripCodes.Length > 0 Then
                    objClsSL.SaveDefList(aScripCodes, m_htGroups.Item(gCode).ToString)
                End If
                ' SaveDef2File is called once, after every run has been added.
                objClsSL.SaveDef2File()
                aGrpDetails.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Module
