' A replacement of the UPLib library, written for YTexBrowser from its callers.
Imports System.IO

Namespace PackageClasses
    Public Enum EObjectFlags
        [Public] = &H4
        LoadForClient = &H10000
        LoadForServer = &H20000
        LoadForEdit = &H40000
        Standalone = &H80000
    End Enum

    Public Enum EPropertyType
        ByteProperty = 1
        IntProperty = 2
        BoolProperty = 3
        FloatProperty = 4
        ObjectProperty = 5
        NameProperty = 6
        StringProperty = 7
        ClassProperty = 8
        ArrayProperty = 9
        StructProperty = 10
        VectorProperty = 11
        RotatorProperty = 12
        StrProperty = 13
        MapProperty = 14
        FixedArrayProperty = 15
    End Enum

    ' Reader and writer with the package's compact index encoding.
    Friend Class DataReader
        Inherits BinaryReader
        Public Sub New(b() As Byte)
            MyBase.New(New MemoryStream(b))
        End Sub
        Public Function ReadCompact() As Integer
            Dim b0 As Integer = ReadByte(), v As Integer = b0 And &H3F, sh As Integer = 6, b As Integer = b0
            If (b0 And &H40) <> 0 Then
                Do
                    b = ReadByte()
                    v = v Or ((b And &H7F) << sh)
                    sh += 7
                Loop While (b And &H80) <> 0
            End If
            Return If((b0 And &H80) <> 0, -v, v)
        End Function
    End Class

    Public Class DataWriter
        Inherits BinaryWriter
        Public Sub New(s As Stream)
            MyBase.New(s)
        End Sub
        Public Sub WriteCompact(v As Integer)
            Dim a As Integer = Math.Abs(v)
            Dim b As Integer = If(v < 0, &H80, 0) Or (a And &H3F)
            a >>= 6
            If a <> 0 Then b = b Or &H40
            Write(CByte(b))
            While a <> 0
                b = a And &H7F
                a >>= 7
                If a <> 0 Then b = b Or &H80
                Write(CByte(b))
            End While
        End Sub
    End Class

    ' An export's serialised bytes; W appends to them.
    Public Class ObjectData
        Private ReadOnly ms As New MemoryStream()
        Public ReadOnly W As New DataWriter(ms)
        Public Sub New(Optional bytes() As Byte = Nothing)
            If bytes IsNot Nothing Then ms.Write(bytes, 0, bytes.Length)
        End Sub
        Public Function ToArray() As Byte()
            Return ms.ToArray()
        End Function
    End Class

    Public Class ImportTableItem
        Public ClassPackage, ClassName, Package, ObjectName As Integer
    End Class

    Public Class ExportTableItem
        Public Owner As Package
        Public ClassRef, SuperRef, Package, ObjectName, ObjectFlags, OriginalOffset, OriginalSize As Integer
        Public Data As New ObjectData()

        Public Sub New(pkg As Package)
            Owner = pkg
        End Sub

        Public ReadOnly Property ObjectNameStr As String
            Get
                Return Owner.Names(ObjectName)
            End Get
        End Property

        Public Function GetProperties() As Core.Properties
            Return New Core.Properties(Owner, New DataReader(Data.ToArray()))
        End Function

        ' Leaves the entry in the table as an empty object that is no longer a texture.
        Public Sub NullOut()
            ClassRef = 0 : SuperRef = 0 : Package = 0 : ObjectFlags = 0
            ObjectName = Owner.AddName("None")
            Data = New ObjectData()
        End Sub
    End Class

    Public Class Package
        Public PackageVersion As Integer = 69
        Public ExportTable As New List(Of ExportTableItem)
        Friend ImportTable As New List(Of ImportTableItem)
        Friend Names As New List(Of String), NameFlags As New List(Of Integer)
        ' Before 68 the heritage table; the package GUID is its last entry.
        Friend Heritage As New List(Of Byte())
        Private Licensee As Integer, Flags As Integer = 1
        Private Shared ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)

        Public Sub New()
            Heritage.Add(Nothing)
            SetRandomGUID()
            AddName("None")
        End Sub

        Public Sub New(file As String)
            Dim r As New DataReader(IO.File.ReadAllBytes(file))
            r.ReadInt32()
            PackageVersion = r.ReadUInt16() : Licensee = r.ReadUInt16() : Flags = r.ReadInt32()
            Dim nc As Integer = r.ReadInt32(), no As Integer = r.ReadInt32()
            Dim ec As Integer = r.ReadInt32(), eo As Integer = r.ReadInt32()
            Dim ic As Integer = r.ReadInt32(), ipos As Integer = r.ReadInt32()
            If PackageVersion < 68 Then
                Dim hc As Integer = r.ReadInt32()
                r.BaseStream.Position = r.ReadInt32()
                For i As Integer = 1 To hc : Heritage.Add(r.ReadBytes(16)) : Next
            Else
                Heritage.Add(r.ReadBytes(16))
            End If
            r.BaseStream.Position = no
            For i As Integer = 1 To nc
                If PackageVersion >= 64 Then
                    Names.Add(Latin1.GetString(r.ReadBytes(r.ReadCompact())).TrimEnd(ChrW(0)))
                Else
                    Dim s As New Text.StringBuilder()
                    Dim c As Byte = r.ReadByte()
                    While c <> 0 : s.Append(ChrW(c)) : c = r.ReadByte() : End While
                    Names.Add(s.ToString())
                End If
                NameFlags.Add(r.ReadInt32())
            Next
            r.BaseStream.Position = ipos
            For i As Integer = 1 To ic
                ImportTable.Add(New ImportTableItem With {.ClassPackage = r.ReadCompact(), .ClassName = r.ReadCompact(), .Package = r.ReadInt32(), .ObjectName = r.ReadCompact()})
            Next
            r.BaseStream.Position = eo
            For i As Integer = 1 To ec
                Dim e As New ExportTableItem(Me) With {.ClassRef = r.ReadCompact(), .SuperRef = r.ReadCompact(), .Package = r.ReadInt32(), .ObjectName = r.ReadCompact(), .ObjectFlags = r.ReadInt32()}
                e.OriginalSize = r.ReadCompact()
                If e.OriginalSize > 0 Then e.OriginalOffset = r.ReadCompact()
                ExportTable.Add(e)
            Next
            For Each e As ExportTableItem In ExportTable
                r.BaseStream.Position = e.OriginalOffset
                e.Data = New ObjectData(r.ReadBytes(e.OriginalSize))
            Next
        End Sub

        Public Function GetShortObjectName(ref As Integer) As String
            If ref > 0 Then Return Names(ExportTable(ref - 1).ObjectName)
            If ref < 0 Then Return Names(ImportTable(-ref - 1).ObjectName)
            Return "None"
        End Function

        Public Function GetFullObjectName(ref As Integer, withClass As Boolean) As String
            Dim s As String = GetShortObjectName(ref), o As Integer = ref
            Do
                o = If(o > 0, ExportTable(o - 1).Package, ImportTable(-o - 1).Package)
                If o = 0 Then Exit Do
                s = GetShortObjectName(o) & "." & s
            Loop
            If Not withClass Then Return s
            Return If(ref > 0, GetShortObjectName(ExportTable(ref - 1).ClassRef), Names(ImportTable(-ref - 1).ClassName)) & " " & s
        End Function

        Public Function FindObject(name As String) As Integer
            Return ExportTable.FindIndex(Function(e) Utils.NameEq(e.ObjectNameStr, name)) + 1
        End Function

        Public Function AddName(name As String) As Integer
            Dim i As Integer = Names.FindIndex(Function(n) Utils.NameEq(n, name))
            If i >= 0 Then Return i
            Names.Add(name) : NameFlags.Add(&H70010)
            Return Names.Count - 1
        End Function

        Private Function FindImport(name As String) As Integer
            Return -(ImportTable.FindIndex(Function(m) Utils.NameEq(Names(m.ObjectName), name)) + 1)
        End Function

        Public Function AddImport(classPackage As String, className As String, outer As String, name As String) As Integer
            Dim m As New ImportTableItem With {.ClassPackage = AddName(classPackage), .ClassName = AddName(className), .Package = FindImport(outer), .ObjectName = AddName(name)}
            Dim i As Integer = ImportTable.FindIndex(Function(x) x.ClassPackage = m.ClassPackage AndAlso x.ClassName = m.ClassName AndAlso x.Package = m.Package AndAlso x.ObjectName = m.ObjectName)
            If i < 0 Then ImportTable.Add(m) : i = ImportTable.Count - 1
            Return -(i + 1)
        End Function

        Public Function AddExport(name As String, className As String, Optional outer As String = "None") As Integer
            Dim i As Integer = ExportTable.FindIndex(Function(x) Utils.NameEq(x.ObjectNameStr, name) AndAlso Utils.NameEq(GetShortObjectName(x.ClassRef), className))
            If i >= 0 Then Return i + 1
            ExportTable.Add(New ExportTableItem(Me) With {.ClassRef = FindImport(className), .ObjectName = AddName(name),
                .Package = If(Utils.NameEq(outer, "None"), 0, FindObject(outer)),
                .ObjectFlags = EObjectFlags.Public Or EObjectFlags.Standalone Or EObjectFlags.LoadForClient Or EObjectFlags.LoadForServer Or EObjectFlags.LoadForEdit})
            Return ExportTable.Count
        End Function

        Public Sub SetRandomGUID()
            Heritage(Heritage.Count - 1) = Guid.NewGuid().ToByteArray()
        End Sub

        Public Sub Save(file As String)
            Dim v As Integer = PackageVersion
            Dim ms As New MemoryStream(), w As New DataWriter(ms)
            ms.Position = If(v >= 68, 64, 44)
            Dim no As Long = ms.Position
            For i As Integer = 0 To Names.Count - 1
                Dim b() As Byte = Latin1.GetBytes(Names(i) & ChrW(0))
                If v >= 64 Then w.WriteCompact(b.Length)
                w.Write(b) : w.Write(NameFlags(i))
            Next
            Dim serial As New List(Of Integer), sizes As New List(Of Integer)
            For Each e As ExportTableItem In ExportTable
                serial.Add(CInt(ms.Position))
                Dim cls As String = GetShortObjectName(e.ClassRef)
                If v >= 63 AndAlso cls.EndsWith("Texture", StringComparison.OrdinalIgnoreCase) Then
                    w.Write(Textures.MoveMips(e, CInt(ms.Position)))
                Else
                    w.Write(e.Data.ToArray())
                End If
                sizes.Add(CInt(ms.Position) - serial(serial.Count - 1))
            Next
            Dim ipos As Long = ms.Position
            For Each m As ImportTableItem In ImportTable
                w.WriteCompact(m.ClassPackage) : w.WriteCompact(m.ClassName) : w.Write(m.Package) : w.WriteCompact(m.ObjectName)
            Next
            Dim eo As Long = ms.Position
            For i As Integer = 0 To ExportTable.Count - 1
                Dim e As ExportTableItem = ExportTable(i), size As Integer = sizes(i)
                w.WriteCompact(e.ClassRef) : w.WriteCompact(e.SuperRef) : w.Write(e.Package) : w.WriteCompact(e.ObjectName) : w.Write(e.ObjectFlags)
                w.WriteCompact(size)
                If size > 0 Then w.WriteCompact(serial(i))
            Next
            Dim ho As Long = ms.Position
            If v < 68 Then Heritage.ForEach(Sub(g) w.Write(g))
            ms.Position = 0
            w.Write(&H9E2A83C1) : w.Write(CUShort(v)) : w.Write(CUShort(Licensee)) : w.Write(Flags)
            w.Write(Names.Count) : w.Write(CInt(no)) : w.Write(ExportTable.Count) : w.Write(CInt(eo)) : w.Write(ImportTable.Count) : w.Write(CInt(ipos))
            If v < 68 Then
                w.Write(Heritage.Count) : w.Write(CInt(ho))
            Else
                w.Write(Heritage(Heritage.Count - 1)) : w.Write(1) : w.Write(ExportTable.Count) : w.Write(Names.Count)
            End If
            IO.File.WriteAllBytes(file, ms.ToArray())
        End Sub
    End Class
End Namespace
