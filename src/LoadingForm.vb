Public Class LoadingForm
    Public Sub ShowAt(ByVal wnd As Form, ByVal text As String)
        If Me.Visible Then Me.Hide()
        Me.Show(wnd)
        Me.Label1.Text = text
        pbLoading.Value = 0
        ' Centres over wnd: X 100, width 800, own width 362 gives 319.
        Me.SetBounds(wnd.Location.X + (wnd.Width / 2) - (Me.Width / 2), wnd.Location.Y + (wnd.Height / 2) - (Me.Height / 2), Me.Width, Me.Height)
        Me.Refresh()
    End Sub

    Public Sub SetProgress(ByVal perc As Single)
        ' Non-finite or out-of-range input is clamped to 0..1, keeping Value within 0..100.
        If Single.IsInfinity(perc) Then perc = 0.0F
        If Single.IsNaN(perc) Then perc = 0.0F
        If perc < 0.0F Then perc = 0.0F
        If perc > 1.0F Then perc = 1.0F
        pbLoading.Value = perc * 100
        pbLoading.Refresh()
    End Sub
End Class
