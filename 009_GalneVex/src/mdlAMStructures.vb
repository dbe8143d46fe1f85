' Builds the text of FIX 4.2 message headers and footers as tag=value fields, each ended by
' Chr(1). StandardHeaderAM joins fixed fields with fields built from its arguments and the clock.
' StandardFooterAM returns the checksum field. The body length and checksum values stay as literal
' placeholders here.
Imports ClassLibrary

Public Module mdlAMStructures

#Region " Private Members "

    ''' <summary>
    ''' cFIXVER is a constant, so it may be declared below the field that uses it.
    ''' </summary>
    Private m_sBeginString As String = 8 & "=" & cFIXVER & Chr(1)
    Private m_sBodyLen As String = 9 & "=<bodylen>" & Chr(1)
    Private Const cFIXVER As String = "FIX.4.2"
    Private m_sTargetCompID As String = 56 & "=" & cTARGETCOMPID & Chr(1)
    Private Const cTARGETCOMPID As String = "ACE"
    Private m_sSendingTime As String = 52 & "=<time>" & Chr(1)
    Private m_sCheckSum As String = 10 & "=<chksum>" & Chr(1)
    Private m_sNoEncryption As String = 98 & "=0" & Chr(1)
    Private m_sHeartBtInt As String = 108 & "=1" & Chr(1)
    Private m_htMsgTag As Hashtable

#End Region

#Region " Code "

    '*****************************************
    'StandardHeaderAM
    '
    'Created:   3/01/01
    'Parameters: sSenderCompID - who is sending this message
    '*****************************************
    Public Function StandardHeaderAM(ByVal sMsgType As String, _
                                     ByVal iSeqNo As Int32, _
                                     ByVal sSenderCompID As String, _
                                     ByVal sSenderSubID As String) As String
        Try
            Dim s As String = m_sBeginString & m_sBodyLen _
                                & GetMsgType(sMsgType) _
                                & GetSenderCompID(sSenderCompID) & m_sTargetCompID
            ' For ("D", 5, "XYZ", "") this gives 8=FIX.4.2, 9=<bodylen>, 35=D, 49=XYZ, 56=ACE,
            ' 34=5 and 52=current time, keeping the three tags FIX needs first (8, 9, 35) in
            ' front.
            s += GetSeqNo(iSeqNo) & GetSendingTime()
            Return s
        Catch ex As Exception
            ' Callers get String.Empty on failure and must check for it.
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Private Function GetMsgType(ByVal sMsgType As String) As String
        Return 35 & "=" & sMsgType & Chr(1)
    End Function

    Private Function GetSenderCompID(ByVal sSenderCompID As String) As String
        Return 49 & "=" & sSenderCompID & Chr(1)
    End Function


    Private Function GetSeqNo(ByVal iSeqNo As Int32) As String
        Return 34 & "=" & iSeqNo.ToString() & Chr(1)
    End Function

    Private Function GetSeqNo() As String
        Return 34 & "=<SeqNo>" & Chr(1)
    End Function

    Private Function GetSendingTime() As String
        ' Uses local time, not UTC, with 24-hour clock and whole seconds.
        Return 52 & "=" & Now().ToString("yyyyMMdd-HH:mm:ss") & Chr(1)
    End Function


    Public Function StandardFooterAM() As String
        Return m_sCheckSum
    End Function

#End Region

End Module
