Option Strict On
Option Explicit On

Namespace My

    'The application framework: starts the program with frmNNB, the main form.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.NutsnBolts.frmNNB
        End Sub

        'Mono's WinForms shows the main form after its Load has closed it (no licence) and fails
        'on the form's menu; the program then ends as it does on Windows.
        Protected Overrides Sub OnRun()
            Try
                MyBase.OnRun()
            Catch ex As Global.System.NullReferenceException When Me.OpenForms.Count = 0
            End Try
        End Sub
    End Class
End Namespace
