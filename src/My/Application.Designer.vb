Namespace My

    'Starts the program with Form1 as its main form; the program ends when Form1 closes.
    Partial Friend Class MyApplication

        Public Sub New()
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MerlinViewer.Form1
        End Sub
    End Class
End Namespace
