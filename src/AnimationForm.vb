' Builds texture animation sequences from a package and plays them in a preview. SetPackage calls
' GetSequences, which links textures through their AnimNext property into chains, then lists one
' row per chain with the Sequence kept in the row's Tag. Selecting exactly one row passes that
' Sequence to SetSequence, which lists its frames and starts AnimTimer, and each tick shows one
' frame. curSeq and nextFrame are the state shared by SetSequence and the tick handler.
Imports UPLib.Core
Imports UPLib.PackageClasses

Public Class AnimationForm

    Private Class Sequence
        Public Name As String
        Public MinFrameRate As Single
        Public MaxFrameRate As Single
        Public Frames As New List(Of Frame)
    End Class
    Private Class Frame
        Public Name As String
        Public Bitmap As Bitmap
        Public Sub New(ByVal tci As TexCache.TexCacheItem)
            Me.Name = tci.Obj.ObjectNameStr
            Me.Bitmap = tci.Bitmap
            ' Masked P8 bitmaps are stored after conversion with Utils.ConvertTo32bit, and other
            ' formats are kept as loaded.
            If tci.Format = "P8" And tci.IsMasked Then
                Me.Bitmap = Utils.ConvertTo32bit(Me.Bitmap)
            End If
        End Sub
    End Class

    Private curSeq As Sequence
    Private nextFrame As Integer = 0

    Public Sub SetPackage(ByVal pkg As Package)
        lbFrames.Items.Clear()
        PreviewControl1.Image = Nothing
        Dim seqs As List(Of Sequence) = GetSequences(pkg)

        lvSeqs.BeginUpdate()
        lvSeqs.Items.Clear()
        For i As Integer = 0 To seqs.Count - 1
            Dim lvi As ListViewItem = lvSeqs.Items.Add(seqs(i).Name)
            lvi.SubItems.Add(CStr(seqs(i).Frames.Count))
            lvi.SubItems.Add(CStr(seqs(i).MinFrameRate))
            lvi.SubItems.Add(CStr(seqs(i).MaxFrameRate))
            lvi.Tag = seqs(i)
        Next
        lvSeqs.EndUpdate()

        SetSequence(Nothing)
    End Sub

    Private Function GetSequences(ByVal pkg As Package) As List(Of Sequence)
        LoadingForm.ShowAt(Me, "Loading...")
        Dim ret As New List(Of Sequence)
        Try
            ' Keys are 1-based export references (index + 1) and values are AnimNext references,
            ' with zero values skipped, so a frame with no key ends its chain. For example,
            ' exports 0 and 1 with AnimNext 2 and 0 give {1→2}.
            Dim nextOf As New Dictionary(Of Integer, Integer)
            Dim firsts As New List(Of Integer)
            ' Indexed by 0-based export position and marks frames already placed in a sequence, so
            ' a repeated reference can be reported as a loop.
            Dim done(pkg.ExportTable.Count - 1) As Boolean
            For i As Integer = 0 To pkg.ExportTable.Count - 1
                If Utils.IsTexture(pkg.ExportTable(i)) Then
                    Dim props As Properties = pkg.ExportTable(i).GetProperties()
                    Dim anim_next As Integer = props.GetInt("AnimNext", 0)
                    If Not anim_next = 0 Then
                        nextOf.Add(i + 1, anim_next)
                    End If
                End If
            Next
            ' A chain head is any key that no entry's value points to. In {1→2}, key 1 is a head.
            ' A chain that only forms a cycle has no head and produces no sequence.
            For Each kvp1 As KeyValuePair(Of Integer, Integer) In nextOf
                Dim has_prev As Boolean = False
                For Each kvp2 As KeyValuePair(Of Integer, Integer) In nextOf
                    If kvp2.Value = kvp1.Key Then
                        has_prev = True
                        Exit For
                    End If
                Next
                If Not has_prev Then
                    firsts.Add(kvp1.Key)
                End If
            Next

            For i As Integer = 0 To firsts.Count - 1
                Dim seq As New Sequence
                Dim frameRef As Integer = firsts(i)
                Dim eti As ExportTableItem = pkg.ExportTable(frameRef - 1)
                seq.Name = eti.ObjectNameStr
                Dim props As Properties = eti.GetProperties()
                ' Rates are read from the head frame only and default to 10 when the property is
                ' absent.
                seq.MinFrameRate = props.GetFloat("MinFrameRate", 10.0!)
                seq.MaxFrameRate = props.GetFloat("MaxFrameRate", 10.0!)
                done(frameRef - 1) = True
                ' Follows nextOf from the head and adds one frame per step. With {1→2}, it adds
                ' exports 0 and 1, then stops because 2 is not a key. On a loop, the frames
                ' gathered so far are kept.
                Do
                    seq.Frames.Add(New Frame(TexCache.LoadTex(eti, False)))
                    done(frameRef - 1) = True
                    If nextOf.ContainsKey(frameRef) AndAlso Not nextOf(frameRef) = 0 Then
                        frameRef = nextOf(frameRef)
                        If done(frameRef - 1) Then
                            MessageBox.Show("Error: Detected a loop in sequence (" & seq.Name & ").")
                            Exit Do
                        End If
                        eti = pkg.ExportTable(frameRef - 1)
                    Else
                        Exit Do
                    End If
                Loop
                ret.Add(seq)
                LoadingForm.SetProgress(CSng((i + 1) / firsts.Count))
            Next
        Finally
            ' Runs even when loading throws, so the loading form is always closed.
            LoadingForm.Close()
        End Try
        Return ret
    End Function

    Private Sub SetSequence(ByVal seq As Sequence)
        curSeq = seq

        lbFrames.BeginUpdate()
        lbFrames.Items.Clear()
        If Not seq Is Nothing Then
            For Each frame As Frame In curSeq.Frames
                lbFrames.Items.Add(frame.Name)
            Next
        End If
        lbFrames.EndUpdate()

        If Not seq Is Nothing Then
            ' Only MaxFrameRate sets the speed: 10 fps gives 1000 / 10 = 100 ms.
            AnimTimer.Interval = CInt(1000.0! / curSeq.MaxFrameRate)
            nextFrame = 0
            AnimTimer.Start()
        Else
            AnimTimer.Stop()
        End If

        PreviewControl1.Image = Nothing
    End Sub

    Private Sub lvSeqs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvSeqs.SelectedIndexChanged
        ' Zero or several selected rows clear the frame list and stop playback.
        If lvSeqs.SelectedItems.Count = 1 Then
            SetSequence(DirectCast(lvSeqs.SelectedItems(0).Tag, Sequence))
        Else
            SetSequence(Nothing)
        End If
    End Sub

    Private Sub AnimTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnimTimer.Tick
        ' curSeq is set whenever the timer runs, because SetSequence starts it only for a non-null
        ' sequence.
        PreviewControl1.Image = curSeq.Frames(nextFrame).Bitmap
        ' Wraps back to the start: with 3 frames, ticks show 0, 1, 2, 0, and so on.
        nextFrame = (nextFrame + 1) Mod curSeq.Frames.Count
    End Sub
End Class
