' Displays a scrollable set of named groups of icon tiles, lets the user select tiles with the
' mouse or keyboard, and raises events when a tile is double-clicked or right-clicked. Callers
' fill Content and then call RefreshLayout, which gives each tile a Position in unscrolled content
' coordinates. Painting, hit-testing and keyboard navigation all read those positions and subtract
' ScrollPos. ScrollPos changes only through SetScrollPos, which keeps it between zero and the
' ScrollMax computed by layout. A 22-pixel strip at the right edge holds a hand-drawn scroll thumb
' that the mouse can press and drag.
Imports UPLib.PackageClasses

Public Class BrowserControl

    ''' <summary>
    ''' A titled section of tiles. ObjRef is the key that AddItemUnder looks up, and YPosition is
    ''' the header's top in content coordinates, set by layout.
    ''' </summary>
    Class Group
        Public Items As New List(Of Item)
        Public Name As String
        Public ObjRef As Integer
        Public YPosition As Integer
    End Class

    ''' <summary>
    ''' One tile. InnerSize is the icon area, Position is filled in by layout, and the owning
    ''' browser supplies the margins that TotalSize adds.
    ''' </summary>
    Class Item

        Private MyBrowser As BrowserControl
        Public Text As String
        Public Icon As Bitmap
        Public Obj As ExportTableItem
        Public InnerSize As Size
        Public Position As Point

        Public ReadOnly Property TotalSize() As Size
            Get
                Return New Size(InnerSize.Width + MyBrowser.TileMarginLeft + MyBrowser.TileMarginRight, _
                                InnerSize.Height + MyBrowser.TileMarginTop + MyBrowser.TileMarginBottom)
            End Get
        End Property

        Public Sub New(ByVal browser As BrowserControl)
            MyBrowser = browser
        End Sub

    End Class

    ''' <summary>
    ''' Margins around each tile's InnerSize; the bottom margin also holds the caption, so the
    ''' constructor sets it from the caption font height.
    ''' </summary>
    Private TileMarginLeft, TileMarginTop, TileMarginRight, TileMarginBottom As Integer
    ''' <summary>
    ''' Vertical space reserved above each visible group's first row for its header text.
    ''' </summary>
    Const GroupHeaderHeight As Integer = 34
    ReadOnly GroupHeaderTextOffset As New Point(2, 2)
    Const TileTextYOffset As Integer = 2

    ''' <summary>
    ''' Holds all groups, including empty ones; an empty group keeps its ObjRef for AddItemUnder but
    ''' takes no space and is never drawn.
    ''' </summary>
    Public Content As New List(Of Group)
    Public SelectedItem As Item

    ''' <summary>
    ''' ScrollPos is how many content pixels are scrolled off the top; ScrollMax is the largest
    ''' value it may take.
    ''' </summary>
    Dim ScrollPos As Integer
    Dim ScrollMax As Integer
    ''' <summary>
    ''' True from a press in the scroll strip until a mouse move arrives with no button held.
    ''' </summary>
    Dim IsScrolling As Boolean

    ''' <summary>
    ''' Builds a new filtered list on each read; KeyDown reads it once and indexes that copy.
    ''' </summary>
    Public ReadOnly Property VisibleGroups() As List(Of Group)
        Get
            Return Content.FindAll(Function(x) x.Items.Count > 0)
        End Get
    End Property

    ''' <summary>
    ''' Computes the same sum as Item.TotalSize, from a bare size.
    ''' </summary>
    Private Function CalcTotalSize(ByVal innerSize As Size) As Size
        Return New Size(innerSize.Width + TileMarginLeft + TileMarginRight, _
                        innerSize.Height + TileMarginTop + TileMarginBottom)
    End Function

    ''' <summary>
    ''' Claiming these keys as input keys makes them reach KeyDown instead of being handled as
    ''' dialog navigation.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.PageUp, Keys.PageDown, Keys.Left, Keys.Right, Keys.Home, Keys.End
                Return True
            Case Else
                Return MyBase.IsInputKey(keyData)
        End Select
    End Function

    Public Sub New()
        InitializeComponent()
        TileMarginLeft = 4 : TileMarginTop = 4 : TileMarginRight = 4
        ' The bottom margin is the caption font's height plus its offset, so captions fit below
        ' the image area.
        TileMarginBottom = TileTextYOffset + New Font("Arial", 7).Height
    End Sub

    ''' <summary>
    ''' Stacks the visible groups, each header followed by its tiles flowing left to right and
    ''' wrapping at width, then limits scrolling to how far the content reaches below the control.
    ''' </summary>
    Private Sub SetupLayout(ByVal width As Integer)
        Dim y As Integer = 0
        For Each grp In VisibleGroups
            grp.YPosition = y
            y += GroupHeaderHeight
            Dim x As Integer = 0, rowHeight As Integer = 0
            For Each itm In grp.Items
                ' A tile wraps only when the row already holds something, so a tile wider than the
                ' width is placed at x 0 rather than leaving an empty row. With width 200 and
                ' tiles 72 wide, tiles land at x 0, 72 and 144, and the fourth wraps because 216 >
                ' 200.
                If x > 0 And x + itm.TotalSize.Width > width Then
                    x = 0 : y += rowHeight : rowHeight = 0
                End If
                itm.Position = New Point(x, y)
                x += itm.TotalSize.Width
                rowHeight = Math.Max(rowHeight, itm.TotalSize.Height)
            Next
            y += rowHeight
        Next
        ' Content 900 pixels tall in a 400-pixel control gives ScrollMax 500, and content that
        ' fits gives 0. The current position is re-clamped because the new maximum may be smaller.
        ScrollMax = Math.Max(0, y - Height)
        SetScrollPos(ScrollPos)
    End Sub

    ''' <summary>
    ''' Must run after Content changes and before painting or hit-testing, since tile positions come
    ''' only from layout. The 22 pixels taken off match the scroll strip drawn and hit-tested at
    ''' Width - 22.
    ''' </summary>
    Public Sub RefreshLayout()
        SetupLayout(Width - 22)
    End Sub

    Private Sub BrowserControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
        ' Nearest-neighbour scaling keeps small icons sharp-edged when they are stretched.
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed

        Dim headerFont As New Font("Arial", 11, FontStyle.Bold)
        Dim textFont As New Font("Arial", 7)
        Dim textFormat As New StringFormat() With {.Alignment = StringAlignment.Center}

        Dim selectionBrush As New Drawing.SolidBrush(Color.FromArgb(83, 99, 87))

        Dim bg As Bitmap = My.Resources.uedbg
        Dim brush As New TextureBrush(bg)
        e.Graphics.FillRectangle(brush, 0, 0, Width, Height)

        Dim scrollThumbBrush As New Drawing.SolidBrush(Color.FromArgb(64, 255, 255, 255))

        Dim thumbTop As Single

        ' The 66-pixel thumb travels over Height - 66 pixels; with Height 466, ScrollPos 250 and
        ' ScrollMax 500, its top is at 200. Nothing is drawn when there is nothing to scroll or
        ' the control is too short for the thumb.
        If Height > 66 And ScrollMax <> 0 Then
            thumbTop = (ScrollPos / ScrollMax) * (Height - 66)
            e.Graphics.FillRectangle(scrollThumbBrush, Width - 22, thumbTop, 18, 66)
        End If

        For Each grp In VisibleGroups
            e.Graphics.DrawString(grp.Name, headerFont, Brushes.White, GroupHeaderTextOffset.X, grp.YPosition - ScrollPos + GroupHeaderTextOffset.Y)
            For z As Integer = 0 To grp.Items.Count - 1
                Dim i As Item = grp.Items(z)
                Dim rect As New Rectangle(i.Position - New Point(0, ScrollPos), i.TotalSize)
                ' Tiles outside the region being repainted are skipped entirely.
                If rect.IntersectsWith(e.ClipRectangle) Then
                    ' The highlight covers the whole tile, margins and caption included.
                    If SelectedItem Is i Then e.Graphics.FillRectangle(selectionBrush, i.Position.X, i.Position.Y - ScrollPos, i.TotalSize.Width, i.TotalSize.Height)
                    Dim pt As Point = i.Position
                    pt.Y -= ScrollPos
                    pt += New Point(TileMarginLeft, TileMarginTop)
                    Dim sz As SizeF
                    Dim pos As PointF

                    ' FitImage fills sz and pos from the inner area's top-left corner and size and
                    ' from the icon's size; DrawImage then scales the icon to them.
                    Utils.FitImage(pt, _
                                   i.InnerSize, _
                                   i.Icon.Size, _
                                   sz, _
                                   pos, _
                                   False)
                    e.Graphics.DrawImage(i.Icon, pos.X, pos.Y, sz.Width, sz.Height)


                    ' The caption sits in the bottom margin, TileTextYOffset pixels below the image
                    ' area, centred over the full tile width.
                    Dim texty As Integer = i.Position.Y - ScrollPos + i.TotalSize.Height - TileMarginBottom + TileTextYOffset
                    Dim textheight As Integer = TileMarginBottom - TileTextYOffset
                    e.Graphics.DrawString(i.Text, textFont, Brushes.White, New Rectangle(i.Position.X, texty, i.TotalSize.Width, textheight), textFormat)
                End If
            Next
        Next

        ' Each paint creates these, and each resource read makes a new bitmap, so all are released here.
        headerFont.Dispose()
        textFont.Dispose()
        textFormat.Dispose()
        selectionBrush.Dispose()
        scrollThumbBrush.Dispose()
        brush.Dispose()
        bg.Dispose()
    End Sub

    Private Sub BrowserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        ' The first click of a double-click has already run MouseClick, so SelectedItem is the
        ' tile under the pointer, or Nothing when no tile was hit.
        If SelectedItem IsNot Nothing Then
            RaiseEvent ItemDoubleClicked(sender, New ItemClickEventArgs() With {.Item = SelectedItem})
        End If
    End Sub

    Private Sub SelectItemAt(ByVal x As Integer, ByVal y As Integer)
        ' Hit-tests in control coordinates by shifting each tile up by ScrollPos. The first tile
        ' containing the point wins, and a miss clears the selection; empty groups add nothing, so
        ' walking Content matches walking the visible groups.
        For i = 0 To Content.Count - 1
            For z As Integer = 0 To Content(i).Items.Count - 1
                Dim item As Item = Content(i).Items(z)
                If x >= item.Position.X And x < item.Position.X + item.TotalSize.Width And y >= item.Position.Y - ScrollPos And y < item.Position.Y - ScrollPos + item.TotalSize.Height Then
                    SelectedItem = item
                    Exit Sub
                End If
            Next
        Next
        SelectedItem = Nothing
    End Sub

    Private Sub BrowserControl_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        ' Taking focus lets the arrow and paging keys reach KeyDown after a click, and the repaint
        ' shows the new selection before the right-click event is raised.
        Focus()
        SelectItemAt(e.X, e.Y)
        Refresh()
        If e.Button = Windows.Forms.MouseButtons.Right And SelectedItem IsNot Nothing Then
            RaiseEvent ItemRightClicked(sender, New ItemClickEventArgs() With {.Item = SelectedItem})
        End If
    End Sub

    Public Event ItemDoubleClicked(ByVal sender As Object, ByVal e As ItemClickEventArgs)
    Public Event ItemRightClicked(ByVal sender As Object, ByVal e As ItemClickEventArgs)

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public Item As Item
    End Class

    Private Sub BrowserControl_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RefreshLayout()
        Refresh()
    End Sub

    Public Sub AddItemUnder(ByVal item As Item, ByVal groupObjRef As Integer)
        ' Adds the tile to the first group with the given ObjRef and throws when none matches.
        ' Layout is not recomputed here, so RefreshLayout is needed before the new tile is shown
        ' or can be clicked.
        For i = 0 To Content.Count - 1
            If Content(i).ObjRef = groupObjRef Then
                Content(i).Items.Add(item)
                Return
            End If
        Next
        Throw New Exception("Specified group does not exist.")
    End Sub

    Private Sub BrowserControl_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        ' Delta is positive when the wheel rolls away from the user, so subtracting it scrolls up;
        ' one notch normally moves 120 pixels, clamped by SetScrollPos.
        SetScrollPos(ScrollPos - e.Delta)
        Refresh()
    End Sub

    Private Sub BrowserControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' A press in the right-hand strip moves the thumb so its centre sits under the pointer.
        ' With Height 466 and ScrollMax 500, a press at y 233 gives (200 / 400) * 500 = 250;
        ' presses near the ends give out-of-range values that SetScrollPos clamps.
        If e.Location.X >= Width - 22 Then
            ' A control no taller than the thumb has no track to map onto, and the divisor would
            ' be zero or negative.
            If Height <= 66 Then Return
            IsScrolling = True
            SetScrollPos((e.Y - 33) / (Height - 66) * ScrollMax)
            Refresh()
        End If
    End Sub


    Private Sub SetScrollPos(ByVal value As Integer)
        ' This is the only place ScrollPos is written, so it always stays within 0..ScrollMax.
        ScrollPos = Math.Min(ScrollMax, Math.Max(0, value))
    End Sub

    Private Sub BrowserControl_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Dragging continues while any button is held, and the first move with no button held ends
        ' it.
        If IsScrolling Then
            If e.Button = Windows.Forms.MouseButtons.None Then
                IsScrolling = False
            Else
                If Height <= 66 Then Return
                SetScrollPos((e.Y - 33) / (Height - 66) * ScrollMax)
                Refresh()
            End If
        End If
    End Sub

    Private Sub BrowserControl_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Read once so that every index below refers to the same list; each group in it has at
        ' least one item, which the Home, End and cross-group moves rely on.
        Dim groups As List(Of Group) = VisibleGroups
        If groups.Count = 0 Then Return

        Select Case e.KeyCode

            ' Left and Right step through tiles in reading order across group boundaries.
            Case Keys.Left, Keys.Right
                ' With no selection, either arrow picks the first tile below the visible top
                ' instead of moving.
                If SelectedItem Is Nothing Then
                    SelectFirstVisibleItem()
                    Refresh()
                    Exit Sub
                End If
                ' Finds the visible group that holds the selection and the selection's index
                ' within that group.
                Dim itemIndex As Integer = -1, groupIndex As Integer = -1, itemCount As Integer = -1
                For i = 0 To groups.Count - 1
                    itemIndex = groups(i).Items.IndexOf(SelectedItem)
                    If itemIndex <> -1 Then
                        groupIndex = i
                        itemCount = groups(i).Items.Count
                        Exit For
                    End If
                Next
                ' The first two branches leave the indexes unchanged, so Left on the very first
                ' tile and Right on the very last do nothing. At a group's edge, the move goes to
                ' the previous group's last tile or the next group's first tile.
                If itemIndex = 0 And groupIndex = 0 And e.KeyCode = Keys.Left Then
                ElseIf itemIndex = itemCount - 1 And groupIndex = groups.Count - 1 And e.KeyCode = Keys.Right Then
                ElseIf itemIndex = 0 And e.KeyCode = Keys.Left Then
                    groupIndex -= 1
                    itemIndex = groups(groupIndex).Items.Count - 1
                ElseIf itemIndex = itemCount - 1 And e.KeyCode = Keys.Right Then
                    groupIndex += 1
                    itemIndex = 0
                ElseIf e.KeyCode = Keys.Left Then
                    itemIndex -= 1
                ElseIf e.KeyCode = Keys.Right Then
                    itemIndex += 1
                End If
                SelectedItem = groups(groupIndex).Items(itemIndex)


                ' Brings the new tile into view if the move left it partly off-screen.
                ScrollToSelectedItem()

                Refresh()

            Case Keys.Home
                ' Every visible group has at least one item, so index 0 is valid.
                SelectedItem = groups(0).Items(0)
                SetScrollPos(0)
                Refresh()
            Case Keys.End
                Dim lastGroup As Group = groups(groups.Count - 1)
                SelectedItem = lastGroup.Items(lastGroup.Items.Count - 1)
                ScrollToSelectedItem()
                Refresh()

            Case Keys.PageUp
                ' Pages by one control height, then selects the first tile whose top is below the
                ' visible top edge.
                SetScrollPos(ScrollPos - Height)

                SelectFirstVisibleItem()
                Refresh()
            Case Keys.PageDown
                SetScrollPos(ScrollPos + Height)

                SelectFirstVisibleItem()
                Refresh()

        End Select

    End Sub

    Private Sub ScrollToSelectedItem()
        ' Scrolls as little as needed: a tile above the view is aligned to the top, and one below
        ' it is aligned to the bottom. A tile at Y 900 with height 100 in a 400-pixel control
        ' gives ScrollPos 600.
        If SelectedItem.Position.Y - ScrollPos < 0 Then
            SetScrollPos(SelectedItem.Position.Y)
        ElseIf SelectedItem.Position.Y - ScrollPos + SelectedItem.TotalSize.Height > Height Then
            SetScrollPos(SelectedItem.Position.Y - Height + SelectedItem.TotalSize.Height)
        End If
    End Sub

    Private Sub SelectFirstVisibleItem()
        ' Searches tiles in layout order for the first whose top lies strictly below the visible
        ' top edge; if none does, SelectedItem keeps its old value.
        For Each g In VisibleGroups
            For Each itm In g.Items
                If itm.Position.Y - ScrollPos > 0 Then
                    SelectedItem = itm
                    Exit Sub
                End If
            Next
        Next
    End Sub
End Class
