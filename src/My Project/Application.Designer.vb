Option Strict On
Option Explicit On

Namespace My

    ' The program starts with StartForm (or, with the switch /mdi, with MainWindow) and ends when it closes.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            If Me.CommandLineArgs.Contains("/mdi") Then
                Me.MainForm = Global.GALILEO.MainWindow
            Else
                Me.MainForm = Global.GALILEO.StartForm
            End If
        End Sub
    End Class
End Namespace
