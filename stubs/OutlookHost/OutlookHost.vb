' Stand-in for Outlook starting the add-in: it creates the application, connects the add-in
' Connect, runs the explorer window and disconnects the add-in when that window closes.
Imports Extensibility

Module OutlookHost

    Sub Main()
        Dim application As New Microsoft.Office.Interop.Outlook.Application
        Dim addIn As New TabletEnhancements.Connect
        Dim custom As System.Array = New Object() {}
        addIn.OnConnection(application, ext_ConnectMode.ext_cm_Startup, addIn, custom)
        addIn.OnStartupComplete(custom)
        System.Windows.Forms.Application.Run(application.ActiveExplorer())
        addIn.OnBeginShutdown(custom)
        addIn.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, custom)
    End Sub

End Module
