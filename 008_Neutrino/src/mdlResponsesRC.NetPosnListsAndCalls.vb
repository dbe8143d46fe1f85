Imports GalneVex.Custom
Imports ClientServer.mdlCustom
Imports ClassLibrary.mdlCommon
Imports ClientServer.mdlCommon
Imports GalneVex.mdlBoxOrder
Imports GalneVex.mdlHawkeye
Imports System.IO
Imports ClientServer

Partial Public Module mdlResponsesRC
#Region "Response To RC from Server"

#Region "Net Positions"
    ''' <summary>
    ''' Holds the AllNetPosn packets of the customer net-position download in progress. The list is
    ''' cleared when a packet flagged DownloadComplete arrives, so the count starts again at one for
    ''' the next download.
    ''' </summary>
    Dim gCustNetPosns As ArrayList


    ''' <summary>
    ''' Decodes one customer net-position packet, appends it to gCustNetPosns and passes it to the
    ''' dealer book form. The second argument is true only for the first packet received since the
    ''' last completed download, because Count equals 1 right after the Add.
    ''' </summary>
    Public Function ProcessCSNetPosn(ByVal BytesRecd() As Byte) As Boolean
        Try
            ' The list is created on the first packet ever received.
            If gCustNetPosns Is Nothing Then gCustNetPosns = New ArrayList

            Dim tmpNetPosn As New AllNetPosn
            tmpNetPosn = Bytes2Struct(BytesRecd, tmpNetPosn.GetType())
            gCustNetPosns.Add(tmpNetPosn)

            ' The form is updated only while it is not disposed. The packet is still counted in
            ' the list either way.
            If g_objFrmDealerBook.IsDisposed = False Then _
             g_objFrmDealerBook.PopulateCfgCSNetPosn(tmpNetPosn, gCustNetPosns.Count = 1)

            ' Clearing after the final packet makes the next packet's Count = 1 test true again.
            If tmpNetPosn.DownloadComplete Then
                gCustNetPosns.Clear()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same role as gCustNetPosns, but for the strategy net-position download.
    ''' </summary>
    Dim gStratNetPosns As ArrayList


    ''' <summary>
    ''' Works the same way as ProcessCSNetPosn, using gStratNetPosns and the form's
    ''' PopulateCfgSCNetPosn.
    ''' </summary>
    Public Function ProcessSCNetPosn(ByVal BytesRecd() As Byte) As Boolean
        Try
            If gStratNetPosns Is Nothing Then gStratNetPosns = New ArrayList

            Dim tmpNetPosn As New AllNetPosn
            tmpNetPosn = Bytes2Struct(BytesRecd, tmpNetPosn.GetType())
            gStratNetPosns.Add(tmpNetPosn)

            If g_objFrmDealerBook.IsDisposed = False Then _
             g_objFrmDealerBook.PopulateCfgSCNetPosn(tmpNetPosn, gStratNetPosns.Count = 1)

            If tmpNetPosn.DownloadComplete Then
                gStratNetPosns.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

#End Region

#Region "Stop All Strats"
    ''' <summary>
    ''' Stops strategies on g_objRngAlgos unconditionally, then on each strategy form that exists
    ''' and is not disposed. An exception from any call is logged and skips the stops that follow
    ''' it.
    ''' </summary>
    Public Sub ProcessStopStrat(ByVal BytesRecd() As Byte)
        Try
            g_objRngAlgos.StopAllStrat()

            If g_ofrmSW2 IsNot Nothing AndAlso _
                   g_ofrmSW2.IsDisposed = False Then _
                    g_ofrmSW2.StopAllStrat()

            If g_ofrmArb IsNot Nothing AndAlso _
                g_ofrmArb.IsDisposed = False Then _
                 g_ofrmArb.StopAllStrat()

            If g_ofrmTS IsNot Nothing AndAlso _
                g_ofrmTS.IsDisposed = False Then _
                 g_ofrmTS.StopAllStrat()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "List Stocks"
    ''' <summary>
    ''' The groups list arrives in packets of up to 25 GroupsRespDetails. Packets are buffered until
    ''' SendComplete, flattened into one array, and then a token request is sent for each group
    ''' code.
    ''' </summary>
    Public Sub ProcessGroupList(ByVal BytesRecd() As Byte)
        Try
            Dim tmpRes As New GroupsResp
            tmpRes = Bytes2Struct(BytesRecd, tmpRes.GetType())

            ' Static, so it keeps its contents between calls and the packets of one multi-packet
            ' reply can accumulate. It is cleared once the final packet is handled.
            Static gGrpAL As New ArrayList

            gGrpAL.Add(tmpRes)
            If tmpRes.SendComplete Then
                Dim SGt() As GroupsRespDetails
                ' The size assumes each earlier packet is full at 25 records and only the last is
                ' partial. For example, 3 packets with the last holding 7 records gives (3-1)*25+7
                ' = 57 elements, upper bound 56.
                ReDim SGt((gGrpAL.Count - 1) * 25 + BoundedCount(tmpRes.NoOfRecs, tmpRes.Groups, 25) - 1)
                For ictr As Integer = 0 To gGrpAL.Count - 1
                    Dim tmpRepDetail As GroupsResp = CType(gGrpAL.Item(ictr), GroupsResp)
                    ' Packet ictr lands at offset ictr*25. At most the smallest of NoOfRecs, the
                    ' array length and 25 records is copied.
                    Array.Copy(tmpRepDetail.Groups, 0, SGt, ictr * 25, BoundedCount(tmpRepDetail.NoOfRecs, tmpRepDetail.Groups, 25))
                Next ictr
                gGrpAL.Clear()

                ' One ReqGroupTokens call is made per group, in the order the groups were
                ' received.
                For i As Integer = 0 To SGt.Length - 1
                    ReqGroupTokens(SGt(i).GroupCode)
                Next i
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the number of usable records in a packet: NoOfRecs clipped to the array length and the
    ''' packet size, or 0 for a missing array or a non-positive count. For example, with 25 items
    ''' and size 25, NoOfRecs 30 gives 25 and NoOfRecs 7 gives 7.
    ''' </summary>
    Private Function BoundedCount(ByVal NoOfRecs As Long, ByVal Items As Array, ByVal PktSize As Integer) As Integer
        If Items Is Nothing OrElse NoOfRecs <= 0 Then Return 0
        Return CInt(Math.Min(NoOfRecs, CLng(Math.Min(Items.Length, PktSize))))
    End Function
#End Region

#Region "Send List Of Stocks"
    ''' <summary>
    ''' Uses the same buffering as ProcessGroupList, with 500 tokens per packet. The assembled
    ''' UInteger tokens are saved as the default list under the GroupName of the final packet.
    ''' </summary>
    Public Sub ProcessGroupTokenList(ByVal BytesRecd() As Byte)
        Try
            Dim tmpRes As New GroupTokensRespLite
            tmpRes = Bytes2Struct(BytesRecd, tmpRes.GetType())

            Static gGrpTokensAL As New ArrayList

            gGrpTokensAL.Add(tmpRes)
            If tmpRes.SendComplete Then
                Dim SG() As UInteger
                ' For example, 2 packets with 120 tokens in the last gives 500+120 = 620 elements.
                ReDim SG((gGrpTokensAL.Count - 1) * 500 + BoundedCount(tmpRes.NoOfRecs, tmpRes.Tokens, 500) - 1)
                For ictr As Integer = 0 To gGrpTokensAL.Count - 1
                    Dim tmpRepDetail As GroupTokensRespLite = CType(gGrpTokensAL.Item(ictr), GroupTokensRespLite)
                    Array.Copy(tmpRepDetail.Tokens, 0, SG, ictr * 500, BoundedCount(tmpRepDetail.NoOfRecs, tmpRepDetail.Tokens, 500))
                Next ictr
                gGrpTokensAL.Clear()

                ' Save List to files :
                Dim strDefFNm, strPrefix As String
                ' strDefFNm is StockList.dat inside a folder named by UserID. strPrefix is then
                ' reused to hold the path of the shared DefaultStockList.dat beside the
                ' executable.
                strPrefix = System.Windows.Forms.Application.StartupPath & "\" & gblVar.UserID
                strDefFNm = strPrefix & "\StockList.dat"
                strPrefix = System.Windows.Forms.Application.StartupPath & "\"
                strPrefix = strPrefix & "DefaultStockList.dat"

                ' The object is created only once. Later calls reuse it with the paths it was
                ' built with.
                If g_objSL Is Nothing Then _
                 g_objSL = New CollectionMgmt.clsSL(strDefFNm, strPrefix)

                ' The token list is stored under the group name first, then SaveDef2File is
                ' called.
                g_objSL.SaveDefList(SG, tmpRes.GroupName)
                g_objSL.SaveDef2File()

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Open Positions and Short Y"
    ''' <summary>
    ''' A single-packet message that shows the open intraday position count to the user as a
    ''' head-office message.
    ''' </summary>
    Public Sub ProcessOpenPosn(ByVal BytesRecd() As Byte)
        Try
            Dim tmpOpenPosn As New OpenPosn
            tmpOpenPosn = Bytes2Struct(BytesRecd, tmpOpenPosn.GetType())

            g_objMDINeutrino.ShowMsg("You have " & tmpOpenPosn.NoOfOpenPosn _
              & " Open Intraday Positions. Please square off to avoid action by Admin", eMsgType.HOMsg, True, True)


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Short positions come in packets of up to 25. They are buffered until SendComp, then one
    ''' message lists every record, numbered across all packets.
    ''' </summary>
    Public Sub ProcessOpenShorts(ByVal BytesRecd() As Byte)
        Try
            Dim tmpOpenShorts As New OpenShorts
            tmpOpenShorts = Bytes2Struct(BytesRecd, tmpOpenShorts.GetType())

            Static losOpenShorts As New ArrayList

            losOpenShorts.Add(tmpOpenShorts)
            If tmpOpenShorts.SendComp Then

                Dim sbReply As New System.Text.StringBuilder
                sbReply.AppendLine("You have following Short Intraday Positions which run risk of Auction unless squared off")
                For intPktNo As Integer = 0 To losOpenShorts.Count - 1
                    Dim tmpShorts As OpenShorts = CType(losOpenShorts.Item(intPktNo), OpenShorts)

                    For intNoOfRecs As Integer = 0 To BoundedCount(tmpShorts.NoOfRecs, tmpShorts.Shorts, 25) - 1
                        ' Numbering continues across packets. For example, record index 2 of
                        ' packet index 1 shows as 1*25+2+1 = 28, formatted as "28. ".
                        sbReply.Append(((intPktNo * 25) + intNoOfRecs + 1).ToString("#0. ")).Append(tmpShorts.Shorts(intNoOfRecs).ScripName)
                        sbReply.Append("  [").Append(tmpShorts.Shorts(intNoOfRecs).Token).Append("] : ").Append(tmpShorts.Shorts(intNoOfRecs).Qty)
                        sbReply.AppendLine(" shares")

                    Next
                Next intPktNo
                g_objMDINeutrino.ShowMsg(sbReply.ToString, eMsgType.HOMsg, True, True)

                ' Cleared after display so the next report starts with an empty buffer.
                losOpenShorts.Clear()

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Log Request"
    ''' <summary>
    ''' Sends local log files to RC. Each file under the logs folder and its subfolders that was
    ''' written within NoOfDays days and is at most 1,024,000 bytes is sent as FileData chunks of up
    ''' to 8000 bytes.
    ''' </summary>
    Public Sub ProcessLogRequest(ByVal BytesRecd() As Byte)
        Try
            Dim tmpLR As New LogRequest
            tmpLR = Bytes2Struct(BytesRecd, tmpLR.GetType())

            Dim strBasePath As String = System.Windows.Forms.Application.StartupPath & "\logs"
            Dim lstFInfo As List(Of FileInfo) = GetFilesRecursive(strBasePath)

            Dim lstFName As New List(Of String)

            For Each fin As FileInfo In lstFInfo
                Dim tmpdate As Date = fin.LastWriteTime

                ' Days counts whole elapsed days, truncated. With NoOfDays 0, only files written
                ' within the last 24 hours pass.
                If Now.Subtract(tmpdate).Days <= tmpLR.NoOfdays _
                    AndAlso fin.Length <= 1024000 Then
                    lstFName.Add(fin.FullName)
                End If
            Next

            ' The +1 skips the separator, so FileName is relative to the logs folder, e.g.
            ' "sub\a.log".
            Dim intBaseDirStrLen As Integer = strBasePath.Length + 1
            For Each strFname As String In lstFName
                Dim tmpRcd As New FileData
                Dim ofin As FileStream = File.OpenRead(strFname)
                Dim intSeqNo As Integer = 0
                Dim intCurrPos As Long = 0
                Dim lenFILE As Long = ofin.Length
                tmpRcd.FileName = strFname.Substring(intBaseDirStrLen)
                tmpRcd.FileSize = lenFILE
                tmpRcd.DownloadComplete = False

                Dim bytesF() As Byte
                ' Each pass sends one chunk and SeqNo counts 0, 1, 2 and so on. For example, a
                ' 20000-byte file gives chunks of 8000, 8000 and 4000 bytes with SeqNo 0 to 2, and
                ' DownloadComplete is true only on the last. An empty file sends nothing because
                ' the loop never runs.
                While intCurrPos < lenFILE
                    ' A new array is allocated for each chunk because FileContent is assigned this
                    ' array reference. All 8000 bytes are assigned, and NoOfBytes records how many
                    ' were actually read.
                    ReDim bytesF(7999)
                    tmpRcd.NoOfBytes = ofin.Read(bytesF, 0, bytesF.Length)
                    intCurrPos += tmpRcd.NoOfBytes
                    tmpRcd.SeqNo = intSeqNo
                    intSeqNo += 1

                    tmpRcd.FileContent = bytesF

                    tmpRcd.DownloadComplete = (intCurrPos = lenFILE)
                    SendMsg2RC(Struct2Bytes(tmpRcd), MessageCodes.FileData)
                End While
                ofin.Close()
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first with a stack instead of recursion. A directory that cannot be
    ''' read is logged and skipped while the walk continues. A failure outside that inner handler
    ''' returns an empty list.
    ''' </summary>
    Private Function GetFilesRecursive(ByVal sRootDir As String) As List(Of FileInfo)
        Try
            Dim lstFileInfo As New List(Of FileInfo)
            ' Child directories still to be processed
            Dim lstDirs As New Stack(Of String)
            lstDirs.Push(sRootDir)

            While lstDirs.Count > 0
                Dim SCurrDir As String = lstDirs.Pop

                Dim DirInfo As New DirectoryInfo(SCurrDir)
                Try
                    lstFileInfo.AddRange(DirInfo.GetFiles())

                    For Each sDir As String In Directory.GetDirectories(SCurrDir)
                        lstDirs.Push(sDir)
                    Next
                Catch ex As Exception
                    ErrorLog(ex)
                End Try
            End While
            Return lstFileInfo
        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return New List(Of FileInfo)
    End Function

    ''' <summary>
    ''' Returns the full names of files directly in Dir, without recursing into subfolders, that
    ''' were written within NoOfDays days.
    ''' </summary>
    Private Function GetFilesInDir(ByVal Dir As DirectoryInfo, ByVal NoOfDays As Integer) As String()

        Try
            Dim files() As FileInfo = Dir.GetFiles()
            Dim strFnames(files.Length - 1) As String

            Dim intLength As Integer = 0
            For Each fin As FileInfo In files
                Dim tmpdate As Date = fin.LastWriteTime

                If Now.Subtract(tmpdate).Days <= NoOfDays Then

                    strFnames(intLength) = fin.FullName
                    intLength += 1
                End If
            Next

            ' Trims the array to the matches found. With no matches, ReDim to -1 yields an empty
            ' array.
            ReDim Preserve strFnames(intLength - 1)
            Return strFnames
        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return New String(-1) {}

    End Function
#End Region

#Region "Trades saved on server in last 24 hrs"
    ''' <summary>
    ''' The trade file arrives as ByteData packets accumulated in a static clsSendRecvDT. Once
    ''' SendComp is set, the data is turned into a DataSet and each table is saved as a CSV named
    ''' after the table, in a logs subfolder named by today's yyMMdd date.
    ''' </summary>
    Public Sub ProcessTradeFile(ByVal BytesRecd() As Byte)
        Try
            Static gFileData As New ClassLibrary.clsSendRecvDT

            Dim tmpLog As New ClassLibrary.mdlCommon.ByteData
            tmpLog = Bytes2Struct(BytesRecd, tmpLog.GetType())
            gFileData.Add(tmpLog)

            If gFileData.SendComp Then
                Dim ds As DataSet = gFileData.GetDS
                ' Cleared before saving so that the next transfer starts empty.
                gFileData.Clear()

                Dim dt As DataTable
                For Each dt In ds.Tables
                    Dim strFNm As String = String.Concat(System.Windows.Forms.Application.StartupPath,
                        "\", "logs\", Now.ToString("yyMMdd"), "\", dt.TableName, ".csv")
                    SaveDT2Text(dt, strFNm, ",")
                    g_objMDINeutrino.ShowMsg("Saved Trades to file : " & strFNm, eMsgType.SysMsg, True, False)
                Next
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

#End Region

#Region "Market Calls"
    ''' <summary>
    ''' Market calls arrive in packets of up to 20 and are buffered until SendComp. Then the valid
    ''' records of each packet are added to g_oNotifs in arrival order.
    ''' </summary>
    Public Sub ProcessMktCalls(ByVal BytesRecd() As Byte)
        Try
            Dim tmpMCs As New MktCalls
            tmpMCs = Bytes2Struct(BytesRecd, tmpMCs.GetType())

            Static gNs As New ArrayList

            gNs.Add(tmpMCs)

            If tmpMCs.SendComp Then

                Dim MCs((gNs.Count - 1) * 20 + BoundedCount(tmpMCs.NoOfRecs, tmpMCs.Data, 20) - 1) As MktCall
                For Each tmpPkt As MktCalls In gNs
                    Dim tmpMC As MktCall
                    ' Take stops at BoundedCount, so unused slots in a partial packet are skipped.
                    For Each tmpMC In tmpPkt.Data.Take(BoundedCount(tmpPkt.NoOfRecs, tmpPkt.Data, 20))
                        g_oNotifs.Add(tmpMC)
                    Next
                Next
                gNs.Clear()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A single market call, passed straight to the main window as a new notification.
    ''' </summary>
    Public Sub ProcessMktCall(ByVal BytesRecd() As Byte)
        Try
            Dim tmpMC As New MktCall
            tmpMC = Bytes2Struct(BytesRecd, tmpMC.GetType)
            g_objMDINeutrino.NewNotif(tmpMC)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Combined report packets carry up to 40 NFNOSegment records and are buffered until LastPkt.
    ''' They are then flattened and shown on the combined report form. Earlier packets only update a
    ''' progress figure and a status message.
    ''' </summary>
    Public Sub ProcCombRep(ByVal BytesRecd() As Byte)
        Try
            Dim tmpRes As New NFNOSegResponse
            tmpRes = Bytes2Struct(BytesRecd, tmpRes.GetType())

            Static losCombRepPkts As New ArrayList

            losCombRepPkts.Add(tmpRes)
            If tmpRes.LastPkt Then
                Dim tmpData((losCombRepPkts.Count - 1) * 40 + BoundedCount(tmpRes.NoOfRecs, tmpRes.NFNOSegment, 40) - 1) As NFNOSegment
                Dim tmpNoOfRecs As Integer = 0
                For Each tmpPkt As NFNOSegResponse In losCombRepPkts
                    ' tmpNoOfRecs counts packets, not records, so packet n is copied to offset
                    ' n*40.
                    Array.Copy(tmpPkt.NFNOSegment, 0, tmpData, tmpNoOfRecs * 40, BoundedCount(tmpPkt.NoOfRecs, tmpPkt.NFNOSegment, 40))
                    tmpNoOfRecs += 1
                Next
                losCombRepPkts.Clear()

                If g_ofrmCombRep IsNot Nothing AndAlso _
                    g_ofrmCombRep.IsDisposed = False Then _
                     g_ofrmCombRep.DispData(tmpData)

            Else
                ' The progress figure is TotRecs minus 40 per packet received so far. For example,
                ' TotRecs 130 after 2 packets gives 50.
                If g_ofrmCombRep IsNot Nothing AndAlso _
                    g_ofrmCombRep.IsDisposed = False Then _
                     g_ofrmCombRep.DispProg(tmpRes.TotRecs - losCombRepPkts.Count * 40)


                ' The count includes the packet just added, so the first packet reports 1.
                g_objMDINeutrino.ShowMsg("Received Combined Report..Packet No " & losCombRepPkts.Count, eMsgType.SysMsg, True, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub


#End Region

End Module
