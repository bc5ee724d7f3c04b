Imports System.Threading

''' <summary>
''' Runs each test as the program runs: on one STA thread of its own, where the forms, their
''' default instances and the modal dialogs live. A dialog is answered the way a user would.
''' </summary>
Module Ui

    Public ReadOnly Samples As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "shared", "samples"))

    Sub Run(ByVal body As Action)
        Dim err As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    ' A settings folder of its own: each test starts from the defaults.
                                    Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", TempDir())
                                    Settings.Load()
                                    body()
                                Catch ex As Exception
                                    err = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        t.Join()
        If err IsNot Nothing Then Throw New Exception(err.ToString())
    End Sub

    Function TempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "ytex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>
    ''' The next window that opens, other than the loading bar, is handed to act once it shows.
    ''' The timer is returned so that a test can withdraw an answer that was not needed.
    ''' </summary>
    Function Answer(ByVal act As Action(Of Form)) As System.Windows.Forms.Timer
        Dim t As New System.Windows.Forms.Timer With {.Interval = 150}
        Dim before As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x.Visible AndAlso Not before.Contains(x) AndAlso Not TypeOf x Is LoadingForm)
                               If f Is Nothing Then Return
                               t.Stop()
                               act(f)
                           End Sub
        t.Start()
        Return t
    End Function

    Function Find(ByVal c As Control, ByVal pred As Func(Of Control, Boolean)) As Control
        If pred(c) Then Return c
        For Each k As Control In c.Controls
            Dim r As Control = Find(k, pred)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    Sub Press(ByVal f As Form, ByVal button As String)
        CType(Find(f, Function(c) TypeOf c Is Button AndAlso c.Text.Replace("&", "") = button), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Types into a file dialog's name box or an input box, then presses the button.
    ''' </summary>
    Sub Type(ByVal f As Form, ByVal text As String, ByVal button As String)
        Find(f, Function(c) TypeOf c Is TextBox OrElse (TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown AndAlso Not c.GetType().Name.StartsWith("Dir"))).Text = text
        Press(f, button)
    End Sub

    ''' <summary>
    ''' The program's main window as the program starts it: the default instance, shown, with
    ''' the given package opened through File > Open.
    ''' </summary>
    Function Browser(Optional ByVal file As String = Nothing) As BrowserForm
        Dim f As BrowserForm = Global.YTexBrowser.My.MyProject.Forms.BrowserForm
        f.Show()
        If file IsNot Nothing Then
            Answer(Sub(d) Type(d, file, "Open"))
            f.OpenToolStripMenuItem.PerformClick()
        End If
        Return f
    End Function

    Function Tiles(ByVal f As BrowserForm) As List(Of String)
        Dim l As New List(Of String)
        For Each g In f.BrowserControl1.Content
            For Each i In g.Items
                l.Add(g.Name & ":" & i.Text)
            Next
        Next
        Return l
    End Function

    ''' <summary>
    ''' Raises a control's input event (OnKeyUp, OnMouseClick ...) as the window system would.
    ''' </summary>
    Sub Raise(ByVal c As Control, ByVal handler As String, ByVal e As EventArgs)
        c.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
    End Sub

    Sub SelectTile(ByVal f As BrowserForm, ByVal name As String)
        f.BrowserControl1.SelectedItem = f.BrowserControl1.Content.SelectMany(Function(g) g.Items).First(Function(i) i.Obj.ObjectNameStr = name)
    End Sub

    Sub SaveAs(ByVal f As BrowserForm, ByVal file As String)
        Answer(Sub(d) Type(d, file, "Save"))
        f.SaveToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' The pixels of a decoded texture, row by row.
    ''' </summary>
    Function Pixels(ByVal bmp As Bitmap) As Color()
        Dim l As New List(Of Color)
        For y As Integer = 0 To bmp.Height - 1
            For x As Integer = 0 To bmp.Width - 1
                l.Add(bmp.GetPixel(x, y))
            Next
        Next
        Return l.ToArray()
    End Function

    ''' <summary>
    ''' The text of a message box (Mono draws it, so it is read from the box itself).
    ''' </summary>
    Function MessageText(ByVal box As Form) As String
        Return box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)
    End Function

    ''' <summary>
    ''' Lets the window system run until the condition holds, as a user would wait.
    ''' </summary>
    Sub Pump(ByVal until As Func(Of Boolean))
        Dim limit As Date = Date.Now.AddSeconds(10)
        While Not until()
            If Date.Now > limit Then Throw New TimeoutException()
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Function Png(ByVal file As String, ByVal c As Color, ByVal size As Integer) As String
        Using b As New Bitmap(size, size)
            Using g As Graphics = Graphics.FromImage(b)
                g.Clear(c)
            End Using
            b.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

End Module
