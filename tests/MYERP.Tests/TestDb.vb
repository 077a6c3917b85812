Imports System.Configuration
Imports MicoLibrary.sysUtils

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the program's main window, which opens pubConn on the test database (App.config).
Friend Module TestDb
    Friend Sub Open()
        If pubConn Is Nothing OrElse pubConn.State <> ConnectionState.Open Then
            MYERP.My.MyProject.Forms.ufrmMain.Show()
        End If
    End Sub
End Module
