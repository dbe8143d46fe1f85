Imports System.IO
Imports ClassLibrary
Imports Xunit

Public Class ClassLibraryTests

    <Fact>
    Public Sub Conversions_TreatBlankAndNonNumericAsZero()
        ' Nothing, DBNull and non-numeric text all convert to 0. True converts to -1, the Visual
        ' Basic value of True as an integer.
        Assert.Equal(0, mdlCommon.Conv2Int(Nothing))
        Assert.Equal(0, mdlCommon.Conv2Int(DBNull.Value))
        Assert.Equal(0, mdlCommon.Conv2Int("abc"))
        Assert.Equal(-1, mdlCommon.Conv2Int(True))
        Assert.Equal(0.5F, mdlCommon.Conv2Sng(".5"))
        ' A negative string does not wrap round to a large unsigned value; it comes back as 0.
        Assert.Equal(0UI, mdlCommon.Conv2UInt("-5"))
        Assert.Equal("", mdlCommon.Conv2Str(DBNull.Value))
        Assert.True(mdlCommon.Conv2Bool("Y"))
    End Sub

    <Fact>
    Public Sub FixedWidthTextAndDates_RoundTrip()
        ' String2Byte fixes the width: longer text is cut to the given length and shorter text is
        ' padded with zero bytes. Byte2String keeps those zero bytes but drops trailing spaces, so
        ' "Placed" padded to 20 reads back bare.
        Dim b() As Byte = mdlCommon.String2Byte("ABCDEFGHIJKL", 10)
        Assert.Equal(10, b.Length)
        Assert.Equal("AB" & New String(ChrW(0), 3), mdlCommon.Byte2String(mdlCommon.String2Byte("AB", 5)))
        Assert.Equal("Placed", mdlCommon.Byte2String(Text.Encoding.ASCII.GetBytes("Placed".PadRight(20))))
        Dim dt As New Date(2026, 12, 14, 9, 15, 0)
        ' Two date encodings are checked: seconds since 1 January 1980, whose epoch gives 0, and
        ' the dt2secs/secs2dt pair. Each must return the same date and time to the second.
        Assert.Equal(dt, mdlCommon.SecondsFrom1980ToDt(mdlCommon.SecondsFrom1980(dt)))
        Assert.Equal(0, mdlCommon.SecondsFrom1980(New Date(1980, 1, 1)))
        Assert.Equal(dt, mdlCommon.secs2dt(mdlCommon.dt2secs(dt)))
    End Sub

    <Fact>
    Public Sub PersistValues_SavesConfigAndReadsItBack()
        Dim sFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".cfg")
        Try
            Dim pv As New clsPersistValues(sFile)
            ' The file name is a new GUID, so no file exists until SaveToFile writes it.
            Assert.False(pv.FileExists())
            pv.WriteValue("AppName", "Neutrino")
            pv.WriteValue("spt1Loc", "200")
            ' Writing the same item twice keeps one row holding the later value. The Select on
            ' 'spt%' below confirms that exactly one such row was saved.
            pv.WriteValue("spt1Loc", "250")
            pv.SaveToFile(False)

            Dim pv2 As New clsPersistValues(sFile)
            Assert.True(pv2.isDataLoaded)
            Assert.Equal("Neutrino", pv2.ReadValue("AppName"))
            Assert.Equal("250", pv2.ReadValue("spt1Loc"))
            ' An item that was never written reads as an empty string, not Nothing.
            Assert.Equal(String.Empty, pv2.ReadValue("Missing"))
            Assert.Single(pv2.DataValues.Tables(0).Select("ItemName like 'spt%'"))
        Finally
            File.Delete(sFile)
        End Try
    End Sub

    <Fact>
    Public Sub SendRecvDT_ReassemblesATableFromItsChunks()
        Dim dt As New DataTable("Bad")
        dt.Columns.Add("Token", GetType(Integer))
        dt.Columns.Add("Msg", GetType(String))
        For i As Integer = 1 To 500
            dt.Rows.Add(i, New String("x"c, 40) & i)
        Next
        ' 500 rows of about 43 characters each are enough for dt2byteData to split the table into
        ' more than one chunk.
        Dim chunks() As mdlCommon.ByteData = New clsSendRecvDT().dt2byteData(dt, False)
        Assert.True(chunks.Length > 1)
        Dim recv As New clsSendRecvDT
        ' The chunks are fed in reverse order, so the receiver must place each one by its own
        ' position rather than by arrival order. SendComp must stay False until the last missing
        ' chunk is in.
        For i As Integer = chunks.Length - 1 To 0 Step -1
            Assert.False(recv.SendComp)
            recv.Add(chunks(i))
        Next
        Assert.True(recv.SendComp)
        Dim dtBack As DataTable = recv.GetDT(False)
        Assert.Equal(500, dtBack.Rows.Count)
        Assert.Equal(New String("x"c, 40) & "500", dtBack.Rows(499)("Msg"))
    End Sub
End Class
