' Hosts a texture browser over a package loaded into `pkg`: it lists the packages that own texture
' exports as groups, fills `BrowserControl1` with thumbnails drawn through `TexCache`, and drives
' export, clipboard copy, rename, delete, import and save on that package. `LoadFile` and
' `btnNew_Click` replace the package and clear the cache. `RefreshGroupList` then rebuilds the
' group combo, and `RefreshGroup` reloads the view through `LoadGroup`. Edits to export entries
' (rename, delete, import) are followed by `RefreshGroup` so the thumbnails reflect them.
' `Settings` persists the last directory, thumbnail size, view mode and window bounds between load
' and close.
Imports System.IO
Imports UPLib.PackageClasses
Imports UPLib

Partial Public Class BrowserForm

    ''' <summary>
    ''' The package being browsed. Form load sets it to an empty `Package`, so handlers can read it
    ''' before any file is opened.
    ''' </summary>
    Private pkg As Package
    ''' <summary>
    ''' Path the package was loaded from or last saved to. It is reset to "" for a new package, and
    ''' the save handler only pre-fills its dialog when this is non-empty.
    ''' </summary>
    Private pkgFile As String = ""
    ''' <summary>
    ''' Set while `RefreshGroupList` restores the combo selection, so the `SelectedIndexChanged`
    ''' handler does not reload the view in the middle of the rebuild.
    ''' </summary>
    Private DontRefresh As Boolean
    ''' <summary>
    ''' Holds the dropped image paths between the drop event and the `ImagesDroppedTimer` tick that
    ''' hands them to the import form.
    ''' </summary>
    Private DroppedImageFiles() As String

    ''' <summary>
    ''' The order matters: `pkg` must be replaced before `RefreshGroupList` reads it, and cached
    ''' thumbnails belong to the previous package, so the cache is cleared first. The file's folder
    ''' is stored as "dir" for the next open dialog.
    ''' </summary>
    Public Sub LoadFile(ByVal file As String)
        pkg = New Package(file)
        pkgFile = file
        TexCache.Clear()
        RefreshGroupList()
        Me.Text = Path.GetFileName(file) & " - " & "YTexBrowser"
        Settings.SetProp("dir", Path.GetDirectoryName(file))
        RefreshGroup()
    End Sub

    ''' <summary>
    ''' Rebuilds the combo in the same name-sorted order as `GetTexGroups`. The previous selection
    ''' is restored by text; if that name is gone, the first group is selected. Callers reload the
    ''' view themselves afterwards.
    ''' </summary>
    Public Sub RefreshGroupList()
        Dim remember As String = cmbGroup.Text

        cmbGroup.BeginUpdate()
        cmbGroup.Items.Clear()

        Dim l As List(Of Integer) = GetTexGroups(pkg)
        For i As Integer = 0 To l.Count - 1
            cmbGroup.Items.Add(pkg.GetShortObjectName(l(i)))
        Next

        If (cmbGroup.Items.Count <> 0) Then
            DontRefresh = True
            Dim k As Integer = cmbGroup.Items.IndexOf(remember)
            If (k = -1) Then
                cmbGroup.SelectedIndex = 0
            Else
                cmbGroup.SelectedIndex = k
            End If
            DontRefresh = False
        End If

        cmbGroup.EndUpdate()
    End Sub

    Public Sub RefreshGroup()
        ' Does nothing while `DontRefresh` is set. With "all" checked the group name is ignored;
        ' otherwise the combo's selected name picks the group.
        If (Not pkg Is Nothing) And (Not DontRefresh) Then
            If (cbAll.Checked) Then
                LoadGroup(EGroupMode.All, "")
            Else
                LoadGroup(EGroupMode.Group, cmbGroup.SelectedItem)
            End If
        End If
    End Sub

    Public Enum EGroupMode
        All
        Group
    End Enum

    ''' <summary>
    ''' Rebuilds the whole browser content. Every texture group is added as a header in both modes,
    ''' and each texture is then filed under the header whose `ObjRef` equals its `Package` through
    ''' `AddTexture`. `groupRef` stays 0 if no group name matches `group`, so in that case only
    ''' textures whose `Package` is 0 are shown.
    ''' </summary>
    Public Sub LoadGroup(ByVal mode As EGroupMode, ByVal group As String)
        LoadingForm.ShowAt(Me, "Loading...")

        BrowserControl1.Content.Clear()

        Dim groupRef As Integer = 0

        Dim l As List(Of Integer) = GetTexGroups(pkg)
        For i As Integer = 0 To l.Count - 1
            Dim name As String = pkg.GetShortObjectName(l(i))
            If (name = group) Then
                groupRef = l(i)
            End If
            BrowserControl1.Content.Add(New BrowserControl.Group() With {.Name = name, .ObjRef = l(i)})
        Next

        Dim n As Integer = 0
        For Each desc As ExportTableItem In pkg.ExportTable
            If (Utils.IsTexture(desc)) Then
                Select Case mode
                    Case EGroupMode.All
                        AddTexture(desc)
                    Case EGroupMode.Group
                        If (desc.Package = groupRef) Then
                            AddTexture(desc)
                        End If
                End Select
                ' Progress is reported only when the export index is a multiple of 16 and that
                ' entry is a texture. For example, with 101 exports, a texture at index 32 reports
                ' 32/100 = 0.32.
                If ((n And 15) = 0) Then
                    LoadingForm.SetProgress(CSng(n / (pkg.ExportTable.Count - 1)))
                End If
            End If
            n = n + 1
        Next

        ' Items are sorted by their display text. That text starts with the object name, so ties
        ' on name fall back to the size and format suffix.
        For i As Integer = 0 To BrowserControl1.Content.Count - 1
            BrowserControl1.Content(i).Items.Sort(Function(x As BrowserControl.Item, y As BrowserControl.Item) x.Text.CompareTo(y.Text))
        Next

        BrowserControl1.RefreshLayout()
        BrowserControl1.Refresh()

        LoadingForm.Close()
    End Sub

    ''' <summary>
    ''' Collects the distinct `Package` references of texture exports and sorts them by short object
    ''' name. `LoadGroup` and `RefreshGroupList` rely on this same order for the headers and the
    ''' combo. The `Contains` check is a linear scan per texture.
    ''' </summary>
    Public Shared Function GetTexGroups(ByVal pkg As Package) As List(Of Integer)
        Dim l As New List(Of Integer)()
        For n As Integer = 0 To pkg.ExportTable.Count - 1
            If (Utils.IsTexture(pkg.ExportTable(n))) Then
                Dim groupRef As Integer = pkg.ExportTable(n).Package
                If (Not l.Contains(groupRef)) Then
                    l.Add(groupRef)
                End If
            End If
        Next
        l.Sort(Function(x As Integer, y As Integer) pkg.GetShortObjectName(x).CompareTo(pkg.GetShortObjectName(y)))
        Return l
    End Function

    ''' <summary>
    ''' Builds one browser item from the cache entry. The label reads, for example, "Wall (256x256)
    ''' DXT1", with the full dimensions and the format. The item stores the export entry in `Obj`,
    ''' which the export, copy, rename, delete and preview handlers read back. This call passes True
    ''' to `LoadTex`, while those handlers pass False.
    ''' </summary>
    Public Sub AddTexture(ByVal tex As ExportTableItem)
        Dim cacheitem As TexCache.TexCacheItem = TexCache.LoadTex(tex, True)
        Dim i As New BrowserControl.Item(BrowserControl1)
        i.Text = tex.ObjectNameStr & " (" & cacheitem.FullWidth & "x" & cacheitem.FullHeight & ") " & cacheitem.Format
        i.Icon = cacheitem.Bitmap
        i.Obj = tex
        i.InnerSize = cacheitem.DesiredThumbSize
        BrowserControl1.AddItemUnder(i, tex.Package)
    End Sub

    Private Sub btnOpen_Click() Handles OpenToolStripMenuItem.Click
        OpenDlg.InitialDirectory = Settings.GetProp("dir", "")
        If (OpenDlg.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            LoadFile(OpenDlg.FileName)
        End If
    End Sub

    ''' <summary>
    ''' The combo is disabled while "all" is checked, since its selection is then ignored by
    ''' `RefreshGroup`.
    ''' </summary>
    Private Sub cbAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAll.CheckedChanged
        cmbGroup.Enabled = Not cbAll.Checked
        RefreshGroup()
    End Sub

    Private Sub cmbGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbGroup.SelectedIndexChanged
        RefreshGroup()
    End Sub

    ''' <summary>
    ''' Exports the selected texture's bitmap, defaulting the file name to the object name.
    ''' `TexCache.LoadTex` is called with False here, as in copy and batch export.
    ''' </summary>
    Private Sub ExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click, ExportToolStripMenuItem1.Click
        If (Not BrowserControl1.SelectedItem Is Nothing) Then
            Dim tex As ExportTableItem = BrowserControl1.SelectedItem.Obj
            ExportTexDlg.FileName = tex.ObjectNameStr
            If (ExportTexDlg.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                BitmapLoadSave.SaveBitmap(TexCache.LoadTex(tex, False).Bitmap, ExportTexDlg.FileName)
            End If
        End If
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click, CopyToolStripMenuItem1.Click
        If (Not BrowserControl1.SelectedItem Is Nothing) Then
            Dim cacheitem As TexCache.TexCacheItem = TexCache.LoadTex(BrowserControl1.SelectedItem.Obj, False)
            ' Formats containing "DXT" or equal to "RGBA8" trigger the warning shown before
            ' copying, which states that alpha will not be preserved on the clipboard.
            If (cacheitem.Format.Contains("DXT") Or cacheitem.Format = "RGBA8") Then
                MessageBox.Show("Warning: Alpha channel won't be preserved.", "Copy", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Clipboard.SetImage(cacheitem.Bitmap)
        End If
    End Sub

    ''' <summary>
    ''' Restores settings before anything else reads them. Stored bounds are applied only when the
    ''' window is not maximized, mirroring how `FormClosing` saves them. A single command-line
    ''' argument is opened as a package.
    ''' </summary>
    Private Sub BrowserForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Settings.Load()
        cbAll.Checked = Settings.GetBool("browser_all", True)
        TexCache.SetThumbSize(Settings.GetProp("browser_size", "64"), Settings.GetBool("browser_size_percent", False))
        Me.WindowState = If(Settings.GetBool("browser_maximized", False), FormWindowState.Maximized, FormWindowState.Normal)
        If (Me.WindowState = FormWindowState.Normal) Then
            Me.SetBounds(Settings.GetProp("browser_x", 100), Settings.GetProp("browser_y", 100), Settings.GetProp("browser_width", 500), Settings.GetProp("browser_height", 420))
        End If

        pkg = New Package()

        If (My.Application.CommandLineArgs.Count = 1) Then
            LoadFile(My.Application.CommandLineArgs(0))
        End If
    End Sub

    ''' <summary>
    ''' Shared by double-click and both preview menu items. The preview form is shown owned by this
    ''' form and then given the selected export entry.
    ''' </summary>
    Private Sub BrowserControl1_ItemDoubleClicked() Handles BrowserControl1.ItemDoubleClicked, PreviewToolStripMenuItem.Click, PreviewToolStripMenuItem1.Click
        If (Not BrowserControl1.SelectedItem Is Nothing) Then
            Dim pwind As New PreviewForm()
            pwind.Show(Me)
            pwind.SetTexture(BrowserControl1.SelectedItem.Obj)
        End If
    End Sub

    Private Sub BrowserControl1_ItemRightClicked(ByVal sender As Object, ByVal e As BrowserControl.ItemClickEventArgs) Handles BrowserControl1.ItemRightClicked
        TexRightClickMenu.Show(Control.MousePosition)
    End Sub

    Private Sub BrowserControl1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles BrowserControl1.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    ''' <summary>
    ''' Dropped files are treated as images only when every extension is in the listed set. In that
    ''' case they go to the import form on the next timer tick, after this handler has returned.
    ''' Otherwise only a single dropped file is opened as a package, and a mixed or multi-file drop
    ''' is ignored.
    ''' </summary>
    Private Sub BrowserControl1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles BrowserControl1.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim MyFiles() As String = e.Data.GetData(DataFormats.FileDrop)

            Dim NImageFiles As Integer = 0
            Dim i As Integer
            For i = 0 To MyFiles.GetUpperBound(0)
                Select Case (Path.GetExtension(MyFiles(i)).ToLower())
                    Case ".bmp", ".jpg", ".jpeg", ".png", ".gif", ".tif", ".tiff", ".pcx"
                        NImageFiles += 1
                End Select
            Next

            If (NImageFiles = MyFiles.GetLength(0)) Then
                DroppedImageFiles = MyFiles
                ImagesDroppedTimer.Start()
            Else
                If (MyFiles.GetLength(0) = 1) Then
                    LoadFile(MyFiles(0))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Window position and size are written only in the normal state, so closing while maximized
    ''' keeps the last restored bounds.
    ''' </summary>
    Private Sub BrowserForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Settings.SetBool("browser_all", cbAll.Checked)
        Settings.SetProp("browser_size", TexCache.ThumbSize)
        Settings.SetBool("browser_size_percent", TexCache.ThumbSizeIsPercent)
        Settings.SetBool("browser_maximized", Me.WindowState = FormWindowState.Maximized)

        If (Me.WindowState = FormWindowState.Normal) Then
            Settings.SetProp("browser_x", Me.Location.X)
            Settings.SetProp("browser_y", Me.Location.Y)
            Settings.SetProp("browser_width", Me.Width)
            Settings.SetProp("browser_height", Me.Height)
        End If

        Settings.Save()
    End Sub

    ''' <summary>
    ''' Writes each texture as a .bmp into "&lt;chosen folder&gt;/&lt;package file
    ''' name&gt;/&lt;group short name&gt;/&lt;object name&gt;.bmp", creating folders as needed.
    ''' </summary>
    Private Sub btnBatchExport_Click() Handles BatchExportToolStripMenuItem.Click
        If (Not BatchExportDlg.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Return
        End If

        Dim file As String = Path.GetFileNameWithoutExtension(pkgFile)
        Dim exportPath As String = Path.Combine(BatchExportDlg.SelectedPath, file)
        Directory.CreateDirectory(exportPath)

        LoadingForm.ShowAt(Me, "Exporting...")

        For n As Integer = 0 To pkg.ExportTable.Count - 1
            Dim obj As ExportTableItem = pkg.ExportTable(n)

            If (Utils.IsTexture(obj)) Then
                Dim pkg_path As String = Path.Combine(exportPath, pkg.GetShortObjectName(obj.Package))
                Dim f As String = Path.Combine(pkg_path, obj.ObjectNameStr & ".bmp")
                ' Names come from the package data. If a group or object name resolves outside the
                ' export folder (for example, one containing "..\.."), that texture is skipped
                ' without a message.
                If (Not IsInsideFolder(exportPath, pkg_path)) Or (Not IsInsideFolder(exportPath, f)) Then
                    Continue For
                End If
                Directory.CreateDirectory(pkg_path)
                BitmapLoadSave.SaveBitmap(TexCache.LoadTex(obj, False).Bitmap, f)

                ' Same every-16th-texture progress rule as in `LoadGroup`.
                If ((n And 15) = 0) Then
                    LoadingForm.SetProgress(CSng(n / (pkg.ExportTable.Count - 1)))
                End If
            End If
        Next

        LoadingForm.Close()
    End Sub

    ''' <summary>
    ''' Both paths are normalized with `GetFullPath` and stripped of trailing separators. The target
    ''' counts as inside if it equals the root or starts with the root plus a separator, compared
    ''' case-insensitively. For example, root "C:\out\pkg" accepts "C:\out\pkg\G\t.bmp" but rejects
    ''' "C:\out\pkgX\t.bmp" and "C:\out\pkg\..\t.bmp", which normalizes to "C:\out\t.bmp".
    ''' </summary>
    Private Shared Function IsInsideFolder(ByVal folder As String, ByVal target As String) As Boolean
        Dim root As String = Path.GetFullPath(folder).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Dim full As String = Path.GetFullPath(target).TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar)
        Return full.Equals(root, StringComparison.OrdinalIgnoreCase) OrElse full.StartsWith(root & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub btnSave_Click() Handles SaveToolStripMenuItem.Click
        If (pkgFile <> "") Then
            SaveDlg.FileName = pkgFile
            SaveDlg.InitialDirectory = Path.GetDirectoryName(pkgFile)
        End If
        If (SaveDlg.ShowDialog() = DialogResult.OK) Then
            ' A new random GUID is assigned to the package on every save, before writing.
            pkg.SetRandomGUID()
            pkg.Save(SaveDlg.FileName)
            pkgFile = SaveDlg.FileName
            Me.Text = Path.GetFileName(SaveDlg.FileName) & " - " & "YTexBrowser"
        End If
    End Sub

    ''' <summary>
    ''' The import form works directly on the current package, so after OK both the group list and
    ''' the view are rebuilt to show any new groups and textures.
    ''' </summary>
    Private Sub btnImport_Click() Handles ImportToolStripMenuItem.Click
        ImportForm.Pkg = pkg
        If (ImportForm.ShowDialog = Windows.Forms.DialogResult.OK) Then
            RefreshGroupList()
            RefreshGroup()
        End If
    End Sub

    Private Sub AboutLink_LinkClicked() Handles AboutToolStripMenuItem.Click
        MessageBox.Show(My.Resources.AboutText)
    End Sub

    ''' <summary>
    ''' `NullOut` is applied to the selected export entry and the view is reloaded. The group combo
    ''' is not rebuilt here.
    ''' </summary>
    Private Sub DeleteEvent() Handles DeleteToolStripMenuItem.Click, DeleteToolStripMenuItem1.Click
        If (Not BrowserControl1.SelectedItem Is Nothing) Then
            If (MessageBox.Show("Delete texture?", "Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes) Then
                BrowserControl1.SelectedItem.Obj.NullOut()
                RefreshGroup()
            End If
        End If

    End Sub

    Private Sub ImagesDroppedTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImagesDroppedTimer.Tick
        ' Stopped first so the modal import dialog is shown only once per drop. The file list is
        ' cleared before the dropped paths are added.
        ImagesDroppedTimer.Stop()
        ImportForm.Pkg = pkg
        ImportForm.ClearFiles()
        ImportForm.AddFiles(DroppedImageFiles)
        If (ImportForm.ShowDialog(Me) = DialogResult.OK) Then
            RefreshGroupList()
            RefreshGroup()
        End If
    End Sub

    ''' <summary>
    ''' The empty package replaces the current one and the cache is cleared. The combo is emptied
    ''' directly, so `RefreshGroup` then loads no group headers and no textures.
    ''' </summary>
    Private Sub btnNew_Click() Handles NewToolStripMenuItem.Click
        pkg = New Package()
        pkgFile = ""
        TexCache.Clear()
        cmbGroup.Items.Clear()
        Me.Text = "YTexBrowser"
        RefreshGroup()
    End Sub

    ''' <summary>
    ''' Each size handler sets the thumbnail size, where the second argument marks the value as a
    ''' percentage, then reloads the view so the thumbnails are rebuilt at that size.
    ''' </summary>
    Private Sub Size64StripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Size64StripMenuItem.Click
        TexCache.SetThumbSize(64, False)
        RefreshGroup()
    End Sub

    Private Sub Size128StripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Size128StripMenuItem.Click
        TexCache.SetThumbSize(128, False)
        RefreshGroup()
    End Sub

    Private Sub PreferencesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PreferencesToolStripMenuItem.Click
        PreferencesForm.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' A blank answer, which is also what `InputBox` returns on Cancel, leaves the name unchanged.
    ''' Otherwise the new name is added to the package's names and its returned index is stored in
    ''' `ObjectName`.
    ''' </summary>
    Private Sub RenameEvent() Handles RenameToolStripMenuItem.Click, RenameToolStripMenuItem1.Click
        If (Not BrowserControl1.SelectedItem Is Nothing) Then
            Dim tex As ExportTableItem = BrowserControl1.SelectedItem.Obj
            Dim newname As String = InputBox("Name name:", "Rename", tex.ObjectNameStr)
            If (newname <> "") Then
                tex.ObjectName = pkg.AddName(newname)
                RefreshGroup()
            End If
        End If
    End Sub

    Private Sub Size25PercToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Size25PercToolStripMenuItem.Click
        TexCache.SetThumbSize(25, True)
        RefreshGroup()
    End Sub

    Private Sub Size50PercToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Size50PercToolStripMenuItem.Click
        TexCache.SetThumbSize(50, True)
        RefreshGroup()
    End Sub

    Private Sub Size100PercToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Size100PercToolStripMenuItem.Click
        TexCache.SetThumbSize(100, True)
        RefreshGroup()
    End Sub

    Private Sub Size200PercToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Size200PercToolStripMenuItem.Click
        TexCache.SetThumbSize(200, True)
        RefreshGroup()
    End Sub

    ''' <summary>
    ''' F2 and Delete reuse the rename and delete menu handlers, including their null-selection
    ''' checks.
    ''' </summary>
    Private Sub BrowserControl1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BrowserControl1.KeyUp
        Select Case e.KeyCode
            Case Keys.F2
                RenameEvent()
            Case Keys.Delete
                DeleteEvent()
        End Select
    End Sub

    ''' <summary>
    ''' Discards all cached thumbnails, then rebuilds the groups and the view from the package.
    ''' </summary>
    Private Sub FlushToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FlushToolStripMenuItem.Click
        TexCache.Clear()
        RefreshGroupList()
        RefreshGroup()
    End Sub

    Private Sub New200ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles New200ToolStripMenuItem.Click
        ' `PackageVersion` must be set after `btnNew_Click`, because that call replaces `pkg`.
        btnNew_Click()
        pkg.PackageVersion = 61
    End Sub

    Private Sub AnimationsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnimationsToolStripMenuItem.Click
        ' The animation dialog is given the current package before it is shown.
        AnimationForm.SetPackage(pkg)
        AnimationForm.ShowDialog()
    End Sub
End Class
