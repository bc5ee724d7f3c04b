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
    ''' The next modal dialog that opens is handed to act once it shows.
    ''' </summary>
    Sub Answer(ByVal act As Action(Of Form))
        Dim t As New System.Windows.Forms.Timer With {.Interval = 200}
        Dim shown As Integer = Application.OpenForms.Count
        AddHandler t.Tick, Sub()
                               If Application.OpenForms.Count <= shown Then Return
                               t.Stop()
                               act(Application.OpenForms(Application.OpenForms.Count - 1))
                           End Sub
        t.Start()
    End Sub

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

    Sub Key(ByVal c As Control, ByVal k As Keys, Optional ByVal up As Boolean = False)
        c.GetType().GetMethod(If(up, "OnKeyUp", "OnKeyDown"), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New KeyEventArgs(k)})
    End Sub

End Module
