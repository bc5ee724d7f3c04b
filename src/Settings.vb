Imports System.IO

''' <summary>
''' Program settings as key=value lines in a text file in the user's application-data folder.
''' Values are kept as strings; callers pass and read numbers through them.
''' </summary>
Module Settings

    Private Values As New Dictionary(Of String, String)

    Private ReadOnly Property FileName() As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "YTexBrowser", "settings.txt")
        End Get
    End Property

    ''' <summary>
    ''' Without a file every key falls back to the caller's default.
    ''' </summary>
    Sub Load()
        Values.Clear()
        If Not File.Exists(FileName) Then Return
        For Each line As String In File.ReadAllLines(FileName)
            Dim k As Integer = line.IndexOf("="c)
            If k > 0 Then Values(line.Substring(0, k)) = line.Substring(k + 1)
        Next
    End Sub

    Sub Save()
        Directory.CreateDirectory(Path.GetDirectoryName(FileName))
        Dim lines As New List(Of String)
        For Each kvp As KeyValuePair(Of String, String) In Values
            lines.Add(kvp.Key & "=" & kvp.Value)
        Next
        File.WriteAllLines(FileName, lines)
    End Sub

    Function GetProp(ByVal key As String, ByVal def As String) As String
        Dim value As String = Nothing
        If Values.TryGetValue(key, value) Then Return value
        Return def
    End Function

    Sub SetProp(ByVal key As String, ByVal value As String)
        Values(key) = value
    End Sub

    Function GetBool(ByVal key As String, ByVal def As Boolean) As Boolean
        Return GetProp(key, If(def, "1", "0")) = "1"
    End Function

    Sub SetBool(ByVal key As String, ByVal value As Boolean)
        SetProp(key, If(value, "1", "0"))
    End Sub

End Module
