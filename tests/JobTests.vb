Imports UPLib.Textures

''' <summary>
''' One test a job, each run through the program's own windows and menus.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Sample69 and Sample61 give the same five tiles (the drop test compares them), but the save
    ''' test finds their GUID in different places: offset 36 in the first, the last 16 bytes in the
    ''' second.
    ''' </summary>
    Private ReadOnly Sample69 As String = Path.Combine(Ui.Samples, "sample69.utx")
    Private ReadOnly Sample61 As String = Path.Combine(Ui.Samples, "sample61.utx")

    ''' <summary>
    ''' The settings are written and saved before the program starts, so the window must take its
    ''' place, size, group choice and thumbnail size from them; the answer reads the first window
    ''' shown and then closes it, which lets the run end.
    ''' </summary>
    <Fact>
    Sub StartRestoresTheWindowAndOpensTheArgument()
        Ui.Run(Sub()
                   Settings.SetProp("browser_x", 40) : Settings.SetProp("browser_y", 30)
                   Settings.SetProp("browser_width", 600) : Settings.SetProp("browser_height", 450)
                   Settings.SetBool("browser_all", False) : Settings.SetProp("browser_size", 128)
                   Settings.Save()
                   Dim seen As String = ""
                   Ui.Answer(Sub(f)
                                 Dim b As BrowserForm = f
                                 ' One string joins the title, the bounds, the box that shows all
                                 ' groups and the first tile's inner width, so a single Equal
                                 ' checks 600x450 at 40,30, an unticked box and size 128.
                                 seen = f.Text & " " & f.Bounds.ToString() & " " & b.cbAll.Checked & " " & b.BrowserControl1.Content(0).Items(0).InnerSize.Width
                                 f.Close()
                             End Sub)
                   ' The sample path goes in as the command-line argument.
                   Global.YTexBrowser.My.MyProject.Application.Run({Sample69})
                   Assert.Equal("sample69.utx - YTexBrowser {X=40,Y=30,Width=600,Height=450} False 128", seen)
                   ' Reloading from disk shows that the program itself stored the opened file's
                   ' folder as "dir", not only in memory.
                   Settings.Load()
                   Assert.Equal(Ui.Samples, Settings.GetProp("dir", ""))
               End Sub)
    End Sub

    <Fact>
    Sub OpenShowsGroupsAndTiles()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Assert.Equal({"Floors", "Walls"}, f.cmbGroup.Items.Cast(Of String)())
                   Dim tiles As List(Of String) = Ui.Tiles(f)
                   ' Each tile reads as group, name, size and format, and the list runs group by
                   ' group, Floors before Walls.
                   Assert.Equal({"Floors:Anim_f0 (4x4) P8", "Floors:Anim_f1 (4x4) P8", "Floors:Tile (8x8) DXT1", "Walls:Brick (8x8) P8", "Walls:Glow (4x4) RGBA8"}, tiles)
                   Assert.Equal("sample69.utx - YTexBrowser", f.Text)
                   ' One package file dropped on the view opens it.
                   Dim drop As New DataObject(DataFormats.FileDrop, New String() {Sample61})
                   ' The drop goes through the view's protected OnDragDrop handler, with every
                   ' drop effect allowed.
                   Ui.Raise(f.BrowserControl1, "OnDragDrop", New DragEventArgs(drop, 0, 0, 0, DragDropEffects.All, DragDropEffects.All))
                   Assert.Equal("sample61.utx - YTexBrowser", f.Text)
                   ' The other sample must give the very same tile list, so the difference between
                   ' the two files must not change what is shown.
                   Assert.Equal(tiles, Ui.Tiles(f))
               End Sub)
    End Sub

    <Fact>
    Sub GroupFilterShowsOnlyTheChosenGroup()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   ' With the box unticked, only the chosen group's tiles remain; ticking it again
                   ' brings back all five.
                   f.cbAll.Checked = False
                   f.cmbGroup.SelectedItem = "Walls"
                   Assert.Equal({"Walls:Brick (8x8) P8", "Walls:Glow (4x4) RGBA8"}, Ui.Tiles(f))
                   f.cmbGroup.SelectedItem = "Floors"
                   ' Floors holds three tiles: Anim_f0, Anim_f1 and Tile.
                   Assert.Equal(3, Ui.Tiles(f).Count)
                   Assert.True(Ui.Tiles(f).All(Function(t) t.StartsWith("Floors:")))
                   f.cbAll.Checked = True
                   Assert.Equal(5, Ui.Tiles(f).Count)
               End Sub)
    End Sub

    <Fact>
    Sub BrowseSelectsMovesAndScrolls()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Dim v As BrowserControl = f.BrowserControl1
                   ' Content(1) is the Walls group, since Floors comes first, and Items(0) is
                   ' Brick; the click lands 5 pixels inside its top-left corner.
                   Dim brick As BrowserControl.Item = v.Content(1).Items(0)
                   Ui.Raise(v, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, brick.Position.X + 5, brick.Position.Y + 5, 0))
                   Assert.Same(brick, v.SelectedItem)
                   Dim names = Function() v.SelectedItem.Obj.ObjectNameStr
                   ' Right and Left stop at the last and first tile without wrapping, while Home
                   ' and End jump to the first tile of the first group and the last tile of the
                   ' last group.
                   Ui.Raise(v, "OnKeyDown", New KeyEventArgs(Keys.Right))
                   Assert.Equal("Glow", names())
                   Ui.Raise(v, "OnKeyDown", New KeyEventArgs(Keys.Right))
                   Assert.Equal("Glow", names())
                   Ui.Raise(v, "OnKeyDown", New KeyEventArgs(Keys.Home))
                   Assert.Equal("Anim_f0", names())
                   Ui.Raise(v, "OnKeyDown", New KeyEventArgs(Keys.Left))
                   Assert.Equal("Anim_f0", names())
                   ' This Left does nothing at Anim_f0; End then moves to Glow.
                   Ui.Raise(v, "OnKeyDown", New KeyEventArgs(Keys.Left))
                   Ui.Raise(v, "OnKeyDown", New KeyEventArgs(Keys.End))
                   Assert.Equal("Glow", names())
                   ' Left from a group's first tile goes to the previous group's last.
                   Ui.Raise(v, "OnKeyDown", New KeyEventArgs(Keys.Left))
                   Ui.Raise(v, "OnKeyDown", New KeyEventArgs(Keys.Left))
                   Assert.Equal("Tile", names())
                   ' A miss clears the selection; a right click selects and opens the texture menu.
                   Ui.Raise(v, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, v.Width - 30, v.Height - 5, 0))
                   Assert.Null(v.SelectedItem)
                   Ui.Raise(v, "OnMouseClick", New MouseEventArgs(MouseButtons.Right, 1, brick.Position.X + 5, brick.Position.Y + 5, 0))
                   Assert.Same(brick, v.SelectedItem)
                   Assert.True(f.TexRightClickMenu.Visible)
                   f.TexRightClickMenu.Close()
                   ' Large tiles overflow the view: the wheel and the scroll strip move it.
                   f.Size128StripMenuItem.PerformClick()
                   ' ScrollPos is a private instance field, so it is read by reflection each time
                   ' the lambda runs.
                   Dim scroll = Function() CInt(GetType(BrowserControl).GetField("ScrollPos", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(v))
                   ' One wheel notch down (delta -120) must scroll by 120 pixels.
                   Ui.Raise(v, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 10, 10, -120))
                   Assert.Equal(120, scroll())
                   ' A press at the view's right edge and bottom hits the end of the scroll strip
                   ' and scrolls as far as it goes.
                   Ui.Raise(v, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, v.Width - 10, v.Height, 0))
                   Dim bottom As Integer = scroll()
                   Dim glow As BrowserControl.Item = v.Content(1).Items(1)
                   ' At the end, the bottom of Glow, the last tile, lines up with the bottom of
                   ' the view: for example, a tile at Y 300 with a total height of 150 in a view
                   ' 400 high gives 50.
                   Assert.Equal(glow.Position.Y + glow.TotalSize.Height - v.Height, bottom)
                   Ui.Raise(v, "OnKeyDown", New KeyEventArgs(Keys.PageUp))
                   Assert.True(scroll() < bottom)
                   Ui.Raise(v, "OnKeyDown", New KeyEventArgs(Keys.Home))
                   Assert.Equal(0, scroll())
               End Sub)
    End Sub

    <Fact>
    Sub ThumbnailSizeRedrawsTilesAndIsKept()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Dim brick = Function() f.BrowserControl1.Content(1).Items(0)
                   ' The 8x8 Brick starts at 64x64 pixels; 128 sets the size in pixels, 200%
                   ' doubles the texture to 16x16 and 25% shrinks it to 2x2.
                   Assert.Equal(New Size(64, 64), brick().InnerSize)
                   f.Size128StripMenuItem.PerformClick()
                   Assert.Equal(New Size(128, 128), brick().InnerSize)
                   f.Size200PercToolStripMenuItem.PerformClick()
                   Assert.Equal(New Size(16, 16), brick().InnerSize)
                   f.Size25PercToolStripMenuItem.PerformClick()
                   Assert.Equal(New Size(2, 2), brick().InnerSize)
                   ' Closing the form stores the last choice as the number "25" together with a
                   ' flag saying it is a percentage rather than pixels.
                   f.Close()
                   Settings.Load()
                   Assert.Equal("25", Settings.GetProp("browser_size", ""))
                   Assert.True(Settings.GetBool("browser_size_percent", False))
               End Sub)
    End Sub

    <Fact>
    Sub PreviewShowsTheFullTexture()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   ' Preview opens a separate PreviewForm, which is found among the open forms.
                   Ui.SelectTile(f, "Brick")
                   f.PreviewToolStripMenuItem1.PerformClick()
                   Dim p As PreviewForm = Application.OpenForms.OfType(Of PreviewForm)().Single()
                   Assert.Equal("Brick", p.Text)
                   Dim px As Color() = Ui.Pixels(p.PreviewControl1.Image)
                   ' 64 values are the whole 8x8 texture, not the thumbnail.
                   Assert.Equal(64, px.Length)
                   ' ToArgb values are compared because Color equality also compares names, so a
                   ' named colour would not equal the same ARGB value built with FromArgb.
                   Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), px(0).ToArgb())
                   Assert.Equal(Color.FromArgb(0, 0, 255).ToArgb(), px(2).ToArgb())
                   Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb(), px(8).ToArgb())
                   ' Scale to fit is the preview's own choice, kept in settings.
                   CType(Ui.Find(p, Function(c) c.Text = "Scale to fit"), CheckBox).Checked = True
                   p.Close()
                   ' The setting must be stored by the time the preview has closed.
                   Assert.True(Settings.GetBool("preview_scale_to_fit", False))
               End Sub)
    End Sub

    <Fact>
    Sub ExportWritesTheTextureAsBmp()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Ui.SelectTile(f, "Tile")
                   Dim file As String = Path.Combine(Ui.TempDir(), "tile.bmp")
                   ' The save dialog gets the path typed in and its Save button pressed.
                   Ui.Answer(Sub(d) Ui.Type(d, file, "Save"))
                   f.ExportToolStripMenuItem.PerformClick()
                   ' 32-bit bottom-up rows after a 122-byte header: the top-left block is red, the top-right blue.
                   Dim b As Byte() = IO.File.ReadAllBytes(file)
                   ' Worked offset: the top row is stored last, as row 7, and each row of 8 pixels
                   ' takes 32 bytes, so the top-left pixel starts at 122 + 224 = 346.
                   Dim top As Integer = 122 + 7 * 8 * 4
                   ' The bytes are B, G, R, A, so 0,0,255,255 is opaque red; 16 bytes on, pixel 4
                   ' starts the top-right 4x4 block, which reads blue.
                   Assert.Equal({0, 0, 255, 255}, b.Skip(top).Take(4).Select(Function(x) CInt(x)))
                   Assert.Equal({255, 0, 0, 255}, b.Skip(top + 4 * 4).Take(4).Select(Function(x) CInt(x)))
               End Sub)
    End Sub

    <Fact>
    Sub CopyPutsTheImageOnTheClipboardWarningForDxtOnly()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Dim warned As Boolean = False
                   Dim warning As Action(Of Form) = Sub(m)
                                                        warned = True
                                                        Ui.Press(m, "OK")
                                                    End Sub
                   Clipboard.Clear()
                   Ui.SelectTile(f, "Brick")
                   ' Brick is P8, so no warning may come; the timer that Ui.Answer returns is
                   ' stopped once the click returns, so the unused answer cannot act on a later
                   ' window.
                   Dim guard As System.Windows.Forms.Timer = Ui.Answer(warning)
                   f.CopyToolStripMenuItem.PerformClick()
                   guard.Stop()
                   Assert.False(warned)
                   Assert.True(Clipboard.ContainsImage())
                   Clipboard.Clear()
                   ' Tile is DXT1, so copying it through the second Copy item must warn first and
                   ' still put an image on the clipboard.
                   Ui.SelectTile(f, "Tile")
                   Ui.Answer(warning)
                   f.CopyToolStripMenuItem1.PerformClick()
                   Assert.True(warned)
                   Assert.True(Clipboard.ContainsImage())
               End Sub)
    End Sub

    <Fact>
    Sub RenameKeepsTheNameOnAnEmptyAnswerAndSavesANewOne()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Ui.SelectTile(f, "Brick")
                   ' An empty answer to the rename dialog must leave Brick under its old name.
                   Ui.Answer(Sub(d) Ui.Type(d, "", "OK"))
                   ' F2 is sent as a key up, not a key down.
                   Ui.Raise(f.BrowserControl1, "OnKeyUp", New KeyEventArgs(Keys.F2))
                   Assert.Contains("Walls:Brick (8x8) P8", Ui.Tiles(f))
                   Ui.SelectTile(f, "Brick")
                   Ui.Answer(Sub(d) Ui.Type(d, "Stone", "OK"))
                   Ui.Raise(f.BrowserControl1, "OnKeyUp", New KeyEventArgs(Keys.F2))
                   Assert.Contains("Walls:Stone (8x8) P8", Ui.Tiles(f))
                   Dim file As String = Path.Combine(Ui.TempDir(), "renamed.utx")
                   Ui.SaveAs(f, file)
                   ' The new name must reach the file: after Save as and a reload, Stone is there
                   ' and Brick is gone.
                   f.LoadFile(file)
                   Assert.Contains("Walls:Stone (8x8) P8", Ui.Tiles(f))
                   Assert.DoesNotContain("Walls:Brick (8x8) P8", Ui.Tiles(f))
               End Sub)
    End Sub

    <Fact>
    Sub DeleteRemovesTheTextureFromTheSavedPackage()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Ui.SelectTile(f, "Glow")
                   ' Yes answers the delete confirmation.
                   Ui.Answer(Sub(m) Ui.Press(m, "Yes"))
                   Ui.Raise(f.BrowserControl1, "OnKeyUp", New KeyEventArgs(Keys.Delete))
                   Dim tiles As List(Of String) = Ui.Tiles(f)
                   ' Four tiles remain, and the reloaded package must give the same list, so the
                   ' deletion is written to the file and not only hidden.
                   Assert.Equal(4, tiles.Count)
                   Assert.DoesNotContain("Walls:Glow (4x4) RGBA8", tiles)
                   Dim file As String = Path.Combine(Ui.TempDir(), "deleted.utx")
                   Ui.SaveAs(f, file)
                   f.LoadFile(file)
                   Assert.Equal(tiles, Ui.Tiles(f))
               End Sub)
    End Sub

    <Fact>
    Sub BatchExportWritesEveryTextureAndSkipsPathsLeavingTheFolder()
        Ui.Run(Sub()
                   ' Right after the start, before any package file is opened, there is nothing to write.
                   Dim f As BrowserForm = Ui.Browser()
                   Dim dir As String = Ui.TempDir()
                   Dim out As String = Path.Combine(dir, "out")
                   Directory.CreateDirectory(out)
                   ' The folder is set on the dialog beforehand, so the answer only has to press
                   ' OK.
                   f.BatchExportDlg.SelectedPath = out
                   Ui.Answer(Sub(d) Ui.Press(d, "OK"))
                   f.BatchExportToolStripMenuItem.PerformClick()
                   Assert.Empty(Directory.GetFileSystemEntries(out))
                   Ui.Browser(Sample69)
                   ' A name from the package that climbs out of the export folder.
                   Ui.SelectTile(f, "Glow")
                   ' Glow sits in Walls, so under out/sample69/Walls this name resolves to
                   ' out/escaped.bmp, which is still inside dir: the recursive search below would
                   ' list it if it were written.
                   Ui.Answer(Sub(d) Ui.Type(d, "../../escaped", "OK"))
                   f.RenameToolStripMenuItem.PerformClick()
                   Ui.Answer(Sub(d) Ui.Press(d, "OK"))
                   f.BatchExportToolStripMenuItem.PerformClick()
                   Dim files = Directory.GetFiles(dir, "*", SearchOption.AllDirectories).Select(Function(x) x.Substring(dir.Length + 1)).OrderBy(Function(x) x)
                   ' Only the four other textures are written, in one folder per package and
                   ' group; Glow is missing from the sorted list.
                   Assert.Equal({"out/sample69/Floors/Anim_f0.bmp", "out/sample69/Floors/Anim_f1.bmp", "out/sample69/Floors/Tile.bmp", "out/sample69/Walls/Brick.bmp"}, files)
                   Dim brick As New Bitmap(Path.Combine(out, "sample69", "Walls", "Brick.bmp"))
                   ' Brick's green pixel at (1, 0) shows that the file holds the texture's pixels.
                   Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb(), brick.GetPixel(1, 0).ToArgb())
                   ' After Save as, the export folder takes the saved file's name.
                   Ui.SaveAs(f, Path.Combine(dir, "saved.utx"))
                   Ui.Answer(Sub(d) Ui.Press(d, "OK"))
                   ' The same out folder is used, but the package folder is now named after
                   ' saved.utx.
                   f.BatchExportToolStripMenuItem.PerformClick()
                   Assert.True(File.Exists(Path.Combine(out, "saved", "Walls", "Brick.bmp")))
               End Sub)
    End Sub

    <Fact>
    Sub NewAndNew200StartEmptyPackages()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   ' New empties the tiles and the group list and leaves only the program name in
                   ' the title.
                   f.NewToolStripMenuItem.PerformClick()
                   Assert.Equal("YTexBrowser", f.Text)
                   Assert.Empty(Ui.Tiles(f))
                   Assert.Empty(f.cmbGroup.Items)
                   Dim file As String = Path.Combine(Ui.TempDir(), "new.utx")
                   Ui.SaveAs(f, file)
                   ' Bytes 4 and 5 of the saved file, read as a UInt16, give the package version:
                   ' 69 after New and 61 after New200.
                   Assert.Equal(69, BitConverter.ToUInt16(IO.File.ReadAllBytes(file), 4))
                   f.New200ToolStripMenuItem.PerformClick()
                   ' The second file becomes new.utx61, next to the first.
                   file &= "61"
                   Ui.SaveAs(f, file)
                   Assert.Equal(61, BitConverter.ToUInt16(IO.File.ReadAllBytes(file), 4))
                   ' Reloading the version 61 file must also give no tiles.
                   f.LoadFile(file)
                   Assert.Empty(Ui.Tiles(f))
               End Sub)
    End Sub

    <Fact>
    Sub ImportAddsFramesMipMapsAndAsksBeforeReplacing()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Dim dir As String = Ui.TempDir()
                   ' A two-frame GIF: the first frame red, the second blue.
                   Dim gif As String = Path.Combine(dir, "flag.gif")
                   IO.File.WriteAllBytes(gif, Convert.FromBase64String("R0lGODlhAgACAIEAAP8AAAAA/wD/AP///yH/C05FVFNDQVBFMi4wAwEAAAAh+QQACgAAACwAAAAAAgACAAACAwQABQAh+QQACgAAACwAAAAAAgACAAACA0wSBQA7"))
                   Dim png As String = Ui.Png(Path.Combine(dir, "red sq.png"), Color.Red, 8)
                   ' Image files dropped on the view open the import dialog with them.
                   Ui.Answer(Sub(d)
                                 Dim imp As ImportForm = d
                                 imp.rbFormatDXT1.Checked = True
                                 imp.cbAnimation.Checked = True
                                 ' The rate is a decimal in the up-down box; it comes back as the
                                 ' float 12.5 in the property and as "12.5" in settings.
                                 imp.nuFrameRate.Value = 12.5D
                                 imp.cmbGroup.Text = "Walls"
                                 imp.btnOK.PerformClick()
                             End Sub)
                   Ui.Raise(f.BrowserControl1, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {gif}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All))
                   ' Messages are pumped until the count reaches 7: the five sample tiles plus the
                   ' two frames.
                   Ui.Pump(Function() Ui.Tiles(f).Count = 7)
                   Assert.Contains("Walls:flag_f0 (2x2) DXT1", Ui.Tiles(f))
                   Assert.Contains("Walls:flag_f1 (2x2) DXT1", Ui.Tiles(f))
                   Dim pkg As Package = f.BrowserControl1.Content(0).Items(0).Obj.Owner
                   ' FindObject's value is one more than the export table index, hence the - 1.
                   Dim f0 As ExportTableItem = pkg.ExportTable(pkg.FindObject("flag_f0") - 1)
                   ' AnimNext of the first frame holds the second frame's object number, which
                   ' links the chain.
                   Assert.Equal(pkg.FindObject("flag_f1"), f0.GetProperties().GetInt("AnimNext", 0))
                   Assert.Equal(12.5F, f0.GetProperties().GetFloat("MaxFrameRate", 0))
                   Assert.Equal("12.5", Settings.GetProp("import_anim_rate", ""))
                   ' The same GIF again with "Create animation" ticked, both frames declined: nothing changes.
                   Dim declined As Boolean = False
                   ' The answers nest: the import form's answer sets one up for the first replace
                   ' question, and that one sets one up for the second, each pressing No.
                   Ui.Answer(Sub(d)
                                 Ui.Answer(Sub(m)
                                               Ui.Answer(Sub(m2) Ui.Press(m2, "No"))
                                               Ui.Press(m, "No")
                                           End Sub)
                                 CType(d, ImportForm).cbAnimation.Checked = True
                                 CType(d, ImportForm).btnOK.PerformClick()
                                 ' declined turns true only after OK's click returns, and the pump
                                 ' below waits for that.
                                 declined = True
                             End Sub)
                   Ui.Raise(f.BrowserControl1, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {gif}), 0, 0, 0, DragDropEffects.All, DragDropEffects.All))
                   Ui.Pump(Function() declined)
                   Assert.Equal(7, Ui.Tiles(f).Count)
                   ' Both frames are kept, and the link from f0 still points to f1.
                   Assert.Equal(pkg.FindObject("flag_f1"), f0.GetProperties().GetInt("AnimNext", 0))
                   ' File > Import: a P8 texture with its mip-maps in a new group.
                   Dim question As String = ""
                   ' The helper opens File > Import, adds the PNG through the open dialog, picks a
                   ' format by radio button name, sets mip-maps, targets the Stones group and
                   ' answers any question with Yes, keeping its text in question.
                   Dim import As Action(Of String, Boolean) = Sub(format, mips)
                                                         Ui.Answer(Sub(d)
                                                                       Dim imp As ImportForm = d
                                                                       Ui.Answer(Sub(o) Ui.Type(o, png, "Open"))
                                                                       imp.btnAdd.PerformClick()
                                                                       CType(Ui.Find(imp, Function(c) c.Name = format), RadioButton).Checked = True
                                                                       imp.cbAnimation.Checked = False
                                                                       imp.cbMipMaps.Checked = mips
                                                                       imp.cmbGroup.Text = "Stones"
                                                                       Dim guard As System.Windows.Forms.Timer = Ui.Answer(Sub(m)
                                                                                                                               question = Ui.MessageText(m)
                                                                                                                               Ui.Press(m, "Yes")
                                                                                                                           End Sub)
                                                                       imp.btnOK.PerformClick()
                                                                       guard.Stop()
                                                                   End Sub)
                                                         f.ImportToolStripMenuItem.PerformClick()
                                                     End Sub
                   import("rbFormatP8", True)
                   ' The file "red sq.png" becomes red_sq, with the space turned into an
                   ' underscore.
                   Assert.Contains("Stones:red_sq (8x8) P8", Ui.Tiles(f))
                   ' sq is looked up only once, here; the later checks read it again, so each
                   ' replace must rewrite this same export entry.
                   Dim sq As ExportTableItem = pkg.ExportTable(pkg.FindObject("red_sq") - 1)
                   ' An 8-wide texture imported with mip-maps gets levels of width 8, 4 and 2.
                   Assert.Equal({8, 4, 2}, GetTexture(sq).MipMaps.Select(Function(m) m.Width))
                   ' The same name again: replaced after Yes, in its group, with the new format.
                   Assert.Equal("", question)
                   import("rbFormatDXT5", True)
                   Assert.Equal("Texture Stones.red_sq already exists. Replace?", question)
                   Assert.Contains("Stones:red_sq (8x8) DXT5", Ui.Tiles(f))
                   ' There are still 8 tiles, the seven from before plus red_sq once, because a
                   ' replace adds no tile.
                   Assert.Equal(8, Ui.Tiles(f).Count)
                   ' The last chosen format is kept in settings in lower case.
                   Assert.Equal("dxt5", Settings.GetProp("import_format", ""))
                   ' P8 without mip-maps: one level, still red after saving below.
                   import("rbFormatP8", False)
                   Assert.Contains("Stones:red_sq (8x8) P8", Ui.Tiles(f))
                   ' Without mip-maps, a single 8-wide level remains.
                   Assert.Equal({8}, GetTexture(sq).MipMaps.Select(Function(m) m.Width))
                   ' Saved and opened again: the same tiles and colours.
                   Dim tiles As List(Of String) = Ui.Tiles(f)
                   Dim file As String = Path.Combine(dir, "imported.utx")
                   Ui.SaveAs(f, file)
                   f.LoadFile(file)
                   Assert.Equal(tiles, Ui.Tiles(f))
                   pkg = f.BrowserControl1.Content(0).Items(0).Obj.Owner
                   ' After the reload, the P8 red_sq and the second frame of the DXT1 flag decode
                   ' to their colours: red at (3, 3) and blue at (1, 1).
                   Assert.Equal(Color.Red.ToArgb(), TexCache.LoadTex(pkg.ExportTable(pkg.FindObject("red_sq") - 1), False).Bitmap.GetPixel(3, 3).ToArgb())
                   Assert.Equal(Color.Blue.ToArgb(), TexCache.LoadTex(pkg.ExportTable(pkg.FindObject("flag_f1") - 1), False).Bitmap.GetPixel(1, 1).ToArgb())
               End Sub)
    End Sub

    <Fact>
    Sub SaveAsWritesANewGuidAndReopensTheSameTextures()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser()
                   For Each sample As String In {Sample69, Sample61}
                       f.LoadFile(sample)
                       ' Each tile's text is joined to its full pixel list, so a reload that
                       ' changed any name, size, format or pixel fails the final comparison.
                       Dim before = Ui.Tiles(f).Zip(Images(f), Function(t, px) t & px).ToList()
                       Dim file As String = Path.Combine(Ui.TempDir(), "saved.utx")
                       Ui.SaveAs(f, file)
                       Assert.Equal("saved.utx - YTexBrowser", f.Text)
                       ' The file keeps its layout byte for byte but for the GUID: after the header's
                       ' tables from version 68, at the end of the file before.
                       Dim a As Byte() = IO.File.ReadAllBytes(sample), b As Byte() = IO.File.ReadAllBytes(file)
                       ' For Sample69 the 16 GUID bytes start at offset 36; for Sample61 they are
                       ' the last 16, so a 1000-byte file would give 984.
                       Dim guid As Integer = If(sample Is Sample69, 36, a.Length - 16)
                       Assert.Equal(a.Length, b.Length)
                       ' The GUID must be new, while every byte before and after it stays the same
                       ' and the length does not change.
                       Assert.NotEqual(a.Skip(guid).Take(16), b.Skip(guid).Take(16))
                       Assert.Equal(a.Take(guid).Concat(a.Skip(guid + 16)), b.Take(guid).Concat(b.Skip(guid + 16)))
                       f.LoadFile(file)
                       Assert.Equal(before, Ui.Tiles(f).Zip(Images(f), Function(t, px) t & px).ToList())
                   Next
               End Sub)
    End Sub

    <Fact>
    Sub AnimationsListTheSequenceAndPlayItsFrames()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Dim seq As String = "", frames As String = ""
                   Dim shown As New List(Of Bitmap)
                   Ui.Answer(Sub(d)
                                 Dim a As AnimationForm = d
                                 For Each it As ListViewItem In a.lvSeqs.Items
                                     seq &= String.Join(" ", it.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(x) x.Text)) & ";"
                                 Next
                                 a.lvSeqs.Items(0).Selected = True
                                 frames = String.Join(" ", a.lbFrames.Items.Cast(Of String)())
                                 ' The test pumps until an image shows and keeps it, then pumps
                                 ' until a different image replaces it, which shows the frames
                                 ' playing in turn.
                                 Ui.Pump(Function() a.PreviewControl1.Image IsNot Nothing)
                                 shown.Add(a.PreviewControl1.Image)
                                 Ui.Pump(Function() a.PreviewControl1.Image IsNot shown(0))
                                 shown.Add(a.PreviewControl1.Image)
                                 a.Close()
                             End Sub)
                   f.AnimationsToolStripMenuItem.PerformClick()
                   ' There is one sequence row, starting at Anim_f0 with its other columns, and
                   ' the frame list holds both frames in order.
                   Assert.Equal("Anim_f0 2 5 10;", seq)
                   Assert.Equal("Anim_f0 Anim_f1", frames)
                   ' The frames play in turn; a masked P8 frame keeps its transparent pixel.
                   Assert.Equal(Color.Yellow.ToArgb(), shown(0).GetPixel(1, 1).ToArgb())
                   Assert.Equal(Color.Cyan.ToArgb(), shown(1).GetPixel(1, 1).ToArgb())
                   Assert.Equal(0, shown(1).GetPixel(0, 0).A)
               End Sub)
    End Sub

    <Fact>
    Sub AnimationChainReachingAWalkedFrameIsReportedAsALoop()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Dim pkg As Package = f.BrowserControl1.Content(0).Items(0).Obj.Owner
                   ' Tile -> Anim_f0 -> Anim_f1 -> Anim_f0
                   Dim imp As ImportForm = Global.YTexBrowser.My.MyProject.Forms.ImportForm
                   imp.Pkg = pkg
                   imp.SetAnimation(New List(Of Integer) From {pkg.FindObject("Tile"), pkg.FindObject("Anim_f0")}, 5)
                   imp.SetAnimation(New List(Of Integer) From {pkg.FindObject("Anim_f1"), pkg.FindObject("Anim_f0")}, 5)
                   Dim report As String = "", seqs As Integer = -1
                   ' The report comes as a message before the animation window, so the window's
                   ' answer is set up inside the message's answer, before OK is pressed.
                   Ui.Answer(Sub(m)
                                 report = Ui.MessageText(m)
                                 Ui.Answer(Sub(d)
                                               seqs = CType(d, AnimationForm).lvSeqs.Items.Count
                                               d.Close()
                                           End Sub)
                                 Ui.Press(m, "OK")
                             End Sub)
                   f.AnimationsToolStripMenuItem.PerformClick()
                   ' The loop is named by where the walk began, Tile, and the window still opens
                   ' with one sequence.
                   Assert.Equal("Error: Detected a loop in sequence (Tile).", report)
                   Assert.Equal(1, seqs)
               End Sub)
    End Sub

    <Fact>
    Sub PreferencesAreKeptAndUsedByTheNextImport()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Ui.Answer(Sub(d)
                                 Dim p As PreferencesForm = d
                                 p.cbAskOverwrite.Checked = False
                                 p.cbFastDXT.Checked = True
                                 p.btnOK.PerformClick()
                             End Sub)
                   f.PreferencesToolStripMenuItem.PerformClick()
                   ' OK writes both choices to settings.
                   Assert.False(Settings.GetBool("import_ask_overwrite", True))
                   Assert.True(Settings.GetBool("import_fastdxt", False))
                   ' An existing name is now replaced without a question.
                   Dim png As String = Ui.Png(Path.Combine(Ui.TempDir(), "Brick.png"), Color.Blue, 8)
                   Dim asked As Boolean = False
                   ' guard is only set inside the import form's answer, so it is stopped after the
                   ' menu click returns.
                   Dim guard As System.Windows.Forms.Timer = Nothing
                   Ui.Answer(Sub(d)
                                 Dim imp As ImportForm = d
                                 imp.AddFiles({png})
                                 imp.rbFormatDXT1.Checked = True
                                 guard = Ui.Answer(Sub(m)
                                                       asked = True
                                                       Ui.Press(m, "No")
                                                   End Sub)
                                 imp.btnOK.PerformClick()
                             End Sub)
                   f.ImportToolStripMenuItem.PerformClick()
                   guard.Stop()
                   Assert.False(asked)
                   ' Brick is replaced in its group, now as DXT1, without a new tile, so the count
                   ' stays at five.
                   Assert.Contains("Walls:Brick (8x8) DXT1", Ui.Tiles(f))
                   Assert.Equal(5, Ui.Tiles(f).Count)
               End Sub)
    End Sub

    <Fact>
    Sub AboutShowsTheAboutText()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser()
                   Dim text As String = Nothing
                   Ui.Answer(Sub(m)
                                 text = Ui.MessageText(m)
                                 Ui.Press(m, "OK")
                             End Sub)
                   f.AboutToolStripMenuItem.PerformClick()
                   ' The text shown must match the resource text exactly.
                   Assert.Equal(Global.YTexBrowser.My.Resources.AboutText, text)
                   Assert.StartsWith("YTexBrowser", text)
               End Sub)
    End Sub

    <Fact>
    Sub FlushDecodesEveryTextureAgain()
        Ui.Run(Sub()
                   Dim f As BrowserForm = Ui.Browser(Sample69)
                   Dim tiles As List(Of String) = Ui.Tiles(f)
                   Dim icon As Bitmap = f.BrowserControl1.Content(0).Items(0).Icon
                   ' Before the flush, the tile's icon is the very bitmap the cache gives for that
                   ' texture when passed True.
                   Assert.Same(icon, TexCache.LoadTex(f.BrowserControl1.Content(0).Items(0).Obj, True).Bitmap)
                   f.FlushToolStripMenuItem.PerformClick()
                   Assert.Equal(tiles, Ui.Tiles(f))
                   ' After the flush, the tiles are the same, but the icon is a newly decoded
                   ' bitmap.
                   Assert.NotSame(icon, f.BrowserControl1.Content(0).Items(0).Icon)
               End Sub)
    End Sub

    ''' <summary>
    ''' Every tile's full texture as pixel values, in tile order.
    ''' </summary>
    Private Shared Function Images(ByVal f As BrowserForm) As List(Of String)
        ' Tiles are taken group by group in display order, so this list lines up with Ui.Tiles for
        ' the Zip in the save test; each entry joins a texture's ARGB values with commas.
        Return f.BrowserControl1.Content.SelectMany(Function(g) g.Items).Select(Function(i) String.Join(",", Ui.Pixels(TexCache.LoadTex(i.Obj, False).Bitmap).Select(Function(c) c.ToArgb()))).ToList()
    End Function

End Class
