''' <summary>
''' The start: the session and preference objects and the books the windows and the server replies
''' use, then the main MDI window. The working folder is set to the program's folder because
''' config.cfg and the logs are opened by relative paths.
''' </summary>
Public Module Program

    <STAThread()> Public Sub Main()
        IO.Directory.SetCurrentDirectory(Application.StartupPath)
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        gblVar = New GlobalVars
        gblPref = GlobalPrefs.GetDefault()
        g_objConfs = New clsConfs
        g_alcfdTrades = New ArrayList

        g_objMDINeutrino = New MDINeutrino
        Application.Run(g_objMDINeutrino)
    End Sub

End Module
