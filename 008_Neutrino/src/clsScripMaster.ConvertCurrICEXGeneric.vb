' Turns downloaded master records, held per segment in m_alMasters as a list of record arrays,
' into scrip master rows. The current routines build one string-keyed dictionary per record with a
' non-zero ScripCode and queue it with PrepareBulkInsert. They then write the whole batch into the
' ScripMaster table of ScripMaster.db, release the segment's downloaded arrays and rebuild its
' hash tables. The older _old/_Old routines instead upsert into the in-memory DataTable
' m_dt(segment), either after a full wipe or by matching ScripCode. Futures and currency detail
' records get their lot, symbol and expiry from summary hashtables keyed by ContractID. Every
' routine catches exceptions into ErrorLog, so a failure part-way skips every step after it.
Imports System.Collections.Generic
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon
Partial Public Class clsScripMaster
#Region "Events"
#End Region


#Region "Fields"

#End Region

    ''' <summary>
    ''' Writes one ScripMaster row per currency detail record with a non-zero ScripCode. Detail
    ''' fields come from the record, while lot, symbol and expiry come from its m_htCurrSumm
    ''' summary, matched by ContractID. Zero-code entries are skipped and the array is still read to
    ''' its end, unlike the ICEX and Generic routines, which stop at the first zero. LastRate is
    ''' always written as "0".
    ''' </summary>
    Public Sub ConvertAL2DTCurr(ByVal bFull As Boolean)
        Dim dFNOSumm As GalneVex.Custom.FNOMasterSummArray
        Try

            ' Rows are only queued until BulkInsert below. An exception inside the loop jumps
            ' straight to ErrorLog, so none of this pass's rows are stored and the masters are
            ' neither cleared nor rebuilt.
            Dim mktData As New clsSQLiteDB("ScripMaster.db", "")

            Dim iIndex As Integer
            Dim aArr() As GalneVex.Custom.FNOMasterDetArray
            Dim i As Integer
            ' Reads the list at index 3 of m_alMasters. Each item is an array of FNOMasterDetArray
            ' detail records.
            For iIndex = 0 To m_alMasters(3).Count - 1
                aArr = m_alMasters(3).Item(iIndex)
                For i = 0 To aArr.GetUpperBound(0)
                    If aArr(i).ScripCode <> 0 Then
                        ' Reset for every record so that a contract without a summary does not
                        ' carry the previous contract's lot, symbol or expiry.
                        dFNOSumm = Nothing
                        ' The hashtable returns Nothing for an absent ContractID, and in that case
                        ' dFNOSumm stays at its reset value.
                        If Not m_htCurrSumm(aArr(i).ContractID) Is Nothing Then
                            dFNOSumm = m_htCurrSumm(aArr(i).ContractID)
                        End If


                        Dim htNewRecord As New Generic.Dictionary(Of String, Object)
                        ' Segment is stored as the enum's integer rendered as text. Most values go
                        ' in as strings; CPType and UnderlyingType are passed as they are.
                        htNewRecord.Add("Segment", Conv2Int(GalneVex.Custom.ExchSegment.NSECurr).ToString)
                        htNewRecord.Add("Exch", GalneVex.Custom.GetExch(Custom.ExchSegment.NSECurr))
                        htNewRecord.Add("ExchType", GalneVex.Custom.GetExchType(Custom.ExchSegment.NSECurr))
                        ' mktLot and Expiry are read from the summary even when none was found, so
                        ' they then come from the reset dFNOSumm.
                        htNewRecord.Add("mktLot", dFNOSumm.MktLot.ToString)
                        htNewRecord.Add("ScripCode", aArr(i).ScripCode.ToString)
                        ' A missing summary leaves Symbol's bytes empty, and its getter throws on those.
                        htNewRecord.Add("name", If(m_htCurrSumm(aArr(i).ContractID) Is Nothing, "", dFNOSumm.Symbol.Trim))
                        htNewRecord.Add("Expiry", dFNOSumm.Expiry.ToString)
                        htNewRecord.Add("LastRate", "0")
                        htNewRecord.Add("PreviousClose", aArr(i).PreviousClose.ToString)
                        htNewRecord.Add("CPType", aArr(i).CPType)
                        htNewRecord.Add("UnderlyingType", aArr(i).UnderlyingType)
                        htNewRecord.Add("StrikePrice", aArr(i).StrikeRate.ToString)
                        ' TickSize is a segment-dependent member of the detail record, so the
                        ' segment is passed in.
                        htNewRecord.Add("TickSize", aArr(i).TickSize(GalneVex.Custom.ExchSegment.NSECurr).ToString)
                        htNewRecord.Add("RecordUpdatedOn", aArr(i).RecordUpdatedOn.ToString)
                        htNewRecord.Add("multiplier", aArr(i).Multiplier.ToString)
                        mktData.PrepareBulkInsert(htNewRecord)
                    End If
                Next
            Next

            ' A single insert writes every row queued in both loops. If nothing was queued, the
            ' call gets an empty batch.
            mktData.BulkInsert("ScripMaster")

            ' These run only after the insert returns. The downloaded arrays for the segment are
            ' dropped first, then the segment's lookup tables are rebuilt.
            ClearMasterAL(Custom.ExchSegment.NSECurr)
            CreateHashTables(Custom.ExchSegment.NSECurr)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Stores commodity-style records for the given segment. Each record carries all of its own
    ''' fields, so no summary lookup is needed. Within each array, reading stops at the first zero
    ''' ScripCode. For example, an array with codes 11, 12, 0, 13 stores only 11 and 12, and the
    ''' next array is still read.
    ''' </summary>
    Public Sub ConvertAL2DTICEX(ByVal Seg As GalneVex.Custom.ExchSegment, ByVal bFull As Boolean)
        Try
            Dim mktData As New clsSQLiteDB("ScripMaster.db", "")

            Dim iIndex As Integer
            Dim aArr() As GalneVex.Custom.CommMasterDnldArray
            Dim i As Integer
            For iIndex = 0 To m_alMasters(Seg).Count - 1
                aArr = m_alMasters(Seg).Item(iIndex)
                For i = 0 To aArr.GetUpperBound(0)
                    If aArr(i).ScripCode <> 0 Then
                        Dim htNewRecord As New Generic.Dictionary(Of String, Object)
                        htNewRecord.Add("Segment", Conv2Int(Seg).ToString)
                        htNewRecord.Add("Exch", GalneVex.Custom.GetExch(Seg))
                        htNewRecord.Add("ExchType", GalneVex.Custom.GetExchType(Seg))
                        htNewRecord.Add("ScripCode", aArr(i).ScripCode.ToString)
                        htNewRecord.Add("name", aArr(i).Symbol.Trim)
                        htNewRecord.Add("Expiry", aArr(i).Expiry.ToString)
                        htNewRecord.Add("mktLot", aArr(i).MktLot.ToString)
                        htNewRecord.Add("TickSize", aArr(i).TickSize.ToString)
                        htNewRecord.Add("PreviousClose", aArr(i).PreviousClose.ToString)
                        ' LastRate is taken from the record here, whereas the currency routine
                        ' writes "0".
                        htNewRecord.Add("LastRate", aArr(i).LastRate.ToString)
                        htNewRecord.Add("RecordUpdatedOn", aArr(i).RecordUpdatedOn.ToString)
                        mktData.PrepareBulkInsert(htNewRecord)
                    Else
                        ' Exit For leaves only the inner loop over this array. The outer loop
                        ' moves on to the next downloaded array.
                        Exit For
                    End If
                Next
            Next

            mktData.BulkInsert("ScripMaster")

            ClearMasterAL(Seg)
            CreateHashTables(Seg)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same traversal and stop-at-first-zero rule as ConvertAL2DTICEX but writes a
    ''' wider column set. Note the parameter order: bFull comes first here, while the ICEX routine
    ''' takes Seg first.
    ''' </summary>
    Public Sub ConvertAL2DTGeneric(ByVal bFull As Boolean, ByVal Seg As Custom.ExchSegment)
        Try

            Dim mktData As New clsSQLiteDB("ScripMaster.db", "")

            Dim iIndex As Integer
            Dim aArr() As GalneVex.Custom.CommMasterDnldArray
            Dim i As Integer
            For iIndex = 0 To m_alMasters(Seg).Count - 1
                aArr = m_alMasters(Seg).Item(iIndex)
                For i = 0 To aArr.GetUpperBound(0)
                    If aArr(i).ScripCode <> 0 Then
                        Dim htNewRecord As New Generic.Dictionary(Of String, Object)
                        htNewRecord.Add("Segment", Conv2Int(Seg).ToString)
                        htNewRecord.Add("Exch", GalneVex.Custom.GetExch(Seg))
                        htNewRecord.Add("ExchType", GalneVex.Custom.GetExchType(Seg))
                        htNewRecord.Add("ScripCode", aArr(i).ScripCode.ToString)
                        ' CmdtyGrp, Inst_name, Quotation_Unit, Price_Quotation, CPType and DelvLoc
                        ' are stored as the record holds them. Numeric and date fields are
                        ' converted with ToString.
                        htNewRecord.Add("CmdtyGrp", aArr(i).CommodityGRP)
                        htNewRecord.Add("name", aArr(i).Symbol.Trim)
                        htNewRecord.Add("Expiry", aArr(i).Expiry.ToString)
                        htNewRecord.Add("StrikePrice", aArr(i).StrikeRate.ToString)
                        htNewRecord.Add("mktLot", aArr(i).MktLot.ToString)
                        htNewRecord.Add("TickSize", aArr(i).TickSize.ToString)
                        htNewRecord.Add("CPType", aArr(i).CPType)
                        htNewRecord.Add("PreviousClose", aArr(i).PreviousClose.ToString)
                        htNewRecord.Add("LastRate", aArr(i).LastRate.ToString)
                        htNewRecord.Add("Multiplier", aArr(i).Multiplier.ToString)
                        htNewRecord.Add("PriceMultiplier", aArr(i).PriceMultiplier.ToString)
                        htNewRecord.Add("Inst_name", aArr(i).inst_name)
                        htNewRecord.Add("Quotation_Unit", aArr(i).Quotation_Unit)
                        htNewRecord.Add("Price_Quotation", aArr(i).Price_Quotation)
                        htNewRecord.Add("RecordUpdatedOn", aArr(i).RecordUpdatedOn.ToString)
                        ' Allwd2Trd and DelvMech go through Conv2Int before ToString, so they are
                        ' stored as integer text rather than as the flag or enum name.
                        htNewRecord.Add("Allwd2Trd", Conv2Int(aArr(i).Allwd2Trd).ToString)
                        htNewRecord.Add("DelvLoc", aArr(i).DelvLoc)
                        ' Tender start and end come from the underscore-prefixed members of the
                        ' record.
                        htNewRecord.Add("TenderStDt", aArr(i)._TndrStDt.ToString)
                        htNewRecord.Add("TenderEnDt", aArr(i)._TndrEnDt.ToString)
                        htNewRecord.Add("DelvMech", Conv2Int(aArr(i).DelvMech).ToString)
                        mktData.PrepareBulkInsert(htNewRecord)
                    Else
                        Exit For
                    End If
                Next
            Next

            mktData.BulkInsert("ScripMaster")

            ClearMasterAL(Seg)
            CreateHashTables(Seg)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub



    ''' <summary>
    ''' Upserts cash-segment records into the in-memory table m_dt(Segment) instead of the database.
    ''' In a full run the segment's rows are removed and every record becomes a new row. Otherwise
    ''' each record is looked up by ScripCode, and a matching row is updated in place while a
    ''' missing one is added.
    ''' </summary>
    Public Sub ConvertAL2DTCash_Old(ByVal Segment As GalneVex.Custom.ExchSegment, ByVal bFull As Boolean)
        Dim bExists As Boolean
        Dim iNew, i As Integer
        Dim arr() As GalneVex.Custom.MasterDnldScripDetails
        Dim k As Integer
        Dim dr As DataRow
        Dim drt() As DataRow
        Try
            ' A full run wipes the segment's existing rows before any record is read.
            If bFull Then RemoveRowsInDT(Segment)
            If Not bFull Then
                ' An empty table is treated as a full load, so the per-record Select lookups are
                ' skipped because nothing could match.
                bFull = m_dt(Segment).Rows.Count = 0
            End If
            ' Both scrip-name arrays are reset to empty on every run, whether full or incremental.
            m_aNSEScrips = New String() {}
            m_aBSEScrips = New String() {}
            iNew = 0
            For i = 0 To m_alMasters(Segment).Count - 1
                arr = m_alMasters(Segment).Item(i)
                For k = 0 To arr.GetUpperBound(0)
                    If arr(k).ScripCode <> 0 Then
                        If Not bFull Then
                            ' The filter is built from the numeric ScripCode. If several rows
                            ' match, only the first one is updated.
                            drt = m_dt(Segment).Select("scripcode=" & arr(k).ScripCode)
                            If drt.Length = 0 Then
                                dr = m_dt(Segment).NewRow
                            Else
                                dr = drt(0)
                                ' bExists lives outside the loops. It is set here and cleared
                                ' after the row is filled, so the next record starts with it
                                ' False. It prevents Rows.Add on a row that already belongs to the
                                ' table, which DataTable rejects with an exception.
                                bExists = True
                            End If
                        Else
                            dr = m_dt(Segment).NewRow
                            iNew += 1
                        End If
                        dr("Exch") = GalneVex.Custom.GetExch(Segment)
                        dr("ExchType") = GalneVex.Custom.GetExchType(Segment)
                        dr("mktLot") = arr(k).MktLot
                        dr("LastRate") = 0
                        dr("PreviousClose") = arr(k).PreviousClose
                        dr("ScripCode") = arr(k).ScripCode
                        dr("Series") = arr(k).Series
                        dr("name") = arr(k).Symbol.Trim
                        dr("TradeForTrade") = arr(k).TradeForTrade
                        dr("TickSize") = arr(k).TickSize
                        dr("FaceValue") = arr(k).FaceValue
                        dr("ISIN") = arr(k).ISIN
                        dr("RecordDate") = arr(k)._RecordDate
                        dr("ExDate") = arr(k)._ExDate
                        dr("BCStartDt") = arr(k)._BCStartDt
                        dr("BCEndDt") = arr(k)._BCEndDt
                        dr("NDStartDt") = arr(k)._NDStartDt
                        dr("NDEndDt") = arr(k)._NDEndDt
                        dr("Purpose") = arr(k).Purpose
                        dr("Category") = arr(k).Category
                        ' The Boolean is stored as "Y" or "N".
                        If arr(k).AllowedInPreopen Then
                            dr("AllowedInPreopen") = "Y"
                        Else
                            dr("AllowedInPreopen") = "N"
                        End If
                        dr("RecordUpdatedOn") = arr(k).RecordUpdatedOn
                        dr("Group") = arr(k).Group
                        dr("HairCut") = arr(k).HairCut
                        dr("CoName") = arr(k).CoName
                        dr("IssuedCap") = arr(k).IssuedCap
                        dr("QtyFreeze") = arr(k).QtyFreeze
                        If bExists Then
                            bExists = False
                        Else
                            m_dt(Segment).Rows.Add(dr)
                        End If
                    End If
                Next
            Next
            ' Marks every added and modified row as unchanged. This routine leaves the hash tables
            ' alone and calls only ClearMasterAL.
            m_dt(Segment).AcceptChanges()
            ClearMasterAL(Segment)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether any row in dt expires before the start of tomorrow, meaning it expires today
    ''' or has already expired. Tomorrow's midnight is converted to seconds since 1980 and compared
    ''' with the numeric Expiry column. For example, a contract expiring this afternoon has a
    ''' smaller count than tomorrow's midnight, so it matches.
    ''' </summary>
    Private Function Chk4NewExpiry(ByVal dt As DataTable) As Boolean
        Try
            Dim dr() As DataRow
            Dim lSer As Integer = SecondsFrom1980(GetDate.Date.AddDays(1))
            dr = dt.Select("Expiry<" & lSer)
            Return dr.Length > 0
        Catch ex As Exception
            ' After an error the function ends without a Return, so it yields False.
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Upserts NSE futures and options detail rows into m_dt, joining each one to m_htFNOSumm by
    ''' ContractID for lot, symbol, expiry and MWPLHit. Before loading, it clears the collected
    ''' expiries and the segment's underlying entries, and afterwards it rebuilds the hash tables
    ''' with CreateHashTables_old.
    ''' </summary>
    Public Sub ConvertAL2DTFNO_old(ByVal bFull As Boolean)
        Dim bExists As Boolean
        Try
            ' An incremental call that arrives with more than one downloaded array takes this
            ' branch.
            If Not bFull AndAlso m_alMasters(GalneVex.Custom.ExchSegment.NSEFO).Count > 1 Then
                ' bFull is forced to False here, so the check below always raises
                ' ReqMasterFullDwnld and returns without touching the table. Only incremental
                ' calls with at most one array carry on.
                bFull = 0

                If Not bFull Then
                    RaiseEvent ReqMasterFullDwnld(GalneVex.Custom.ExchSegment.NSEFO)
                    Exit Sub
                End If
            End If

            If bFull Then
                RemoveRowsInDT(GalneVex.Custom.ExchSegment.NSEFO)
            End If
            ' ReDim to -1 leaves a zero-length array. The expiry list and the segment's entries in
            ' both underlying hashtables are discarded before reloading.
            ReDim m_aAllExpiries(-1)
            If m_htUnderlyings.Contains(GalneVex.Custom.ExchSegment.NSEFO) Then
                m_htUnderlyings.Remove(GalneVex.Custom.ExchSegment.NSEFO)
            End If
            If m_htUnderlyingsDX.Contains(GalneVex.Custom.ExchSegment.NSEFO) Then
                m_htUnderlyingsDX.Remove(GalneVex.Custom.ExchSegment.NSEFO)
            End If

            Dim dFNOSumm As GalneVex.Custom.FNOMasterSummArray
            Dim iIndex As Integer
            Dim aArr() As GalneVex.Custom.FNOMasterDetArray
            Dim i As Integer
            For iIndex = 0 To m_alMasters(GalneVex.Custom.ExchSegment.NSEFO).Count - 1
                aArr = m_alMasters(GalneVex.Custom.ExchSegment.NSEFO).Item(iIndex)
                For i = 0 To aArr.GetUpperBound(0)
                    Dim dr As DataRow
                    If aArr(i).ScripCode <> 0 Then
                        If Not bFull Then
                            Dim drt() As DataRow
                            drt = m_dt(GalneVex.Custom.ExchSegment.NSEFO).Select("scripcode=" & aArr(i).ScripCode)
                            If drt.Length = 0 Then
                                dr = m_dt(GalneVex.Custom.ExchSegment.NSEFO).NewRow
                            Else
                                dr = drt(0)
                                bExists = True
                            End If
                        Else
                            dr = m_dt(GalneVex.Custom.ExchSegment.NSEFO).NewRow
                        End If
                        ' Reset for every record so that a contract missing from m_htFNOSumm does
                        ' not reuse the previous summary.
                        dFNOSumm = Nothing
                        If Not m_htFNOSumm(aArr(i).ContractID) Is Nothing Then
                            dFNOSumm = m_htFNOSumm(aArr(i).ContractID)
                        End If
                        dr("Exch") = GalneVex.Custom.GetExch(GalneVex.Custom.ExchSegment.NSEFO)
                        dr("ExchType") = GalneVex.Custom.GetExchType(GalneVex.Custom.ExchSegment.NSEFO)
                        dr("mktLot") = dFNOSumm.MktLot
                        dr("ScripCode") = aArr(i).ScripCode
                        ' Appending an empty string turns a Nothing Symbol into "" before Trim.
                        dr("name") = (dFNOSumm.Symbol & "").Trim
                        dr("Expiry") = dFNOSumm.Expiry

                        dr("LastRate") = 0
                        dr("PreviousClose") = aArr(i).PreviousClose
                        dr("CPType") = aArr(i).CPType
                        dr("UnderlyingType") = aArr(i).UnderlyingType
                        dr("StrikePrice") = aArr(i).StrikeRate
                        dr("TickSize") = aArr(i).TickSize(GalneVex.Custom.ExchSegment.NSEFO)
                        ' MWPLHit is written only by this NSE futures routine. The BSE and
                        ' currency versions do not set it.
                        dr("MWPLHit") = dFNOSumm.MWPLHit
                        dr("RecordUpdatedOn") = aArr(i).RecordUpdatedOn

                        ' The same shared bExists flag as in the cash routine decides between
                        ' updating an existing row and adding a new one.
                        If bExists Then
                            bExists = False
                        Else
                            m_dt(GalneVex.Custom.ExchSegment.NSEFO).Rows.Add(dr)
                        End If
                    End If
                Next
            Next
            m_dt(GalneVex.Custom.ExchSegment.NSEFO).AcceptChanges()

            ClearMasterAL(GalneVex.Custom.ExchSegment.NSEFO)
            ' The downloaded arrays are cleared first, and then the segment's tables are rebuilt
            ' from the updated data.
            CreateHashTables_old(GalneVex.Custom.ExchSegment.NSEFO)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Mirrors ConvertAL2DTFNO_old for BSE futures and options, using m_htBSEFOSumm as the summary
    ''' source. It omits MWPLHit and the final CreateHashTables_old call.
    ''' </summary>
    Public Sub ConvertAL2DTBSEFNO_old(ByVal bFull As Boolean)
        Dim bExists As Boolean
        Try
            If Not bFull AndAlso m_alMasters(GalneVex.Custom.ExchSegment.BSEFO).Count > 1 Then
                ' As in the NSE routine, forcing bFull to False makes the next check always
                ' request a full download and exit.
                bFull = 0

                If Not bFull Then
                    RaiseEvent ReqMasterFullDwnld(GalneVex.Custom.ExchSegment.BSEFO)
                    Exit Sub
                End If
            End If

            If bFull Then
                RemoveRowsInDT(GalneVex.Custom.ExchSegment.BSEFO)
            End If
            ReDim m_aAllExpiries(-1)
            If m_htUnderlyings.Contains(GalneVex.Custom.ExchSegment.BSEFO) Then
                m_htUnderlyings.Remove(GalneVex.Custom.ExchSegment.BSEFO)
            End If
            If m_htUnderlyingsDX.Contains(GalneVex.Custom.ExchSegment.BSEFO) Then
                m_htUnderlyingsDX.Remove(GalneVex.Custom.ExchSegment.BSEFO)
            End If

            Dim dFNOSumm As GalneVex.Custom.FNOMasterSummArray
            Dim iIndex As Integer
            Dim aArr() As GalneVex.Custom.FNOMasterDetArray
            Dim i As Integer
            For iIndex = 0 To m_alMasters(GalneVex.Custom.ExchSegment.BSEFO).Count - 1
                aArr = m_alMasters(GalneVex.Custom.ExchSegment.BSEFO).Item(iIndex)
                For i = 0 To aArr.GetUpperBound(0)
                    Dim dr As DataRow
                    If aArr(i).ScripCode <> 0 Then
                        If Not bFull Then
                            Dim drt() As DataRow
                            drt = m_dt(GalneVex.Custom.ExchSegment.BSEFO).Select("scripcode=" & aArr(i).ScripCode)
                            If drt.Length = 0 Then
                                dr = m_dt(GalneVex.Custom.ExchSegment.BSEFO).NewRow
                            Else
                                dr = drt(0)
                                bExists = True
                            End If
                        Else
                            dr = m_dt(GalneVex.Custom.ExchSegment.BSEFO).NewRow
                        End If
                        dFNOSumm = Nothing
                        If Not m_htBSEFOSumm(aArr(i).ContractID) Is Nothing Then
                            dFNOSumm = m_htBSEFOSumm(aArr(i).ContractID)
                        End If
                        dr("Exch") = GalneVex.Custom.GetExch(GalneVex.Custom.ExchSegment.BSEFO)
                        dr("ExchType") = GalneVex.Custom.GetExchType(GalneVex.Custom.ExchSegment.BSEFO)
                        dr("mktLot") = dFNOSumm.MktLot
                        dr("ScripCode") = aArr(i).ScripCode
                        ' Unlike the NSE version, Symbol is trimmed directly, without appending ""
                        ' first.
                        dr("name") = dFNOSumm.Symbol.Trim
                        dr("Expiry") = dFNOSumm.Expiry
                        dr("LastRate") = 0
                        dr("PreviousClose") = aArr(i).PreviousClose
                        dr("CPType") = aArr(i).CPType
                        dr("UnderlyingType") = aArr(i).UnderlyingType
                        dr("StrikePrice") = aArr(i).StrikeRate
                        dr("TickSize") = aArr(i).TickSize(GalneVex.Custom.ExchSegment.BSEFO)
                        dr("RecordUpdatedOn") = aArr(i).RecordUpdatedOn

                        If bExists Then
                            bExists = False
                        Else
                            m_dt(GalneVex.Custom.ExchSegment.BSEFO).Rows.Add(dr)
                        End If
                    End If
                Next
            Next
            m_dt(GalneVex.Custom.ExchSegment.BSEFO).AcceptChanges()
            ClearMasterAL(GalneVex.Custom.ExchSegment.BSEFO)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Upserts currency detail rows into m_dt(NSECurr) and also stores the multiplier. An
    ''' incremental call with more than one downloaded array raises ReqMasterFullDwnld at once and
    ''' returns, with no forced flag in between.
    ''' </summary>
    Public Sub ConvertAL2DTCurr_old(ByVal bFull As Boolean)
        Dim bExists As Boolean
        Try
            If Not bFull AndAlso m_alMasters(GalneVex.Custom.ExchSegment.NSECurr).Count > 1 Then
                RaiseEvent ReqMasterFullDwnld(GalneVex.Custom.ExchSegment.NSECurr)
                Exit Sub
            End If

            If bFull Then
                RemoveRowsInDT(GalneVex.Custom.ExchSegment.NSECurr)
            End If
            ReDim m_aAllExpiries(-1)
            If m_htUnderlyings.Contains(GalneVex.Custom.ExchSegment.NSECurr) Then
                m_htUnderlyings.Remove(GalneVex.Custom.ExchSegment.NSECurr)
            End If
            If m_htUnderlyingsDX.Contains(GalneVex.Custom.ExchSegment.NSECurr) Then
                m_htUnderlyingsDX.Remove(GalneVex.Custom.ExchSegment.NSECurr)
            End If

            Dim dFNOSumm As GalneVex.Custom.FNOMasterSummArray
            Dim iIndex As Integer
            Dim aArr() As GalneVex.Custom.FNOMasterDetArray
            Dim i As Integer
            For iIndex = 0 To m_alMasters(GalneVex.Custom.ExchSegment.NSECurr).Count - 1
                aArr = m_alMasters(GalneVex.Custom.ExchSegment.NSECurr).Item(iIndex)
                For i = 0 To aArr.GetUpperBound(0)
                    Dim dr As DataRow
                    If aArr(i).ScripCode <> 0 Then
                        If Not bFull Then
                            Dim drt() As DataRow
                            drt = m_dt(GalneVex.Custom.ExchSegment.NSECurr).Select("scripcode=" & aArr(i).ScripCode)
                            If drt.Length = 0 Then
                                dr = m_dt(GalneVex.Custom.ExchSegment.NSECurr).NewRow
                            Else
                                dr = drt(0)
                                bExists = True
                            End If
                        Else
                            dr = m_dt(GalneVex.Custom.ExchSegment.NSECurr).NewRow
                        End If
                        ' Reset for every record so that a contract missing from m_htCurrSumm does
                        ' not reuse the previous summary's values.
                        dFNOSumm = Nothing
                        If Not m_htCurrSumm(aArr(i).ContractID) Is Nothing Then
                            dFNOSumm = m_htCurrSumm(aArr(i).ContractID)
                        End If

                        dr("Exch") = GalneVex.Custom.GetExch(GalneVex.Custom.ExchSegment.NSECurr)
                        dr("ExchType") = GalneVex.Custom.GetExchType(GalneVex.Custom.ExchSegment.NSECurr)
                        dr("mktLot") = dFNOSumm.MktLot
                        dr("ScripCode") = aArr(i).ScripCode
                        ' The lookup is repeated so that name becomes "" when no summary exists,
                        ' which avoids reading the reset Symbol.
                        dr("name") = If(m_htCurrSumm(aArr(i).ContractID) Is Nothing, "", dFNOSumm.Symbol.Trim)
                        dr("Expiry") = dFNOSumm.Expiry

                        dr("LastRate") = 0
                        dr("PreviousClose") = aArr(i).PreviousClose
                        dr("CPType") = aArr(i).CPType
                        dr("UnderlyingType") = aArr(i).UnderlyingType
                        dr("StrikePrice") = aArr(i).StrikeRate
                        dr("TickSize") = aArr(i).TickSize(GalneVex.Custom.ExchSegment.NSECurr)
                        dr("RecordUpdatedOn") = aArr(i).RecordUpdatedOn
                        dr("multiplier") = aArr(i).Multiplier

                        If bExists Then
                            bExists = False
                        Else
                            m_dt(GalneVex.Custom.ExchSegment.NSECurr).Rows.Add(dr)
                        End If
                    End If
                Next
            Next

            ' Commits the added and updated rows. Only the downloaded arrays are cleared
            ' afterwards, and this routine does not rebuild the hash tables.
            m_dt(GalneVex.Custom.ExchSegment.NSECurr).AcceptChanges()

            ClearMasterAL(GalneVex.Custom.ExchSegment.NSECurr)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class
