' Stand-in for the host CAD system (not the real product): the drawing database and its own
' plain-text drawing file, one object a line, fields split by tabs. It is not a DWG reader.
Imports System.Globalization
Imports System.IO
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Class Database
        Implements IDisposable
        Private ReadOnly Objects As New Dictionary(Of Long, DBObject)
        Private NextHandle As Long = 1
        Private ReadMode As FileOpenMode
        Private ReadOnly LayerTableObj As New LayerTable
        Private ReadOnly LinetypeTableObj As New LinetypeTable
        Private ReadOnly BlockTableObj As New BlockTable
        Friend ReadOnly Layouts As New List(Of Layout)
        Friend CurrentLayout As Layout

        Public ReadOnly Property TransactionManager As New TransactionManager
        Public ReadOnly Property Filename As String = ""
        Public Property Clayer As ObjectId
        Public ReadOnly Property SecurityParameters As Object

        ''' <summary>The stand-in fills a database only from its drawing file, so both flags are
        ''' taken as given: the tables start empty.</summary>
        Public Sub New(buildDefaultDrawing As Boolean, noDocument As Boolean)
            Register(LayerTableObj)
            Register(LinetypeTableObj)
            Register(BlockTableObj)
        End Sub

        Public ReadOnly Property LayerTableId As ObjectId
            Get
                Return LayerTableObj.ObjectId
            End Get
        End Property
        Public ReadOnly Property LinetypeTableId As ObjectId
            Get
                Return LinetypeTableObj.ObjectId
            End Get
        End Property
        Public ReadOnly Property BlockTableId As ObjectId
            Get
                Return BlockTableObj.ObjectId
            End Get
        End Property

        ''' <summary>Gives a new object its handle, or keeps the one read from the file.</summary>
        Friend Sub Register(obj As DBObject)
            If obj.HandleValue = 0 Then obj.HandleValue = NextHandle
            NextHandle = Math.Max(NextHandle, obj.HandleValue + 1)
            obj.Db = Me
            Objects(obj.HandleValue) = obj
        End Sub

        ''' <summary>
        ''' AutoCAD raises eUnknownHandle for an unknown handle when createIfNotFound is False. This
        ''' stub ignores createIfNotFound and identifier and returns a null ObjectId instead.
        ''' </summary>
        Public Function GetObjectId(createIfNotFound As Boolean, objHandle As Handle, identifier As Integer) As ObjectId
            Dim found As DBObject = Nothing
            Objects.TryGetValue(objHandle.Value, found)
            Return New ObjectId(found)
        End Function

        ''' <summary>
        ''' Empty here, while AutoCAD's Dispose releases the native database behind the object.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

#Region "Drawing file"

        Private Shared Function P3(text As String) As Point3d
            Dim v = Array.ConvertAll(text.Split(","c), Function(t) Double.Parse(t, CultureInfo.InvariantCulture))
            Return New Point3d(v(0), v(1), If(v.Length > 2, v(2), 0))
        End Function
        ''' <summary>Vertices are points split by spaces.</summary>
        Private Shared Function Points(text As String) As IEnumerable(Of Point3d)
            Return text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Select(AddressOf P3)
        End Function
        Private Shared Function F(pt As Point3d) As String
            Return Num(pt.X) & "," & Num(pt.Y) & "," & Num(pt.Z)
        End Function
        Private Function Block(name As String) As BlockTableRecord
            Return CType(BlockTableObj(name).GetObject(OpenMode.ForRead), BlockTableRecord)
        End Function

        ''' <summary>Reads the stand-in's drawing file. A save back to the same file later needs
        ''' OpenForReadAndWriteNoShare.</summary>
        Public Sub ReadDwgFile(fileName As String, mode As FileOpenMode, allowCPConversion As Boolean, password As String)
            If Not File.Exists(fileName) Then Throw New Runtime.Exception("eFileNotFound: " & fileName)
            _Filename = Path.GetFullPath(fileName)
            ReadMode = mode
            Dim header As String() = {}
            For Each line In File.ReadAllLines(fileName)
                If line.Trim() = "" OrElse line.StartsWith("#") Then Continue For
                Dim f = line.Split(ControlChars.Tab)
                If f(0) = "HEADER" Then
                    header = f
                    Continue For
                End If
                Dim h = Convert.ToInt64(f(1), 16)
                Select Case f(0)
                    Case "LTYPE"
                        LinetypeTableObj.Add(New LinetypeTableRecord With {.HandleValue = h, .Name = f(2)})
                    Case "LAYER"
                        LayerTableObj.Add(New LayerTableRecord With {.HandleValue = h, .Name = f(2),
                            .Color = Color.FromColorIndex(ColorMethod.ByAci, Short.Parse(f(3))),
                            .LinetypeObjectId = LinetypeTableObj(f(4)), .IsLocked = f(5) = "1"})
                    Case "BLOCK"
                        BlockTableObj.Add(New BlockTableRecord With {.HandleValue = h, .Name = f(2), .Kind = f(3), .PathName = f(4)})
                    Case "LAYOUT"
                        Dim lay As New Layout With {.HandleValue = h, .LayoutName = f(2), .TabOrder = Integer.Parse(f(3)), .BlockTableRecordId = BlockTableObj(f(4))}
                        Register(lay)
                        Layouts.Add(lay)
                    Case Else
                        Block(f(2)).AppendEntity(ReadEntity(f, h))
                End Select
            Next
            For Each field In header
                If field.StartsWith("CLAYER=") Then Clayer = LayerTableObj(field.Substring(7))
                If field.StartsWith("CTAB=") Then CurrentLayout = Layouts.Find(Function(l) l.LayoutName = field.Substring(5))
            Next
        End Sub

        ''' <summary>Fields: type, handle, owner block, layer, then the type's own.</summary>
        Private Function ReadEntity(f As String(), h As Long) As Entity
            Dim ent As Entity
            Select Case f(0)
                Case "CIRCLE"
                    ent = New Circle With {.Center = P3(f(4)), .Radius = Double.Parse(f(5), CultureInfo.InvariantCulture)}
                Case "LWPOLYLINE"
                    Dim pl As New Polyline With {.Closed = f(4) = "1"}
                    pl.Vertices.AddRange(Points(f(5)).Select(Function(pt) New Point2d(pt.X, pt.Y)))
                    ent = pl
                Case "POLYLINE"
                    Dim pl As New Polyline3d With {.Closed = f(4) = "1"}
                    pl.Vertices.AddRange(Points(f(5)))
                    ent = pl
                Case "TEXT", "MTEXT"
                    ent = If(f(0) = "TEXT", New DBText, New MText)
                    CType(ent, DBText).Position = P3(f(4))
                    CType(ent, DBText).TextString = f(5)
                Case "INSERT"
                    Dim btrId = BlockTableObj(f(4))
                    Dim scale = P3(f(6))
                    ent = New BlockReference With {.BlockTableRecord = btrId, .Position = P3(f(5)),
                        .ScaleFactors = New Scale3d(scale.X, scale.Y, scale.Z),
                        .Rotation = Double.Parse(f(7), CultureInfo.InvariantCulture),
                        .DynamicBlockTableRecord = If(f(8) = "", btrId, BlockTableObj(f(8)))}
                Case "VIEWPORT"
                    Dim vp As New Viewport With {.On = f(4) = "1"}
                    For Each entry In f.Skip(5)
                        Dim code = Short.Parse(entry.Substring(0, entry.IndexOf(":"c)))
                        Dim text = entry.Substring(entry.IndexOf(":"c) + 1)
                        vp.XCodes.Add(code)
                        vp.XValues.Add(If(code = 1070, CObj(Short.Parse(text)), If(code >= 1040 AndAlso code <= 1042, CObj(Double.Parse(text, CultureInfo.InvariantCulture)), text)))
                    Next
                    ent = vp
                Case Else
                    Throw New Runtime.Exception("eUnknownObject: " & f(0))
            End Select
            ent.HandleValue = h
            ent.Layer = f(3)
            Return ent
        End Function

        Private Shared Function EntityLine(ent As Entity) As String
            Dim head = ent.DxfName & vbTab & ent.Handle.ToString() & vbTab & ent.Owner.Name & vbTab & ent.Layer & vbTab
            Select Case True
                Case TypeOf ent Is Circle
                    Dim c = CType(ent, Circle)
                    Return head & F(c.Center) & vbTab & Num(c.Radius)
                Case TypeOf ent Is Polyline
                    Dim pl = CType(ent, Polyline)
                    Return head & If(pl.Closed, "1", "0") & vbTab & String.Join(" ", pl.Vertices.ConvertAll(Function(v) Num(v.X) & "," & Num(v.Y)))
                Case TypeOf ent Is Polyline3d
                    Dim pl = CType(ent, Polyline3d)
                    Return head & If(pl.Closed, "1", "0") & vbTab & String.Join(" ", pl.Vertices.ConvertAll(AddressOf F))
                Case TypeOf ent Is DBText
                    Dim t = CType(ent, DBText)
                    Return head & F(t.Position) & vbTab & t.TextString
                Case TypeOf ent Is BlockReference
                    Dim br = CType(ent, BlockReference)
                    Dim s = br.ScaleFactors
                    Return head & br.Name & vbTab & F(br.Position) & vbTab & F(New Point3d(s.X, s.Y, s.Z)) & vbTab & Num(br.Rotation) & vbTab &
                        If(br.IsDynamicBlock, CType(br.DynamicBlockTableRecord.GetObject(OpenMode.ForRead), BlockTableRecord).Name, "")
                Case Else
                    Dim vp = CType(ent, Viewport)
                    Dim entries = Enumerable.Range(0, vp.XCodes.Count).Select(Function(i) vp.XCodes(i) & ":" & Convert.ToString(vp.XValues(i), CultureInfo.InvariantCulture))
                    Return head & If(vp.On, "1", "0") & String.Concat(entries.Select(Function(e) vbTab & e))
            End Select
        End Function

        ''' <summary>Writes the drawing file. Writing over the file this database was read from
        ''' is refused unless it was opened with OpenForReadAndWriteNoShare.</summary>
        Public Sub SaveAs(fileName As String, bBakAndRename As Boolean, version As DwgVersion, security As Object)
            ' bBakAndRename, version and security are ignored here, and the text format is always
            ' written; AutoCAD saves a DWG file in the requested version.
            Dim target = Path.GetFullPath(fileName)
            If target = Filename AndAlso ReadMode <> FileOpenMode.OpenForReadAndWriteNoShare Then
                Throw New Runtime.Exception("eFileSharingViolation: " & fileName)
            End If
            Dim lines As New List(Of String)
            Dim layer = CType(Clayer.GetObject(OpenMode.ForRead, True), LayerTableRecord)
            lines.Add("HEADER" & vbTab & "CLAYER=" & layer.Name & vbTab & "CTAB=" & CurrentLayout.LayoutName)
            For Each lt In LinetypeTableObj.Records
                lines.Add("LTYPE" & vbTab & lt.Handle.ToString() & vbTab & lt.Name)
            Next
            For Each rec As LayerTableRecord In LayerTableObj.Records
                If rec.IsErased Then Continue For
                Dim ltName = If(rec.LinetypeObjectId.IsNull, "Continuous", CType(rec.LinetypeObjectId.GetObject(OpenMode.ForRead), LinetypeTableRecord).Name)
                lines.Add(String.Join(vbTab, "LAYER", rec.Handle.ToString(), rec.Name, rec.Color.ColorIndex, ltName, If(rec.IsLocked, "1", "0")))
            Next
            For Each btr As BlockTableRecord In BlockTableObj.Records
                lines.Add(String.Join(vbTab, "BLOCK", btr.Handle.ToString(), btr.Name, btr.Kind, btr.PathName))
            Next
            For Each lay In Layouts
                lines.Add(String.Join(vbTab, "LAYOUT", lay.Handle.ToString(), lay.LayoutName, lay.TabOrder, CType(lay.BlockTableRecordId.GetObject(OpenMode.ForRead), BlockTableRecord).Name))
            Next
            For Each btr As BlockTableRecord In BlockTableObj.Records
                lines.AddRange(btr.Entities.Where(Function(e) Not e.IsErased).Select(AddressOf EntityLine))
            Next
            File.WriteAllLines(fileName, lines)
        End Sub

#End Region

    End Class

End Namespace
