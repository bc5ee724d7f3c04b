' A replacement of the UPLib library, written for YTexBrowser from its callers.
Imports UPLib.PackageClasses

Namespace Core
    ' An object's tagged property list. Tags are kept as read, so unknown ones are written back unchanged.
    Public Class Properties
        Private Class Tag
            Public N As Integer, Info As Byte, Head() As Byte, Value() As Byte
        End Class
        Private ReadOnly Pkg As Package
        Private ReadOnly Tags As New List(Of Tag)
        Private Shared ReadOnly Sizes() As Integer = {1, 2, 4, 12, 16}

        Public Sub New(pkg As Package)
            Me.Pkg = pkg
        End Sub

        ' Reads tags up to the name None; r is left just after it.
        Friend Sub New(pkg As Package, r As DataReader)
            Me.Pkg = pkg
            Dim s As IO.Stream = r.BaseStream
            Do
                Dim n As Integer = r.ReadCompact()
                If Utils.NameEq(pkg.Names(n), "None") Then Exit Do
                Dim info As Byte = r.ReadByte(), start As Long = s.Position, size As Integer
                If (info And 15) = EPropertyType.StructProperty Then r.ReadCompact()
                Select Case (info >> 4) And 7
                    Case 5 : size = r.ReadByte()
                    Case 6 : size = r.ReadUInt16()
                    Case 7 : size = r.ReadInt32()
                    Case Else : size = Sizes((info >> 4) And 7)
                End Select
                If (info And 15) = EPropertyType.BoolProperty Then
                    size = 0
                ElseIf (info And &H80) <> 0 Then
                    ' Array index: 1, 2 or 4 bytes by its top bits.
                    Dim b As Byte = r.ReadByte()
                    If (b And &H80) <> 0 Then r.ReadBytes(If((b And &H40) <> 0, 3, 1))
                End If
                Dim hlen As Integer = CInt(s.Position - start)
                s.Position = start
                Tags.Add(New Tag With {.N = n, .Info = info, .Head = r.ReadBytes(hlen), .Value = r.ReadBytes(size)})
            Loop
        End Sub

        Friend Sub Write(w As DataWriter)
            For Each t As Tag In Tags
                w.WriteCompact(t.N) : w.Write(t.Info) : w.Write(t.Head) : w.Write(t.Value)
            Next
            w.WriteCompact(Pkg.AddName("None"))
        End Sub

        Private Function Find(name As String) As Tag
            Return Tags.Find(Function(t) Utils.NameEq(Pkg.Names(t.N), name))
        End Function

        Public Function GetInt(name As String, def As Integer) As Integer
            Dim t As Tag = Find(name)
            If t Is Nothing Then Return def
            Select Case t.Info And 15
                Case EPropertyType.BoolProperty : Return t.Info >> 7
                Case EPropertyType.ByteProperty : Return t.Value(0)
                Case EPropertyType.IntProperty : Return BitConverter.ToInt32(t.Value, 0)
                Case EPropertyType.ObjectProperty, EPropertyType.NameProperty : Return New DataReader(t.Value).ReadCompact()
            End Select
            Return def
        End Function

        Public Function GetFloat(name As String, def As Single) As Single
            Dim t As Tag = Find(name)
            If t Is Nothing OrElse (t.Info And 15) <> EPropertyType.FloatProperty Then Return def
            Return BitConverter.ToSingle(t.Value, 0)
        End Function

        Public Sub SetProp(name As String, type As EPropertyType, value As Integer)
            Select Case type
                Case EPropertyType.BoolProperty : Put(name, type, {}, value <> 0)
                Case EPropertyType.ByteProperty : Put(name, type, {CByte(value)})
                Case EPropertyType.IntProperty : Put(name, type, BitConverter.GetBytes(value))
                Case Else
                    Dim ms As New IO.MemoryStream()
                    Call New DataWriter(ms).WriteCompact(value)
                    Put(name, type, ms.ToArray())
            End Select
        End Sub

        Public Sub SetPropFloat(name As String, value As Single)
            Put(name, EPropertyType.FloatProperty, BitConverter.GetBytes(value))
        End Sub

        ' Replaces the tag's value or adds the tag.
        Private Sub Put(name As String, type As EPropertyType, value() As Byte, Optional bool As Boolean = False)
            Dim t As Tag = Find(name)
            If t Is Nothing Then
                t = New Tag With {.N = Pkg.AddName(name)}
                Tags.Add(t)
            End If
            Dim code As Integer = Array.IndexOf(Sizes, value.Length)
            t.Head = {}
            If type = EPropertyType.BoolProperty Then
                code = If(bool, 8, 0)
            ElseIf code < 0 Then
                code = 5 : t.Head = {CByte(value.Length)}
            End If
            t.Info = CByte(type Or (code << 4))
            t.Value = value
        End Sub
    End Class
End Namespace
