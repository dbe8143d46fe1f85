''' <summary>
''' The start: the objects the windows and the server replies use (CreateGlobals), then the main
''' MDI window. The working folder is set to the program's folder because config.cfg is opened by
''' a relative path.
''' </summary>
Public Module Program

    <STAThread()> Public Sub Main()
        IO.Directory.SetCurrentDirectory(Application.StartupPath)
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        CreateGlobals()

        g_objMDINeutrino = New MDINeutrino
        Application.Run(g_objMDINeutrino)
    End Sub

    ''' <summary>
    ''' What the main window, the login and the first server replies use: the session and
    ''' preferences, the masters (read from the local files), the request queue kept while the
    ''' masters download and the shared lists. The per-user books are made once the user ID is
    ''' known (RequestOrdTrdBook).
    ''' </summary>
    Public Sub CreateGlobals()
        gblVar = New GlobalVars
        gblPref = GlobalPrefs.GetDefault()
        g_objConfs = New clsConfs
        g_alcfdTrades = New ArrayList
        g_objScripMaster = New clsScripMaster
        g_objScripMaster.ReadFromFile()
        g_objSpreadMaster = New clsSpreadMaster
        g_objRngAlgos = New clsRunningAlgos
        g_objMDWnds = New clsMDWnds
        g_slIndices = New SortedList
        g_htReqAfterScripMastDwnld = New Hashtable
        g_alTickDataReqs = New ArrayList
        g_alEoDDataReqs = New ArrayList
        g_oOrdLog = g_OrdLog
        g_oTest = New ClassLibrary.clsWriteLog(Application.StartupPath & "\logs\" & Now.ToString("yyMMdd") & "\Test.txt")
    End Sub

End Module
