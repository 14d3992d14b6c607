Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.FromExchageToSP.frmMain
        End Sub

    End Class

End Namespace
