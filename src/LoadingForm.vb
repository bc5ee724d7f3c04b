''' <summary>
''' Popup progress display: ShowAt centers it over an owner form with a message and an empty bar,
''' and SetProgress then fills the bar.
''' </summary>
Public Class LoadingForm
    Public Sub ShowAt(ByVal wnd As Form, ByVal text As String)
        If Me.Visible Then Me.Hide()
        Me.Show(wnd)
        Me.Label1.Text = text
        pbLoading.Value = 0
        Me.SetBounds(wnd.Location.X + (wnd.Width / 2) - (Me.Width / 2), wnd.Location.Y + (wnd.Height / 2) - (Me.Height / 2), Me.Width, Me.Height)
        Me.Refresh()
    End Sub

    Public Sub SetProgress(ByVal fraction As Single)
        ' Bad input never throws: infinity or NaN becomes 0, and 1.7 is clamped to 1, giving 100.
        If Single.IsInfinity(fraction) Then fraction = 0.0F
        If Single.IsNaN(fraction) Then fraction = 0.0F
        If fraction < 0.0F Then fraction = 0.0F
        If fraction > 1.0F Then fraction = 1.0F
        pbLoading.Value = fraction * 100
        pbLoading.Refresh()
    End Sub
End Class
