' Decodes master-download response messages that arrive as raw bytes and adds their scrip records
' to the global scrip master. It reports progress to the load-masters form when that form exists,
' and writes status text to the main window. A caller sets BytesRecd and MsgCd, then calls
' ProcessMasterDwnldResp, which picks a handler by message code. Cash and commodity segments send
' chunks that carry their own DownloadComplete flag. Derivative and currency segments send
' separate summary, detail and completion messages. On completion each handler calls QueueAL2DT
' and DownloadComplete on the scrip master for that segment, then resets the form's progress.
Option Strict On
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports Neutrino.mdlCommon1

''' <summary>
''' One instance holds one pending message in its two fields. Both must be assigned before
''' ProcessMasterDwnldResp runs, because the dispatch reads only these fields.
''' </summary>
Public Class clsMastResp
    ''' <summary>
    ''' Raw message body for the handler. Only its setter is exposed, so nothing outside reads it
    ''' back.
    ''' </summary>
    Private m_BytesRecd() As Byte
    ''' <summary>
    ''' Selects which handler ProcessMasterDwnldResp calls for m_BytesRecd.
    ''' </summary>
    Private m_MsgCd As MessageCodes
    Public WriteOnly Property BytesRecd() As Byte()
        Set(ByVal value() As Byte)
            m_BytesRecd = value
        End Set
    End Property
    Public WriteOnly Property MsgCd() As MessageCodes
        Set(ByVal value As MessageCodes)
            m_MsgCd = value
        End Set
    End Property
    ''' <summary>
    ''' State is never read. The signature accepts one Object argument, as a thread-pool or timer
    ''' callback would. A code that matches no branch does nothing.
    ''' </summary>
    Public Sub ProcessMasterDwnldResp(ByVal State As Object)
        Try
            If m_MsgCd = MessageCodes.MasterDwnldRespSize Then
                ProcessMasterDwnldRespSize(m_BytesRecd)
            ElseIf m_MsgCd = MessageCodes.CASHmasterDwnldResp Then
                ProcessCashMasterDwnldResp(m_BytesRecd)
            ElseIf m_MsgCd = MessageCodes.FNOmasterdwnldrespsumm Then
                ProcessFNOMasterDwnldRespSumm(m_BytesRecd)
            ElseIf m_MsgCd = MessageCodes.FNOmasterdwnldrespDET Then
                ProcessFNOMasterDwnldRespDet(m_BytesRecd)
            ElseIf m_MsgCd = MessageCodes.FNOMasterDwnldComplete Then
                ProcessFNOMasterDwnldComplete(m_BytesRecd)

            ElseIf m_MsgCd = MessageCodes.CURRmasterdwnldrespsumm Then
                ProcessCurrMasterDwnldRespSumm(m_BytesRecd)
            ElseIf m_MsgCd = MessageCodes.CURRmasterdwnldrespDET Then
                ProcessCurrMasterDwnldRespDet(m_BytesRecd)
            ElseIf m_MsgCd = MessageCodes.CURRMasterDwnldComplete Then
                ProcessCurrMasterDwnldComplete(m_BytesRecd)

            ElseIf m_MsgCd = MessageCodes.BSEFOmasterdwnldrespsumm Then
                ProcessBSEFOMasterDwnldRespSumm(m_BytesRecd)
            ElseIf m_MsgCd = MessageCodes.BSEFOmasterdwnldrespDET Then
                ProcessBSEFOMasterDwnldRespDet(m_BytesRecd)
            ElseIf m_MsgCd = MessageCodes.BSEFOMasterDwnldComplete Then
                ProcessBSEFOMasterDwnldComplete(m_BytesRecd)

            ElseIf m_MsgCd = MessageCodes.Icexmasterdwnldresp Then
                ProcessICEXMasterDwnldResp(m_BytesRecd)
            ElseIf m_MsgCd = MessageCodes.ScripMasterUpdated Then
                ' This code carries no payload to decode. It only refreshes the scrip master in
                ' open forms.
                UpdateScripMaster()
            ElseIf m_MsgCd = MessageCodes.MCXSXMasterDwnldResp OrElse m_MsgCd = MessageCodes.NCDEXMasterDwnldResp _
                OrElse m_MsgCd = MessageCodes.OrissaMasterDwnldResp OrElse m_MsgCd = MessageCodes.UTMasterDwnldResp _
                OrElse m_MsgCd = MessageCodes.PNRMasterDwnldResp Then
                ' Five commodity exchange codes share the CommMasterDnldResp layout, so they all
                ' go to one handler. The segment is read from the message.
                ProcessCommMasterDwnldResp(m_BytesRecd)
            End If

        Catch ex As Exception
            ' Each handler catches its own exceptions, so this catch mainly covers
            ' UpdateScripMaster.
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessCashMasterDwnldResp(ByVal BytesRecd() As Byte)
        Try
            Dim objMasterDwnldResp As New MasterDownloadResponse
            ' The New instance only supplies the target type for Bytes2Struct, and the decoded
            ' structure then replaces it.
            objMasterDwnldResp = CType(Bytes2Struct(BytesRecd, objMasterDwnldResp.GetType), MasterDownloadResponse)

            ' Records are added before DownloadComplete is checked, so the last chunk's records
            ' are in place before QueueAL2DT runs.
            g_objScripMaster.AddCashScrips2AL(objMasterDwnldResp.scripDetails, objMasterDwnldResp.Segment)

            If Not objMasterDwnldResp.DownloadComplete Then
                If (g_objFrmLoadMasters IsNot Nothing) Then
                    ' Progress is the scrip master's default indexed value for the segment times
                    ' 150. For example, a value of 4 reports 600. Derivative and currency handlers
                    ' scale by 500 and commodity handlers by 100.
                    g_objFrmLoadMasters.UpdateProgress(g_objScripMaster(objMasterDwnldResp.Segment) * 150)
                End If
                g_objMDINeutrino.WriteSysMsg("Downloading " & objMasterDwnldResp.Segment.ToString & " Master file...", True, True)
            Else
                g_objMDINeutrino.WriteSysMsg(objMasterDwnldResp.Segment.ToString & " Master file receive completed. Processing started...", True, True)
                ' This order matters: records are queued first, then the scrip master marks the
                ' segment done, then open forms are refreshed, and last the load form is reset and
                ' told the segment is complete.
                g_objScripMaster.QueueAL2DT(objMasterDwnldResp.Segment, objMasterDwnldResp.Full)
                g_objMDINeutrino.WriteSysMsg(objMasterDwnldResp.Segment.ToString & " Master file Queued for processing", True, True)
                g_objScripMaster.DownloadComplete(objMasterDwnldResp.Segment)
                g_objMDINeutrino.WriteSysMsg(objMasterDwnldResp.Segment.ToString & " Processing completed. Updating Scripmaster in open forms", True, True)
                ' Only the cash path refreshes open forms automatically. The other completion
                ' handlers rely on a later ScripMasterUpdated message or another refresh.
                UpdateScripMaster()
                If (g_objFrmLoadMasters IsNot Nothing) Then
                    g_objFrmLoadMasters.UpdateProgress(0)
                    g_objFrmLoadMasters.DownloadComplete(objMasterDwnldResp.Segment)
                End If
                g_objMDINeutrino.WriteSysMsg(objMasterDwnldResp.Segment.ToString & " Master file download completed", True, True)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessFNOMasterDwnldRespSumm(ByVal BytesRecd() As Byte)
        Try
            Dim objFNOMastSumm As New FNOMasterSumm
            objFNOMastSumm = CType(Bytes2Struct(BytesRecd, objFNOMastSumm.GetType), FNOMasterSumm)

            ' Summary records are only stored. No progress or message is shown, because detail
            ' chunks report those.
            g_objScripMaster.AddFNOSumm2HT(objFNOMastSumm.Details)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessFNOMasterDwnldRespDet(ByVal BytesRecd() As Byte)
        Try
            Dim objFNOMastDet As New FNOMasterDet
            objFNOMastDet = CType(Bytes2Struct(BytesRecd, objFNOMastDet.GetType), FNOMasterDet)

            ' Detail chunks carry no completion flag. The segment finishes only when an
            ' FNOMasterDwnldComplete message arrives.
            g_objScripMaster.AddFNOScrips2AL(objFNOMastDet.Details)
            If Not IsNothing(g_objFrmLoadMasters) Then
                ' The segment is fixed to NSEFO here rather than read from the message.
                g_objFrmLoadMasters.UpdateProgress(g_objScripMaster(ExchSegment.NSEFO) * 500)
            End If
            g_objMDINeutrino.WriteSysMsg(" Downloading NSE Derivatives Master file", True, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessFNOMasterDwnldComplete(ByVal BytesRecd() As Byte)
        Try
            Dim objFNOMastComplete As New FNOMasterComplete
            objFNOMastComplete = CType(Bytes2Struct(BytesRecd, objFNOMastComplete.GetType), FNOMasterComplete)

            ' Unlike the detail handler, this one takes the segment and Full flag from the message
            ' itself.
            g_objScripMaster.QueueAL2DT(objFNOMastComplete.Segment, objFNOMastComplete.Full)
            g_objScripMaster.DownloadComplete(objFNOMastComplete.Segment)
            If Not IsNothing(g_objFrmLoadMasters) Then
                g_objFrmLoadMasters.UpdateProgress(0)
                g_objFrmLoadMasters.DownloadComplete(objFNOMastComplete.Segment)
            End If
            g_objMDINeutrino.WriteSysMsg(" NSE Derivatives Master file download completed", True, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessCurrMasterDwnldRespSumm(ByVal BytesRecd() As Byte)
        Try
            ' Currency messages reuse the derivative structure types. Only the scrip-master
            ' methods they feed differ.
            Dim objCurrMastSumm As New FNOMasterSumm
            objCurrMastSumm = CType(Bytes2Struct(BytesRecd, objCurrMastSumm.GetType), FNOMasterSumm)

            g_objScripMaster.AddCurrSumm2HT(objCurrMastSumm.Details)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessCurrMasterDwnldRespDet(ByVal BytesRecd() As Byte)
        Try
            Dim objCurrMastDet As New FNOMasterDet
            objCurrMastDet = CType(Bytes2Struct(BytesRecd, objCurrMastDet.GetType), FNOMasterDet)

            ' Records accumulate across detail chunks until CURRMasterDwnldComplete arrives.
            g_objScripMaster.AddCurrScrips2AL(objCurrMastDet.Details)
            If Not IsNothing(g_objFrmLoadMasters) Then
                ' The segment is fixed to NSECURR, with the same 500 scaling as derivatives. For
                ' example, a value of 3 reports 1500.
                g_objFrmLoadMasters.UpdateProgress(g_objScripMaster(ExchSegment.NSECURR) * 500)
            End If
            g_objMDINeutrino.WriteSysMsg(" Downloading NSE Currency Master file", True, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessCurrMasterDwnldComplete(ByVal BytesRecd() As Byte)
        Try
            Dim objCurrMastComplete As New FNOMasterComplete
            objCurrMastComplete = CType(Bytes2Struct(BytesRecd, objCurrMastComplete.GetType), FNOMasterComplete)

            ' The segment and Full flag come from the completion message, as in the NSE
            ' derivatives path.
            g_objScripMaster.QueueAL2DT(objCurrMastComplete.Segment, objCurrMastComplete.Full)
            g_objScripMaster.DownloadComplete(objCurrMastComplete.Segment)
            If Not IsNothing(g_objFrmLoadMasters) Then
                g_objFrmLoadMasters.UpdateProgress(0)
                g_objFrmLoadMasters.DownloadComplete(objCurrMastComplete.Segment)
            End If
            g_objMDINeutrino.WriteSysMsg(" NSE Currency Master file download completed", True, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessBSEFOMasterDwnldRespSumm(ByVal BytesRecd() As Byte)
        Try
            Dim objBSEFOMastSumm As New FNOMasterSumm
            objBSEFOMastSumm = CType(Bytes2Struct(BytesRecd, objBSEFOMastSumm.GetType), FNOMasterSumm)

            ' BSE derivative summaries go to their own store, separate from the NSE one, through
            ' AddBSEFOSumm2HT.
            g_objScripMaster.AddBSEFOSumm2HT(objBSEFOMastSumm.Details)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessBSEFOMasterDwnldRespDet(ByVal BytesRecd() As Byte)
        Try
            Dim objBSEFOMastDet As New FNOMasterDet
            objBSEFOMastDet = CType(Bytes2Struct(BytesRecd, objBSEFOMastDet.GetType), FNOMasterDet)

            ' Records accumulate across detail chunks until BSEFOMasterDwnldComplete arrives.
            g_objScripMaster.AddBSEFOScrips2AL(objBSEFOMastDet.Details)
            If Not IsNothing(g_objFrmLoadMasters) Then
                ' The segment is fixed to BSEFO rather than read from the message.
                g_objFrmLoadMasters.UpdateProgress(g_objScripMaster(ExchSegment.BSEFO) * 500)
            End If
            g_objMDINeutrino.WriteSysMsg(" Downloading BSE Derivatives Master file", True, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessBSEFOMasterDwnldComplete(ByVal BytesRecd() As Byte)
        Try
            Dim objBSEFOMastComplete As New FNOMasterComplete
            objBSEFOMastComplete = CType(Bytes2Struct(BytesRecd, objBSEFOMastComplete.GetType), FNOMasterComplete)

            ' The queue and complete calls follow the same order as the other completion handlers.
            g_objScripMaster.QueueAL2DT(objBSEFOMastComplete.Segment, objBSEFOMastComplete.Full)
            g_objScripMaster.DownloadComplete(objBSEFOMastComplete.Segment)
            If Not IsNothing(g_objFrmLoadMasters) Then
                g_objFrmLoadMasters.UpdateProgress(0)
                g_objFrmLoadMasters.DownloadComplete(objBSEFOMastComplete.Segment)
            End If
            g_objMDINeutrino.WriteSysMsg(" BSE Derivatives Master file download completed", True, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region "Commodity Master"
    ''' <summary>
    ''' This follows the chunked pattern of the cash handler but uses AddICEX2AL. It reports through
    ''' ShowMsg with SysMsg type for all segments instead of WriteSysMsg.
    ''' </summary>
    Public Sub ProcessICEXMasterDwnldResp(ByVal BytesRecd() As Byte)
        Try
            Dim objICEXMasterDnldResp As New CommMasterDnldResp
            objICEXMasterDnldResp = CType(Bytes2Struct(BytesRecd, objICEXMasterDnldResp.GetType), CommMasterDnldResp)

            ' Argument order here is segment then details, the reverse of AddData2AL in the common
            ' commodity handler.
            g_objScripMaster.AddICEX2AL(objICEXMasterDnldResp.Segment, objICEXMasterDnldResp.Details)
            If Not objICEXMasterDnldResp.DownloadComplete Then
                If Not IsNothing(g_objFrmLoadMasters) Then
                    ' Progress is the scrip master's indexed value for the segment times 100. For
                    ' example, 7 reports 700.
                    g_objFrmLoadMasters.UpdateProgress(g_objScripMaster(objICEXMasterDnldResp.Segment) * 100)
                End If
                g_objMDINeutrino.ShowMsg("Downloading " & objICEXMasterDnldResp.Segment.ToString _
                         & " Master file", eMsgType.SysMsg, True, False, 0, ExchSegment.All)
            Else
                ' This completion branch runs only when the chunk's flag is set. The chunk's own
                ' records were already added above.
                g_objScripMaster.QueueAL2DT(objICEXMasterDnldResp.Segment, objICEXMasterDnldResp.Full)
                g_objScripMaster.DownloadComplete(objICEXMasterDnldResp.Segment)
                If Not IsNothing(g_objFrmLoadMasters) Then
                    g_objFrmLoadMasters.UpdateProgress(0)
                    g_objFrmLoadMasters.DownloadComplete(objICEXMasterDnldResp.Segment)
                End If
                g_objMDINeutrino.ShowMsg(objICEXMasterDnldResp.Segment.ToString & " Master file download completed", eMsgType.SysMsg, True, False, 0, ExchSegment.All)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This serves the MCXSX, NCDEX, Orissa, UT and PNR codes. Every step takes its segment from
    ''' the message.
    ''' </summary>
    Public Sub ProcessCommMasterDwnldResp(ByVal BytesRecd() As Byte)
        Try
            Dim objCommMasterDnldResp As New CommMasterDnldResp
            objCommMasterDnldResp = CType(Bytes2Struct(BytesRecd, objCommMasterDnldResp.GetType), CommMasterDnldResp)

            g_objScripMaster.AddData2AL(objCommMasterDnldResp.Details, objCommMasterDnldResp.Segment)
            If Not objCommMasterDnldResp.DownloadComplete Then
                If Not IsNothing(g_objFrmLoadMasters) Then
                    ' Scaling is 100, the same as the ICEX handler. For example, 12 reports 1200.
                    g_objFrmLoadMasters.UpdateProgress(g_objScripMaster(objCommMasterDnldResp.Segment) * 100)
                End If
                Dim msg As String = "Downloading " & objCommMasterDnldResp.Segment.ToString _
                    & " Master file"
                g_objMDINeutrino.ShowMsg(msg, eMsgType.SysMsg, True, False, 0, ExchSegment.All)
            Else
                ' The Full flag from the final chunk decides how QueueAL2DT treats the accumulated
                ' records.
                g_objScripMaster.QueueAL2DT(objCommMasterDnldResp.Segment, objCommMasterDnldResp.Full)
                g_objScripMaster.DownloadComplete(objCommMasterDnldResp.Segment)
                If Not IsNothing(g_objFrmLoadMasters) Then
                    g_objFrmLoadMasters.UpdateProgress(0)
                    g_objFrmLoadMasters.DownloadComplete(objCommMasterDnldResp.Segment)
                End If
                g_objMDINeutrino.ShowMsg(objCommMasterDnldResp.Segment.ToString & " Master file download completed", eMsgType.SysMsg, True, False, 0, ExchSegment.All)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' The size message announces a segment's download to the load form. A RecdSize of -1 marks the
    ''' segment complete instead of starting it.
    ''' </summary>
    Public Sub ProcessMasterDwnldRespSize(ByVal BytesRecd() As Byte)
        Try
            Dim objMasterResponse As New MasterDownloadResponseSize
            objMasterResponse = CType(Bytes2Struct(BytesRecd, objMasterResponse.GetType), MasterDownloadResponseSize)

            ' With no load form open, the message is decoded and then ignored, so no start text is
            ' shown either.
            If Not g_objFrmLoadMasters Is Nothing Then
                With g_objFrmLoadMasters
                    ' Any size other than -1, including zero, is passed on as the expected size.
                    If (objMasterResponse.RecdSize <> -1) Then
                        g_objMDINeutrino.ShowMsg("Downloading " & objMasterResponse.Segment.ToString _
                                                 & " Master file started", eMsgType.SysMsg, True, False, 0, ExchSegment.All)
                        .DownloadStarted(objMasterResponse.Segment, objMasterResponse.RecdSize)
                    Else
                        ' A -1 size skips the start message and closes the segment on the form
                        ' only. The scrip master is not told.
                        .DownloadComplete(objMasterResponse.Segment)
                    End If
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class
