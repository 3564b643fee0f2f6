'------------------------------------------------------------------------------
' The application framework's start: f_000_Main (its default instance, which the modules
' reach as f_000_Main) is the main form; the program ends when it closes.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On


Namespace My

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
            Me.MainForm = Global.MailBooks.f_000_Main
        End Sub

        ''' <summary>
        ''' The start form's Load runs the start-up gates and closes the form when one of them stops the start.
        ''' It runs here, before the message loop: under Mono a form closed during its own Load inside the loop
        ''' leaves the loop waiting, and the program running without a window.
        ''' </summary>
        Protected Overrides Sub OnRun()
            OnCreateMainForm()
            Me.MainForm.Show()
            If Not Me.MainForm.IsDisposed Then MyBase.OnRun()
        End Sub
    End Class
End Namespace
