''' <summary>
''' An owner-drawn status bar panel that shows a long step: progress -1 fills the panel (busy),
''' 0 leaves it empty. It paints itself when its status bar draws it.
''' </summary>
Public Class ProgressStatus
    Inherits StatusBarPanel

    Private WithEvents sbOwner As StatusBar
    Private nProgress As Integer

    Public Sub New(ByVal sbParent As StatusBar)
        MyBase.New()
        sbOwner = sbParent
    End Sub

    Public Property progress() As Integer
        Get
            Return nProgress
        End Get
        Set(ByVal value As Integer)
            nProgress = value
            sbOwner.Invalidate()
        End Set
    End Property

    Private Sub sbOwner_DrawItem(ByVal sender As Object, ByVal sbdevent As StatusBarDrawItemEventArgs) Handles sbOwner.DrawItem
        If sbdevent.Panel Is Me And nProgress = -1 Then
            sbdevent.Graphics.FillRectangle(SystemBrushes.Highlight, sbdevent.Bounds)
        End If
    End Sub

End Class
