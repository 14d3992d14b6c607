''' <summary>
''' Shows the main window and checks its title, the Ready status text, and that the second status
''' panel is a ProgressStatus at 0, which it draws empty.
''' </summary>
Public Class MainWindowTests

    <Fact>
    Public Sub OpensWithReadyStatusAndProgressPanel()
        Using fMain As New frmMain
            fMain.Show()
            Application.DoEvents()
            Assert.Equal("Migrate Data From MS - Exchange To SharePoint", fMain.Text)
            Assert.Equal("Ready", fMain.sbMain.Panels(0).Text)
            Assert.IsType(Of ProgressStatus)(fMain.sbMain.Panels(1))
            Assert.Equal(0, CType(fMain.sbMain.Panels(1), ProgressStatus).progress)
        End Using
    End Sub

End Class
