' Backs a market-watch spread window. The constructor derives per-instance names for the saved
' form and grid settings from an optional ID. It also applies a dark palette when the broker
' colour scheme is black, and wires the grid settings object to the grid, its context menu and an
' after-load handler. The properties read token values out of the grid rows below the fixed header
' rows: as whole columns, from the selected row, or as strings that mix token pairs with separator
' IDs. A hashtable keyed by token backs the default MWInfo lookup.
Imports GalneVex
Imports ClassLibrary.mdlCommon
Imports LordeRix
Imports LordeRix.Constants
Imports LordeRix.Enumerations

Imports DevExpress.Data
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid


Imports frmSpreads = Neutrino.frmSpreadMW
Imports clsSpread = GalneVex.Custom.SpreadDet
Imports Microsoft.Office.Interop
Imports GridSettings
Imports FormSettings
Imports ClientServer

Partial Public Class frmSpreadMW
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

#Region "Window Variables"
    Private m_RowSepID As UInt32 = 999999000
    Private m_RowSepID_ODIN As UInt32 = 999999500

    Private WithEvents m_xlApp As Excel.Application = Nothing
    Private m_dtExpiry As Date
    Private m_sUndName As String

    ''' <summary>
    ''' Full path of the default stock list file, placed in the application's startup folder.
    ''' </summary>
    Private m_sDefStkList As String = Application.StartupPath + "\DefSpdStockList.dat"

    Private m_objFS As New clsFormSettings
    Private m_objGS As New clsGridSettings

    Private m_sStockListName As String = String.Empty

    ''' <summary>
    ''' Keyed by integer token and read by the default MWInfo property.
    ''' </summary>
    Private m_htMW As New Hashtable
    Private m_bRestoreTokens As Boolean = True

    Private m_sMWData As String = String.Empty

#End Region

#Region "Constructors"

    Public Sub New(Optional ByVal iID As Integer = 0)

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        StartPosition = FormStartPosition.Manual

        m_iID = iID
        m_objFS.ParentForm = Me
        ' ID 0 keeps the plain form name. Any other ID appends a three-digit zero-padded suffix,
        ' so ID 7 gives Name & "007" and each window instance keeps its own saved settings.
        If iID = 0 Then
            m_objFS.FormName = Name
        Else
            Me.m_objFS.FormName = Name & iID.ToString("000")
        End If

        m_objFS.UserId = gblVar.UserID
        ' Compares ARGB values rather than the Color objects, because Color equality also compares
        ' whether the colour is named, so a black built from ARGB would not equal Color.Black.
        If gBrokerRights.ColorScheme.ToArgb() = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If


        ' set up the GridSettings object
        m_objGS.ParentForm = Me
        m_objGS.UserId = gblVar.UserID
        ' The grid name gets the same suffix as the form name, while DefaultGridName always holds
        ' the unsuffixed tag for every instance.
        If iID = 0 Then m_objGS.GridName = cfgMarketWatch.Tag.ToString Else m_objGS.GridName = cfgMarketWatch.Tag.ToString & iID.ToString("000")
        m_objGS.DefaultGridName = cfgMarketWatch.Tag.ToString

        m_objGS.Grid = cfgMarketWatch
        m_objGS.ContextMenuStrip = mnuMarketWatch
        ' AfterFormLoad runs when the grid settings object raises its AfterFormLoad event.
        AddHandler m_objGS.AfterFormLoad, AddressOf Me.AfterFormLoad

    End Sub

#End Region

#Region "Class Properties"

    Public ReadOnly Property Dirty() As Boolean
        Get
            Return m_bDirty1
        End Get
    End Property

    Public Property StockListName() As String
        Get
            Return m_sStockListName
        End Get
        Set(ByVal Value As String)
            m_sStockListName = Value
        End Set
    End Property

    ''' <summary>
    ''' As the default property, the form can be indexed by token. A missing token yields a new
    ''' empty MktWatch rather than Nothing.
    ''' </summary>
    Default Public ReadOnly Property MWInfo(ByVal iToken As Integer) As Custom.MktWatch
        Get
            Dim AnswerMW As New Custom.MktWatch
            If m_htMW.Contains(iToken) Then
                AnswerMW = m_htMW(iToken)
            End If
            Return AnswerMW
        End Get
    End Property

    Public Property SettingsID() As Integer
        Get
            Return m_iID
        End Get
        Set(ByVal Value As Integer)
            m_iID = Value
        End Set
    End Property

    Public ReadOnly Property NrMonTokens() As UInteger()
        Get
            Dim Answer() As UInt32
            Dim ri As Integer
            With cfgMarketWatch.Rows
                ' Sized to the data rows only. With 1 fixed row and 5 rows in total, the array
                ' holds 4 entries, indexed 0 to 3, and grid row ri maps to entry ri - Fixed.
                ReDim Answer(.Count - .Fixed - 1)
                For ri = .Fixed To .Count - 1
                    Answer(ri - .Fixed) = CUInt(cfgMarketWatch(ri, cNRMONTOKEN))
                Next
            End With
            Return Answer
        End Get
    End Property

    Public ReadOnly Property FrMonTokens() As UInteger()
        Get
            Dim Answer() As UInt32
            Dim ri As Integer
            With cfgMarketWatch.Rows
                ReDim Answer(.Count - .Fixed - 1)
                For ri = .Fixed To .Count - 1
                    Answer(ri - .Fixed) = CUInt(cfgMarketWatch(ri, cFRMONTOKEN))
                Next
            End With
            Return Answer
        End Get
    End Property

    Public ReadOnly Property AllTokens() As String()
        Get
            Try
                Dim Answer() As String
                Dim ri As Integer
                With cfgMarketWatch.Rows
                    ReDim Answer(.Count - .Fixed - 1)
                    For ri = .Fixed To .Count - 1
                        ' A caption of Chr(160), a non-breaking space, marks a separator row. Its
                        ' ID comes from the Separator stored in UserData instead of from the token
                        ' columns.
                        If cfgMarketWatch.Rows(ri).Caption = Chr(160) Then
                            Dim objSep As Separator = CType(cfgMarketWatch.Rows(ri).UserData, Separator)
                            Answer(ri - .Fixed) = objSep.SepID
                        Else
                            ' Data rows are returned as the two token cells joined by a comma.
                            Answer(ri - .Fixed) = CStr(cfgMarketWatch(ri, cNRMONTOKEN)) & "," & CStr(cfgMarketWatch(ri, cFRMONTOKEN))
                        End If
                    Next
                End With
                Return Answer
            Catch ex As Exception
                ' Any failure is logged and an empty array is returned, so callers never receive
                ' Nothing.
                ErrorLog(ex)
                Return New String() {}
            End Try
        End Get
    End Property

    Public ReadOnly Property HotNrMonToken() As UInteger
        Get
            With cfgMarketWatch
                ' Selection.r1 is the top row of the selection. When it lies in the fixed header,
                ' Return Nothing gives 0 for a UInteger.
                If .Selection.r1 >= .Rows.Fixed Then
                    Return CUInt(.Item(.Selection.r1, cNRMONTOKEN))
                Else
                    Return Nothing
                End If
            End With
        End Get
    End Property

    Public ReadOnly Property HotFrMonToken() As UInteger
        Get
            With cfgMarketWatch
                If .Selection.r1 >= .Rows.Fixed Then
                    Return CUInt(.Item(.Selection.r1, cFRMONTOKEN))
                Else
                    Return Nothing
                End If
            End With
        End Get
    End Property

#End Region

End Class
