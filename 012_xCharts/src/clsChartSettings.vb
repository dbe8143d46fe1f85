' Keeps one chart's settings in fields behind plain properties and moves them to and from the
' stSettings structure. GetValues loads the fields from a structure and falls back to factory
' colors and display flags when it has no colors. SetValues packs the fields into a new structure
' inside a one-item ArrayList. The file routines save and read these ArrayLists through clsFileIO.
' Struct2Array and Array2Struct turn a marshalable structure into raw bytes and back, using
' unmanaged memory.
Option Strict On

Imports TechStudies.mdlStruct
Imports ClassLibrary.mdlCommon
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.IO
Imports DrawingObjects

Public Class clsChartSettings

    ''' <summary>
    ''' Marked Serializable so the whole structure, with its Hashtables and draw-object collection,
    ''' can pass through .NET serialization; anything stored in them has to be serializable as well.
    ''' </summary>
    <Serializable()> _
    Structure stSettings
        Public ChartType As TechStudies.mdlStruct.eChartType
        Public Period As Integer
        Public Posn As TechStudies.mdlStruct.stPosn
        Public Display As TechStudies.mdlStruct.stDisplay
        Public Color As TechStudies.mdlStruct.stColor
        Public DispJapCandleSticks As Boolean

        Public htLP As Hashtable
        Public htParams As Hashtable
        Public htInd As Hashtable

        Public DrawObjs As clsDrawObjColl

    End Structure

    ''' <summary>
    ''' Paths are built from the running executable's folder; this is the default file used by
    ''' GetDefValFromFile, SaveDefValToFile and the bDef fallback of GetValFromFile.
    ''' </summary>
    Private sSettingsFile As String = Application.StartupPath + "\ChartSettings.dat"
    Private sFile1 As String = Application.StartupPath + "\ChartSettings1.dat"
    Private sFile2 As String = Application.StartupPath + "\ChartSettings2.dat"

    Private m_ChartType As eChartType
    Private m_Period As Integer
    Private m_Posn As stPosn
    Private m_Display As stDisplay
    Private m_alMA As ArrayList
    Private m_ChartColor As stColor
    Private m_DispJapCandleSticks As Boolean

    ''' <summary>
    ''' The Hashtables start empty rather than Nothing, but GetValues and the setters replace them
    ''' with whatever instance they are given, which may be Nothing.
    ''' </summary>
    Private m_LineProp As Hashtable = New Hashtable
    Private m_Params As Hashtable = New Hashtable
    Private m_Ind As Hashtable = New Hashtable

    Private m_DrawObjects As clsDrawObjColl

    Public Property ChartType() As TechStudies.mdlStruct.eChartType
        Get
            Return m_ChartType
        End Get
        Set(ByVal value As TechStudies.mdlStruct.eChartType)
            m_ChartType = value
        End Set
    End Property

    Public Property Period() As Integer
        Get
            Return m_Period
        End Get
        Set(ByVal value As Integer)
            m_Period = value
        End Set
    End Property

    Public Property Posn() As TechStudies.mdlStruct.stPosn
        Get
            Return m_Posn
        End Get
        Set(ByVal Value As TechStudies.mdlStruct.stPosn)
            m_Posn = Value
        End Set
    End Property

    Public Property Display() As TechStudies.mdlStruct.stDisplay
        Get
            Return m_Display
        End Get
        Set(ByVal Value As TechStudies.mdlStruct.stDisplay)
            m_Display = Value
        End Set
    End Property

    ''' <summary>
    ''' MA is not carried by GetValues or SetValues, so it lives only in this instance.
    ''' </summary>
    Public Property MA() As ArrayList
        Get
            Return m_alMA
        End Get
        Set(ByVal Value As ArrayList)
            m_alMA = Value
        End Set
    End Property

    Public Property ChartColor() As stColor
        Get
            Return m_ChartColor
        End Get
        Set(ByVal Value As stColor)
            m_ChartColor = Value
        End Set
    End Property

    Public Property DispJapCandleSticks() As Boolean
        Get
            Return m_DispJapCandleSticks
        End Get
        Set(ByVal value As Boolean)
            m_DispJapCandleSticks = value
        End Set
    End Property
    Public Property LineProp() As Hashtable
        Get
            Return m_LineProp
        End Get
        Set(ByVal value As Hashtable)
            m_LineProp = value
        End Set
    End Property

    Public Property Params() As Hashtable
        Get
            Return m_Params
        End Get
        Set(ByVal value As Hashtable)
            m_Params = value
        End Set
    End Property

    Public Property Ind() As Hashtable
        Get
            Return m_Ind
        End Get
        Set(ByVal value As Hashtable)
            m_Ind = value
        End Set
    End Property

    Public Property DrawObjects() As clsDrawObjColl
        Get
            Return m_DrawObjects
        End Get
        Set(ByVal value As clsDrawObjColl)
            m_DrawObjects = value
        End Set
    End Property

    ''' <summary>
    ''' Errors are logged and swallowed, so the caller gets the list as it stands instead of an
    ''' exception and should check its count.
    ''' </summary>
    Public Function GetDefValFromFile() As ArrayList
        Dim al As ArrayList = New ArrayList()
        Try
            Dim FileIO As New ClassLibrary.clsFileIO
            FileIO.ReadFile2ArrList(sSettingsFile, al)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return al
    End Function

    ''' <summary>
    ''' Reads sFile when it exists; only if it is missing and bDef is True is the default file read
    ''' instead. Example: a missing ChartSettings1.dat with bDef False gives a list with count 0.
    ''' </summary>
    Public Function GetValFromFile(ByVal sFile As String, Optional ByVal bDef As Boolean = False) As ArrayList
        Dim al As ArrayList = New ArrayList()
        Try
            If File.Exists(sFile) Then
                Dim FileIO As New ClassLibrary.clsFileIO
                FileIO.ReadFile2ArrList(sFile, al)
            ElseIf bDef Then
                al = GetDefValFromFile()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return al
    End Function

    Public Sub SaveDefValToFile(ByVal al As ArrayList)
        Try
            Dim FileIO As New ClassLibrary.clsFileIO
            FileIO.SaveArrList2File(al, sSettingsFile)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub SaveValToFile(ByVal al As ArrayList, ByVal sFile As String)
        Try
            Dim FileIO As New ClassLibrary.clsFileIO
            FileIO.SaveArrList2File(al, sFile)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Assignment copies references, so the Hashtables and DrawObjs become the same instances the
    ''' structure holds, and later edits through LineProp, Params, Ind or DrawObjects show in both.
    ''' </summary>
    Public Sub GetValues(ByVal tmpSettings As stSettings)
        m_ChartType = tmpSettings.ChartType
        m_Period = tmpSettings.Period
        m_Posn = tmpSettings.Posn
        m_Display = tmpSettings.Display
        ' = Nothing compares TickUp with its type's default value, which marks a structure whose
        ' colors were never set. In that case factory colors are used and four display flags are
        ' forced, which overrides the Display just copied.
        If tmpSettings.Color.TickUp = Nothing Then
            m_ChartColor = RestoreFactorySettings()
            m_Display.GridLines = True
            m_Display.Volume = True
            m_Display.VolInChart = False
            m_Display.RightAxis = True
        Else
            m_ChartColor = tmpSettings.Color
        End If
        m_LineProp = tmpSettings.htLP
        m_Params = tmpSettings.htParams
        m_Ind = tmpSettings.htInd
        m_DrawObjects = tmpSettings.DrawObjs
    End Sub

    Public Sub RestoreAllFactorySettings()
        ' Only chart type, period, colors and four display flags are reset; Posn, the Hashtables
        ' and DrawObjects keep their current values.
        m_ChartType = eChartType.Line
        m_Period = 2
        m_ChartColor = RestoreFactorySettings()
        m_Display.GridLines = True
        m_Display.Volume = True
        m_Display.VolInChart = False
        m_Display.RightAxis = True
    End Sub

    ''' <summary>
    ''' Returns a one-element ArrayList, which is the form the Save routines take. On error it logs
    ''' and returns Nothing, which callers must handle before saving.
    ''' </summary>
    Public Function SetValues() As ArrayList
        Try
            Dim ChartSettings As New stSettings
            ChartSettings.ChartType = m_ChartType
            ChartSettings.Period = m_Period
            ChartSettings.Posn = m_Posn
            ChartSettings.Display = m_Display
            ChartSettings.Color = m_ChartColor
            ChartSettings.htLP = m_LineProp
            ChartSettings.htParams = m_Params
            ChartSettings.htInd = m_Ind
            ChartSettings.DrawObjs = m_DrawObjects

            Dim alSettings As New ArrayList
            alSettings.Add(ChartSettings)
            Return alSettings
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function


    Public Function Struct2Array(ByVal MyType As Object) As Byte()
        Try
            ' MyType must be a structure the marshaler can lay out; otherwise SizeOf or
            ' StructureToPtr throws, and Nothing is returned after logging.
            Dim RawSize As Integer = Marshal.SizeOf(MyType)
            Dim RawDatas As IntPtr = Marshal.AllocHGlobal(RawSize)
            ' False tells the marshaler not to free old contents, since the block was just
            ' allocated and holds nothing yet.
            Marshal.StructureToPtr(MyType, RawDatas, False)
            Dim RawDatasBytes((RawSize - 1)) As Byte
            Marshal.Copy(RawDatas, RawDatasBytes, 0, RawSize)
            Marshal.FreeHGlobal(RawDatas)
            Return RawDatasBytes
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function

    Public Function Array2Struct(ByVal Buff As Byte(), ByVal MyType As Type) As Object
        Try
            ' Pinned so the garbage collector cannot move the array while PtrToStructure reads
            ' from its address; Buff needs at least Marshal.SizeOf(MyType) bytes.
            Dim handle As GCHandle = GCHandle.Alloc(Buff, GCHandleType.Pinned)
            Dim d As Object = Marshal.PtrToStructure(handle.AddrOfPinnedObject(), MyType)
            ' The pin is released right after the read, because PtrToStructure has already built a
            ' separate object from the bytes.
            handle.Free()
            Return d
        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function

End Class
