' Turns a list of image files into texture exports inside `Pkg`. Files are gathered through the
' dialog or by drag and drop. On OK, each file goes to `ImportFile`, which splits animated GIFs
' into frames, and then each frame or image goes to `ImportBitmap`. There it is converted to
' 32-bit and resized to power-of-two sides, optionally given mip levels, then palettized or
' DXT-encoded and written as a texture export, plus a palette export when palettized. The returned
' object refs can then be chained into an animation. `Pkg` must be set before the form loads,
' because `Load` reads its version and groups; every option is restored on load and stored on
' close through `Settings`.
Imports UPLib.Textures
Imports UPLib.PackageClasses

Public Class ImportForm
    Public Pkg As Package
    ''' <summary>
    ''' Object refs gathered here are 1-based export indices, as `SetAnimation` subtracts 1 from
    ''' each. The `Finally` block closes the progress display and the dialog even if an import
    ''' throws, and in that case the exception leaves before the animation step runs.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim out_objrefs As New List(Of Integer)

        LoadingForm.ShowAt(Me, "Importing...")
        Try
            For i As Integer = 0 To lvFiles.Items.Count - 1
                Dim path As String = CStr(lvFiles.Items(i).Tag)
                Dim name As String = lvFiles.Items(i).Text

                out_objrefs.AddRange(ImportFile(path, name))

                ' `/` is floating-point division here, so with 3 files the progress goes 0.333,
                ' 0.667, 1.
                LoadingForm.SetProgress((i + 1) / lvFiles.Items.Count)
            Next
        Finally
            LoadingForm.Close()
            ClearFiles()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End Try

        If cbAnimation.Checked Then
            ' A declined file returns 0 and takes no part in the chain.
            out_objrefs.RemoveAll(Function(r) r = 0)
            SetAnimation(out_objrefs, CSng(nuFrameRate.Value))
        End If
    End Sub
    ''' <summary>
    ''' Reads each texture, edits its properties and writes it back. For refs [5, 7, 9], texture 5
    ''' gets both frame rates and AnimNext=7, texture 7 gets AnimNext=9, and texture 9, the last,
    ''' gets neither.
    ''' </summary>
    Sub SetAnimation(ByVal texObjRefs As List(Of Integer), ByVal frameRate As Single)
        For i As Integer = 0 To texObjRefs.Count - 1
            Dim exp = Pkg.ExportTable(texObjRefs(i) - 1)
            Dim tex = GetTexture(exp)

            If i = 0 Then
                tex.Props.SetPropFloat("MinFrameRate", frameRate)
                tex.Props.SetPropFloat("MaxFrameRate", frameRate)
            End If
            If i < texObjRefs.Count - 1 Then
                tex.Props.SetProp("AnimNext", EPropertyType.ObjectProperty, texObjRefs(i + 1))
            End If

            SetTexture(exp, tex)
        Next
    End Sub

    ''' <summary>
    ''' Returns the very same bitmap when no change is needed, and `ImportBitmap` relies on that
    ''' reference identity to decide what to dispose.
    ''' </summary>
    Function ScaleToPowerOfTwo(ByVal bmp As Bitmap) As Bitmap
        Dim maxsize As Integer = CInt(cmbMaxSize.SelectedItem)

        If IsPowerOfTwo(bmp.Width) And IsPowerOfTwo(bmp.Height) And bmp.Width <= maxsize And bmp.Height <= maxsize Then Return bmp

        ' Only the larger side beyond the limit sets the factor. With a limit of 512, a 1000x300
        ' image gets 0.512, giving 512x154, which nearest rounding makes 512x128 and round-up
        ' makes 512x256.
        Dim ScaleFactor As Single = 1
        If (bmp.Width > maxsize) And (bmp.Width >= bmp.Height) Then ScaleFactor = maxsize / bmp.Width
        ' Strict `>` leaves square images to the previous line, so the factor is computed once.
        If (bmp.Height > maxsize) And (bmp.Height > bmp.Width) Then ScaleFactor = maxsize / bmp.Height

        Dim outp As New Bitmap(GetNearestPowerOfTwo(CInt(bmp.Width * ScaleFactor)), GetNearestPowerOfTwo(CInt(bmp.Height * ScaleFactor)))

        Dim g As Graphics = Graphics.FromImage(outp)
        ' Border mode draws the source unscaled at the top-left corner, so smoothing is not set
        ' for it.
        If Not rbP2_AddBorder.Checked Then
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        End If

        If rbP2_Scale.Checked Then
            g.DrawImage(bmp, 0, 0, outp.Width, outp.Height)
        ElseIf rbP2_AddBorder.Checked Then
            g.DrawImage(bmp, 0, 0)
        ElseIf rbP2_InnerFit.Checked Or rbP2_OuterFit.Checked Then
            Dim sdest As SizeF
            Dim ofs As PointF
            Utils.FitImage(New Point(0, 0), outp.Size, bmp.Size, sdest, ofs, rbP2_OuterFit.Checked)
            g.DrawImage(bmp, ofs.X, ofs.Y, sdest.Width, sdest.Height)
        End If
        g.Dispose()

        Return outp
    End Function

    ''' <summary>
    ''' Only powers from 1 to 65536 are checked, so zero, negatives and anything larger give False.
    ''' </summary>
    Function IsPowerOfTwo(ByVal num As Integer) As Boolean
        Dim t As Integer = 1
        While t <= 65536
            If num = t Then Return True
            t <<= 1
        End While
        Return False
    End Function
    ''' <summary>
    ''' In nearest mode ties keep the smaller power, because only a strictly smaller distance
    ''' replaces the best: 96 is 32 from both 64 and 128 and gives 64. Zero or negative input gives
    ''' 1 in either mode. In round-up mode, a value over 65536 ends the loop and returns 0.
    ''' </summary>
    Function GetNearestPowerOfTwo(ByVal num As Integer) As Integer
        Dim bestDistance As Integer = 999999
        Dim outp As Integer = 0
        Dim roundUp As Boolean = rbP2R_Up.Checked
        Dim t As Integer = 1
        While t <= 65536
            If roundUp Then
                If t >= num Then Return t
            Else
                If Math.Abs(num - t) < bestDistance Then
                    bestDistance = Math.Abs(num - t)
                    outp = t
                End If
            End If
            t <<= 1
        End While
        Return outp
    End Function

    ''' <summary>
    ''' The first level is a full-size redrawn copy, not `bmp` itself. Each later level halves both
    ''' sides, clamped at 1, and the loop stops once both reach 1, so no 1x1 level is added unless
    ''' the input is 1x1. A 256x64 input gives 8 levels, from 256x64 down to 2x1.
    ''' </summary>
    Public Function GenerateMips(ByVal bmp As Bitmap) As List(Of Bitmap)
        Dim outp As New List(Of Bitmap)
        Dim w As Integer = bmp.Width
        Dim h As Integer = bmp.Height
        Do
            Dim mip As New Bitmap(w, h)
            Using g As Graphics = Graphics.FromImage(mip)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(bmp, 0, 0, w, h)
            End Using
            outp.Add(mip)
            w = Math.Max(1, w >> 1)
            h = Math.Max(1, h >> 1)
        Loop While Not (w = 1 And h = 1)
        Return outp
    End Function

    ''' <summary>
    ''' Keeps ASCII letters, digits, underscore and hyphen and turns every other character into an
    ''' underscore, so length is unchanged: "my tex.v2" becomes "my_tex_v2".
    ''' </summary>
    Function LegalizeName(ByVal name As String) As String
        Dim outp As New System.Text.StringBuilder
        Dim c, b As Char
        For i As Integer = 0 To name.Length - 1
            c = name(i)
            b = Nothing
            Dim a As Integer = AscW(c)
            If (a >= AscW("A") And a <= AscW("Z")) _
            Or (a >= AscW("a") And a <= AscW("z")) _
            Or (a >= AscW("0") And a <= AscW("9")) _
            Or (c = "_") Or (c = "-") Then
                b = c
            Else
                b = "_"c
            End If
            outp.Append(b)
        Next
        Return outp.ToString
    End Function

    Function ImportFile(ByVal file As String, ByVal name As String) As List(Of Integer)
        Dim bmp As Bitmap = BitmapLoadSave.LoadBitmap(file)
        Dim out_objrefs As New List(Of Integer)
        ' Only a `.gif` with more than one time frame is split; each frame becomes its own texture
        ' named with suffixes `_f0`, `_f1` and so on.
        If IO.Path.GetExtension(file).ToLower = ".gif" AndAlso bmp.GetFrameCount(Imaging.FrameDimension.Time) > 1 Then
            For i As Integer = 0 To bmp.GetFrameCount(Imaging.FrameDimension.Time) - 1
                bmp.SelectActiveFrame(Imaging.FrameDimension.Time, i)
                Dim newname As String = name + "_f" + CStr(i)
                out_objrefs.Add(ImportBitmap(bmp, newname))
            Next
        Else
            out_objrefs.Add(ImportBitmap(bmp, name))
        End If
        bmp.Dispose()
        Return out_objrefs
    End Function

    ''' <summary>
    ''' Returns the new texture's 1-based export ref, or 0 when the user declines to replace an
    ''' existing object of that name.
    ''' </summary>
    Function ImportBitmap(ByVal bmp As Bitmap, ByVal name As String) As Integer
        Dim replace As Boolean = False
        Dim existingID As Integer = Pkg.FindObject(name)
        ' When the prompt setting is off, an existing object is replaced silently.
        If existingID <> 0 Then
            If Settings.GetBool("import_ask_overwrite", True) Then
                If MessageBox.Show(Pkg.GetFullObjectName(existingID, True) + " already exists. Replace?", "", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.No Then Return 0
            End If
            replace = True
        End If

        ' For masked 8-bit output from an 8-bit source whose palette has no entry with alpha below
        ' 128, entry 0 is made transparent so it becomes the mask colour. `Palette` returns a
        ' copy, which is why it is assigned back.
        If bmp.PixelFormat = Drawing.Imaging.PixelFormat.Format8bppIndexed And rbFormatP8Masked.Checked Then
            Dim pal As Drawing.Imaging.ColorPalette = bmp.Palette
            Dim hasMskTransparency As Boolean = False
            For t As Integer = 0 To pal.Entries.GetUpperBound(0)
                If pal.Entries(t).A < 128 Then
                    hasMskTransparency = True
                    Exit For
                End If
            Next
            If Not hasMskTransparency Then pal.Entries(0) = Color.Transparent
            bmp.Palette = pal
        End If
        bmp = ConvertTo32bit(bmp)
        Dim bmp32 As Bitmap = bmp
        ' The 32-bit intermediate is disposed only when scaling produced a new bitmap; otherwise
        ' it is the bitmap carried forward.
        bmp = ScaleToPowerOfTwo(bmp)
        If bmp IsNot bmp32 Then bmp32.Dispose()

        Dim dofastdxt As Boolean = Settings.GetBool("import_fastdxt", False)
        Dim dodither As Boolean = Settings.GetBool("import_dither", False)

        Dim format As ETextureFormat
        Dim hasAlpha, hasMskAlpha As Boolean
        hasAlpha = False
        hasMskAlpha = False
        Dim palettized As Boolean = False
        If rbFormatP8.Checked Then
            format = ETextureFormat.TEXF_P8
            palettized = True
        ElseIf rbFormatP8Masked.Checked Then
            format = ETextureFormat.TEXF_P8 : hasMskAlpha = True : palettized = True
        ElseIf rbFormatDXT1.Checked Then
            format = ETextureFormat.TEXF_DXT1
        ElseIf rbFormatDXT1Masked.Checked Then
            format = ETextureFormat.TEXF_DXT1 : hasMskAlpha = True
        ElseIf rbFormatDXT3.Checked Then
            format = ETextureFormat.TEXF_DXT3 : hasAlpha = True
        ElseIf rbFormatDXT5.Checked Then
            format = ETextureFormat.TEXF_DXT5 : hasAlpha = True
        End If

        Dim bmp_List As List(Of Bitmap)
        If cbMipMaps.Checked Then
            bmp_List = GenerateMips(bmp)
        Else
            bmp_List = New List(Of Bitmap) : bmp_List.Add(bmp)
        End If

        ' The class imports below give Core or Engine as their third argument, and these two
        ' package imports are added beforehand.
        Pkg.AddImport("Core", "Package", "None", "Core")
        Pkg.AddImport("Core", "Package", "None", "Engine")

        If palettized Then
            ' The list's bitmaps are replaced by palettized copies, so the old ones are released;
            ' bmp itself, the list's only one without mip-maps, is still read below and released at the end.
            Dim unpalettized As New List(Of Bitmap)(bmp_List)
            unpalettized.Remove(bmp)
            TextureImporting.PalettizeBitmapsBright(bmp_List, hasMskAlpha, dodither)
            For Each b In unpalettized : b.Dispose() : Next
            ' The palette export's colours come from the first entry of the list once it has been
            ' palettized.
            Dim pal = bmp_List(0).Palette.Entries
            Dim palexp As New ExportTableItem(Pkg)
            palexp.ClassRef = Pkg.AddImport("Core", "Class", "Engine", "Palette")
            palexp.ObjectName = Pkg.AddName(name + "_Palette")
            palexp.ObjectFlags = EObjectFlags.LoadForClient + EObjectFlags.LoadForEdit + EObjectFlags.LoadForServer + EObjectFlags.Standalone + EObjectFlags.Public
            SetPalette(palexp, pal)
            Pkg.ExportTable.Add(palexp)
        End If

        ' Each list entry becomes one mip level, in list order, encoded in the chosen format.
        Dim tex As New Texture(Pkg, bmp.Width, bmp.Height, format)
        For i As Integer = 0 To bmp_List.Count - 1
            Dim data() As Byte
            Select Case format
                Case ETextureFormat.TEXF_P8 : data = TextureImporting.GetIndexedBitmapData(bmp_List(i))
                Case ETextureFormat.TEXF_DXT1 : data = TextureImporting.EncodeDXT(bmp_List(i), 1, dofastdxt)
                Case ETextureFormat.TEXF_DXT3 : data = TextureImporting.EncodeDXT(bmp_List(i), 3, dofastdxt)
                Case ETextureFormat.TEXF_DXT5 : data = TextureImporting.EncodeDXT(bmp_List(i), 5, dofastdxt)
            End Select
            tex.MipMaps.Add(New MipMap With {.Data = data, .Width = bmp_List(i).Width, .Height = bmp_List(i).Height})
        Next
        For Each b In bmp_List : b.Dispose() : Next
        bmp.Dispose()
        If hasAlpha Then tex.Props.SetProp("bAlphaBlend", EPropertyType.BoolProperty, 1)
        If hasMskAlpha Then tex.Props.SetProp("bMasked", EPropertyType.BoolProperty, 1)
        ' The palette export was appended last, so its 1-based ref equals the current export
        ' count. This must be read before `AddExport` below adds the texture.
        If palettized Then tex.Props.SetProp("Palette", EPropertyType.ObjectProperty, Pkg.ExportTable.Count)

        Pkg.AddImport("Core", "Class", "Engine", "Texture")
        ' `AddExport` returns a 1-based index, hence the `- 1` on the next line.
        Dim export As Integer = Pkg.AddExport(name, "Texture")
        Dim exp As ExportTableItem = Pkg.ExportTable(export - 1)
        ' A replaced texture keeps its existing group; a new one is placed in the chosen group, or
        ' at ref 0 for "None".
        If Not replace Then exp.Package = AddGroup(Pkg, cmbGroup.Text)
        SetTexture(exp, tex)
        ' On replacement the texture's cache entry is dropped and its original offset and size are
        ' reset to 0.
        If replace Then
            TexCache.UncacheTex(exp)
            exp.OriginalOffset = 0 : exp.OriginalSize = 0
        End If

        Return export
    End Function

    ''' <summary>
    ''' Returns 0 for "None", compared via `NameEq`, otherwise the group's 1-based export ref.
    ''' Comparing export counts before and after `AddExport` tells whether a new Package export was
    ''' created, and only a new one gets the compact name index of "None" written into its data.
    ''' </summary>
    Public Shared Function AddGroup(ByVal pkg As Package, ByVal group As String) As Integer
        If UPLib.Utils.NameEq(group, "None") Then Return 0
        pkg.AddImport("Core", "Class", "Core", "Package")
        Dim numexps As Integer = pkg.ExportTable.Count
        Dim packageobj As Integer = pkg.AddExport(group, "Package", "None")
        If numexps <> pkg.ExportTable.Count Then
            pkg.ExportTable(packageobj - 1).Data.W.WriteCompact(pkg.AddName("None"))
        End If
        Return packageobj
    End Function

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        If OpenDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            AddFiles(OpenDlg.FileNames)
        End If
    End Sub
    Sub AddFiles(ByVal files() As String)
        lvFiles.BeginUpdate()
        For i As Integer = 0 To files.GetUpperBound(0)
            ' The list item shows the legalized file name, which becomes the object name, while
            ' `Tag` keeps the full path that the OK handler loads.
            lvFiles.Items.Add(LegalizeName(IO.Path.GetFileNameWithoutExtension(files(i)))).Tag = files(i)
        Next
        lvFiles.EndUpdate()
    End Sub
    Sub ClearFiles()
        lvFiles.Items.Clear()
    End Sub

    Private Sub ImportForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The stored value is the combo index; the OK path reads the selected item itself as the
        ' pixel limit.
        cmbMaxSize.SelectedIndex = CInt(Settings.GetProp("import_maxsizelog", "9"))

        'Setup np2 options
        Dim np2_rounding_method As String = Settings.GetProp("import_np2_rounding", "nearest")
        ' An unrecognized stored value leaves every button of the group as set in the designer.
        If np2_rounding_method = "nearest" Then
            rbP2R_Nearest.Checked = True
        ElseIf np2_rounding_method = "up" Then
            rbP2R_Up.Checked = True
        End If
        Dim np2_behavior As String = Settings.GetProp("import_np2_behavior", "stretch")
        If np2_behavior = "stretch" Then
            rbP2_Scale.Checked = True
        ElseIf np2_behavior = "border" Then
            rbP2_AddBorder.Checked = True
        ElseIf np2_behavior = "inner" Then
            rbP2_InnerFit.Checked = True
        ElseIf np2_behavior = "outer" Then
            rbP2_OuterFit.Checked = True
        End If

        Dim format As String = Settings.GetProp("import_format", "p8")
        If format = "p8" Then
            rbFormatP8.Checked = True
        ElseIf format = "p8_masked" Then
            rbFormatP8Masked.Checked = True
        ElseIf format = "dxt1" Then
            rbFormatDXT1.Checked = True
        ElseIf format = "dxt1_masked" Then
            rbFormatDXT1Masked.Checked = True
        ElseIf format = "dxt3" Then
            rbFormatDXT3.Checked = True
        ElseIf format = "dxt5" Then
            rbFormatDXT5.Checked = True
        End If

        cbMipMaps.Checked = Settings.GetBool("import_mips", True)
        cbAnimation.Checked = Settings.GetBool("import_anim", False)
        nuFrameRate.Value = CDec(Utils.StrToNum(Settings.GetProp("import_anim_rate", "10")))

        ' The warning does not block the import; versions 61 to 69 pass silently.
        If Pkg.PackageVersion < 61 Or Pkg.PackageVersion > 69 Then
            MessageBox.Show("Importing textures is not guaranteed to work for this package version.")
        End If

        'Get all groups (components) in the package
        cmbGroup.Items.Clear()
        Dim texpks As List(Of Integer) = BrowserForm.GetTexGroups(Pkg)
        For i As Integer = 0 To texpks.Count - 1
            cmbGroup.Items.Add(Pkg.GetShortObjectName(texpks(i)))
        Next
        ' Defaults to the group currently chosen in the browser, or "None" when that is empty.
        If BrowserForm.cmbGroup.Text <> "" Then
            cmbGroup.Text = BrowserForm.cmbGroup.Text
        Else
            cmbGroup.Text = "None"
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        lvFiles.BeginUpdate()
        ' Removing an item shrinks `SelectedItems`, so the first entry is removed repeatedly until
        ' none remain.
        While (lvFiles.SelectedItems.Count > 0)
            lvFiles.SelectedItems(0).Remove()
        End While
        lvFiles.EndUpdate()
    End Sub

    Private Sub ImportForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' When no button of a group is checked, an empty string is stored, which `Load` then
        ' matches to nothing.
        Dim s As String = ""
        Settings.SetProp("import_maxsizelog", CStr(cmbMaxSize.SelectedIndex))

        s = ""
        If rbP2R_Nearest.Checked Then
            s = "nearest"
        ElseIf rbP2R_Up.Checked Then
            s = "up"
        End If
        Settings.SetProp("import_np2_rounding", s)

        s = ""
        If rbP2_Scale.Checked Then
            s = "stretch"
        ElseIf rbP2_AddBorder.Checked Then
            s = "border"
        ElseIf rbP2_InnerFit.Checked Then
            s = "inner"
        ElseIf rbP2_OuterFit.Checked Then
            s = "outer"
        End If
        Settings.SetProp("import_np2_behavior", s)

        s = ""
        If rbFormatP8.Checked Then
            s = "p8"
        ElseIf rbFormatP8Masked.Checked Then
            s = "p8_masked"
        ElseIf rbFormatDXT1.Checked Then
            s = "dxt1"
        ElseIf rbFormatDXT1Masked.Checked Then
            s = "dxt1_masked"
        ElseIf rbFormatDXT3.Checked Then
            s = "dxt3"
        ElseIf rbFormatDXT5.Checked Then
            s = "dxt5"
        End If
        Settings.SetProp("import_format", s)

        Settings.SetBool("import_mips", cbMipMaps.Checked)
        Settings.SetBool("import_anim", cbAnimation.Checked)
        Settings.SetProp("import_anim_rate", Utils.NumToStr(CSng(nuFrameRate.Value)))
    End Sub

    ''' <summary>
    ''' Non-file drags keep the default effect, so they cannot be dropped.
    ''' </summary>
    Private Sub lvFiles_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFiles.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.All
        End If
    End Sub

    Private Sub lvFiles_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lvFiles.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            AddFiles(CType(e.Data.GetData(DataFormats.FileDrop), String()))
        End If
    End Sub
End Class
