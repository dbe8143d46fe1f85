' Shared helpers for a Windows Forms program: timestamped logging to text files, an alert beep
' played off the calling thread, zero-safe division, form icon setup and clearing, dispatch of
' received byte messages by message code, a cached password-send mode read from per-user settings,
' and expansion of a dealer's client list into tree nodes. Most methods catch every exception and
' hand it to ErrorLog, so callers do not see the failure. UpdateLog writes to the general log
' file, while server-specific messages go through UpdateLogFile(eServer, ...) to one of two
' clsWriteLog instances. Log paths are built once, when the module is first initialised, so a
' process running past midnight keeps the date it started with.
Imports ClassLibrary, ClassLibrary.clsFileIO, ClassLibrary.clsPersistValues, GalneVex.Custom
Imports System.Text, System.Threading, System.Reflection
Imports System.IO, System.Windows.Forms, System.Drawing

Partial Public Module mdlCommon
    Public Declare Sub Beep Lib "KERNEL32.DLL" (ByVal freq As Integer, ByVal dur As Integer)
    ''' <summary>
    ''' Each format has a positive section and a negative section split by the semicolon; the
    ''' trailing space on the positive side lines it up with the closing parenthesis of negatives.
    ''' </summary>
    Public Const cNUMFORMAT As String = "#0 ;(#0)"
    ''' <summary>
    ''' For example, 1234.5 formats as "1,234.50 " and -1234.5 as "(1,234.50)".
    ''' </summary>
    Public Const cAMTFORMAT As String = "##,##0.00 ;(##,##0.00)"
    Public Const cPERFORMAT As String = "#0% ;(#0.00%)"

    ''' <summary>
    ''' Passing False for useUserOverride keeps number and date formats fixed to en-US, whatever the
    ''' user's regional settings are.
    ''' </summary>
    Public myCI As New Globalization.CultureInfo("en-US", False)
    'Global static objects
    Private sLogFolder As String = Application.StartupPath & "\Logs"
    Private sErrLogFileName As String = sLogFolder & "\IntServerLog" & Format(Now(), "yyyyMMdd") & ".txt"

    Public g_IntSrvLog As New ClassLibrary.clsWriteLog(Application.StartupPath & "\Logs\" &
                                                       Now.ToString("yyMMdd") & "\IntServerLogs.txt")
    Public g_BCSrvLog As New ClassLibrary.clsWriteLog(Application.StartupPath & "\Logs\" &
                                                      Now.ToString("yyMMdd") & "\BCServerLogs.txt")

    Public Sub PlayAlert()
        Try
            If gblPref.Beep Then
                ' The Kernel32 Beep call blocks for its duration, so the tune runs on a pool
                ' thread to keep the caller, often the UI thread, responsive.
                ThreadPool.QueueUserWorkItem(AddressOf PlayBeep)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Sub PlayBeep(ByVal state As Object)
        Beep(500, 25)
        Beep(0, 25)
        Beep(250, 25)
        Beep(0, 25)
        Beep(246, 50)
    End Sub
    Public Sub UpdateLog(ByVal Message As String, Optional ByVal DisplayMsg As Boolean = False)
        Try
            Dim sTime As String = Format(Now(), "dd/MMM/yyyy hh:mm:ss:ffff tt")
            Dim sFileMsg As String = sTime & ":" & Message
            If DisplayMsg Then
                ' MsgBox is modal, so the file write below waits until the user dismisses the box.
                MsgBox(Message)
            End If
            UpdateLogForm(Message)
            UpdateLogFile(sFileMsg)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub UpdateLogForm(ByVal Message As String, Optional ByVal DisplayMsg As Boolean = False)
        Try
            If DisplayMsg Then
                MsgBox(Message)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub UpdateLogFile(ByVal Message As String)
        Try
            Dim oFileIO As New clsFileIO
            ' The log file sits inside the Logs folder, so the folder must exist before the write.
            If Not Directory.Exists(sLogFolder) Then
                Directory.CreateDirectory(sLogFolder)
            End If
            oFileIO.WriteToFile(sErrLogFileName, Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "- " & Message & vbCrLf, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    Public Sub UpdateLogFile(ByVal Srv As eServer, ByVal Message As String)
        Try
            ' IntSrvd and CMTrdCapSrv share the internal server log; any other server value writes
            ' nothing.
            Select Case Srv
                Case eServer.IntSrvd, eServer.CMTrdCapSrv
                    g_IntSrvLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "- " & Message)
                Case eServer.BCBrodSrvd
                    g_BCSrvLog.Add(Now.ToString("dd-MMM-yy HH:mm:ss.fff") & "- " & Message)
            End Select

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function Divide(ByVal numerator As Double, ByVal denominator As Double) As Double
        ' A zero denominator yields 0 rather than Infinity or NaN, e.g. Divide(5, 0) = 0 while
        ' Divide(5, 2) = 2.5.
        If denominator = 0 Then
            Return 0
        Else
            Return numerator / denominator
        End If
    End Function

    Public Sub setIcon(ByVal frm As Form)
        Try
            ' If the icon file is missing, the form keeps its default icon.
            If File.Exists(Application.StartupPath & "\Broker.ico") Then
                frm.Icon = New Icon(Application.StartupPath & "\Broker.ico")
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ProcessBytesRecdCommon(ByVal Bytes2Process() As Byte, ByVal MsgCd As MessageCodes)
        Try
            Select Case MsgCd
                Case MessageCodes.GetTickData
                    ProcessTickDataResp(Bytes2Process, MsgCd)
                Case MessageCodes.MarketMvmt
                    ProcessMktMvmt(Bytes2Process, MsgCd)
                ' These codes all go to the master download handler, which receives the code
                ' to tell them apart.
                Case MessageCodes.CashMasterDwnldResp, MessageCodes.FNOMasterDwnldRespSumm, MessageCodes.FNOMasterDwnldRespDet, MessageCodes.FNOMasterDwnldComplete, _
                     MessageCodes.CurrMasterDwnldResp, MessageCodes.ICEXMasterDwnldResp, MessageCodes.MasterDownloadResponseSize, MessageCodes.MCXCommMasterDwnldResp, _
                     MessageCodes.NCDEXCommMasterDwnldResp, MessageCodes.ACEMasterDwnldResp, MessageCodes.UCXMasterDwnldResp, _
                     MessageCodes.CurrMasterDwnldRespSumm, MessageCodes.CurrMasterDwnldRespDet, MessageCodes.CurrMasterDwnldComplete, MessageCodes.BSEFOMasterDwnldRespSumm, _
                     MessageCodes.BSEFOMasterDwnldRespDet, MessageCodes.BSEFOMasterDwnldComplete, MessageCodes.PMMasterDwnldResp
                    ProcessMasterDwnldResp(Bytes2Process, MsgCd)
                ' The option spread handlers take only the bytes, so the full-response and
                ' change-message codes each need their own handler.
                Case eTranCodes.OptionSpreadMasterND 'Option Spread master full resp
                    ProcessSpreadMasterND(Bytes2Process)
                Case eTranCodes.OptionSpreadMasterNM 'Option Spread master TriggerChangeMessage's
                    ProcessSpreadMasterNM(Bytes2Process)
                Case Else
                    ' Unhandled codes are only printed to debug output with the payload length,
                    ' e.g. code-length.
                    Debug.Print(CStr(MsgCd) & "-" & CStr(Bytes2Process.Length))
            End Select

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ClearForm(ByVal ParentCtl As Control)
        'clears the values in controls in form
        Try
            For Each ctl As Control In ParentCtl.Controls
                ' Containers are recursed into, and only leaf xtb.xtb controls are blanked; other
                ' leaf controls keep their values.
                If ctl.HasChildren Then
                    ClearForm(ctl)
                Else
                    If TypeOf ctl Is xtb.xtb Then
                        Dim dtp As xtb.xtb = CType(ctl, xtb.xtb)
                        dtp.Text = ""
                    End If
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Function GetSendPwdMode() As eSendPwdMode
        Try
            ' None marks the mode as not yet loaded, so the file is read once and then cached; if
            ' no option is true, it stays None and the file is read again on the next call.
            If g_SendPwdMode = eSendPwdMode.None Then
                Dim sFilePath As String = Application.StartupPath & "\" & gblVar.UserID & "\DefaultValues.cfg"
                Dim ofle As New clsPersistValues(sFilePath)
                ' The order of the checks sets priority: Manual, then Email, SMS, and SMSEMAIL.
                If Conv2Bool(ofle.ReadValue("optPwdSendManual")) Then
                    g_SendPwdMode = eSendPwdMode.Manual
                ElseIf Conv2Bool(ofle.ReadValue("optPwdSendEmail")) Then
                    g_SendPwdMode = eSendPwdMode.Email
                ElseIf Conv2Bool(ofle.ReadValue("optPwdSendSMS")) Then
                    g_SendPwdMode = eSendPwdMode.SMS
                ElseIf Conv2Bool(ofle.ReadValue("optPwdSendSMSEMAIL")) Then
                    g_SendPwdMode = eSendPwdMode.SMSEMAIL
                End If
                ofle = Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return g_SendPwdMode
    End Function

    Public Function GetClientsOfDealer(ByVal sDealer As String) As TreeNode()
        Try
            ' Each dealer maps to a StringBuilder of client IDs, each followed by a comma.
            If g_htClientDealer.Contains(sDealer) Then
                Dim sb As StringBuilder = DirectCast(g_htClientDealer.Item(sDealer), StringBuilder)
                Dim s As String = sb.ToString.Trim
                ' Trimming comes first so trailing spaces cannot hide the final comma, and
                ' removing that comma stops Split producing an empty last entry, e.g. "C1,C2,"
                ' becomes "C1,C2" and gives two nodes.
                If s.EndsWith(",") Then s = s.Substring(0, s.Length - 1)
                Dim sClnts() As String = s.Split(","c)
                Return Array.ConvertAll(sClnts, AddressOf Array2Node)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        ' An unknown dealer or an error gives an empty array, not Nothing.
        Return New TreeNode() {}
    End Function

End Module
