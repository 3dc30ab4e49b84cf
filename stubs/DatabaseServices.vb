' Stand-in for the host CAD system (not the real product): the drawing database the plug-ins
' read and change, written from their calls alone. Objects live in memory; a transaction hands
' back the objects themselves and needs no rollback.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Interop.Common

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>
    ''' Imitates the DatabaseServices types as plain in-memory objects. An ObjectId holds a
    ''' reference to its object, so GetObject on an ObjectId, a Transaction or the
    ''' TransactionManager hands back that same object whatever the open mode, and edits show at
    ''' once. Symbol tables, block records and viewports keep their contents in lists that Database
    ''' fills and saves.
    ''' </summary>
    Public Enum OpenMode
        ForRead
        ForWrite
    End Enum

    Public Enum FileOpenMode
        OpenForReadAndReadShare
        OpenForReadAndWriteNoShare
        OpenForReadAndAllShare
    End Enum

    Public Enum DwgVersion
        Current
        AC1024
    End Enum

    Public Enum Poly3dType
        SimplePoly
    End Enum

    ''' <summary>DXF group codes the plug-ins filter and look up by.</summary>
    Public Enum DxfCode
        [Operator] = -4
        Start = 0
        Handle = 5
    End Enum

    Public Structure TypedValue
        Public ReadOnly Property TypeCode As Integer
        Public ReadOnly Property Value As Object
        Public Sub New(typeCode As Integer, value As Object)
            Me.TypeCode = typeCode
            Me.Value = value
        End Sub
    End Structure

    Public Class ResultBuffer
        Private ReadOnly Values As TypedValue()
        Public Sub New(ParamArray values As TypedValue())
            Me.Values = values
        End Sub
        Public Function AsArray() As TypedValue()
            Return Values
        End Function
    End Class

    Public Structure Handle
        Public ReadOnly Property Value As Long
        Public Sub New(value As Long)
            Me.Value = value
        End Sub
        ''' <summary>Handles are shown as upper-case hex, as in the drawing file.</summary>
        Public Overrides Function ToString() As String
            Return Value.ToString("X")
        End Function
    End Structure

    Public Structure ObjectId
        Friend ReadOnly Target As DBObject
        Friend Sub New(target As DBObject)
            Me.Target = target
        End Sub
        Public ReadOnly Property IsNull As Boolean
            Get
                Return Target Is Nothing
            End Get
        End Property
        Public ReadOnly Property IsErased As Boolean
            Get
                Return Target IsNot Nothing AndAlso Target.IsErased
            End Get
        End Property
        ''' <summary>
        ''' mode and forceOnLockedLayer are ignored here, so an entity on a locked layer opens for
        ''' write without error. AutoCAD throws eOnLockedLayer in that case unless
        ''' forceOnLockedLayer is True.
        ''' </summary>
        Public Function GetObject(mode As OpenMode, Optional openErased As Boolean = False, Optional forceOnLockedLayer As Boolean = False) As DBObject
            If Target Is Nothing Then Throw New Runtime.Exception("eNullObjectId")
            If Target.IsErased AndAlso Not openErased Then Throw New Runtime.Exception("eWasErased")
            Return Target
        End Function
        Public Shared Operator =(a As ObjectId, b As ObjectId) As Boolean
            Return a.Target Is b.Target
        End Operator
        Public Shared Operator <>(a As ObjectId, b As ObjectId) As Boolean
            Return a.Target IsNot b.Target
        End Operator
        Public Overrides Function Equals(obj As Object) As Boolean
            Return TypeOf obj Is ObjectId AndAlso DirectCast(obj, ObjectId) = Me
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return If(Target Is Nothing, 0, Target.GetHashCode())
        End Function
    End Structure

    Public MustInherit Class DBObject
        Implements IDisposable
        Friend HandleValue As Long
        Friend Db As Database
        Public ReadOnly Property IsErased As Boolean

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return New ObjectId(Me)
            End Get
        End Property
        Public ReadOnly Property Handle As Handle
            Get
                Return New Handle(HandleValue)
            End Get
        End Property
        Public ReadOnly Property Database As Database
            Get
                Return Db
            End Get
        End Property
        ''' <summary>The object as the COM side sees it: in the stand-in, the object itself.</summary>
        Public ReadOnly Property AcadObject As Object
            Get
                Return Me
            End Get
        End Property
        ''' <summary>The class name as the COM side reports it, e.g. AcDbViewport.</summary>
        Public ReadOnly Property ObjectName As String
            Get
                ' The .NET type name is used as is, so DBText gives AcDbDBText and Polyline3d
                ' gives AcDbPolyline3d, where AutoCAD reports AcDbText and AcDb3dPolyline.
                Return "AcDb" & [GetType]().Name
            End Get
        End Property
        Public Sub [Erase]()
            [Erase](True)
        End Sub
        ''' <summary>Erase(False) brings an erased object back.</summary>
        Public Sub [Erase](erasing As Boolean)
            _IsErased = erasing
        End Sub
        ''' <summary>
        ''' Empty here, because every object is already writable. AutoCAD switches an object opened
        ''' for read to write.
        ''' </summary>
        Public Sub UpgradeOpen()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class TransactionManager
        Public Function StartTransaction() As Transaction
            Return New Transaction()
        End Function
        Public Function GetObject(id As ObjectId, mode As OpenMode, Optional openErased As Boolean = False) As DBObject
            Return id.GetObject(mode, openErased)
        End Function
    End Class

    Public Class Transaction
        Implements IDisposable
        Public Function GetObject(id As ObjectId, mode As OpenMode, Optional openErased As Boolean = False, Optional forceOnLockedLayer As Boolean = False) As DBObject
            Return id.GetObject(mode, openErased)
        End Function
        Public Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
        End Sub
        Public Sub Commit()
        End Sub
        Public Sub Abort()
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class HostApplicationServices
        ''' <summary>The database that new objects and LayoutManager.Current speak for.</summary>
        Public Shared Property WorkingDatabase As Database
    End Class

#Region "Symbol tables"

    Public MustInherit Class SymbolTableRecord
        Inherits DBObject
        Public Property Name As String
    End Class

    Public MustInherit Class SymbolTable
        Inherits DBObject
        Implements IEnumerable
        Friend ReadOnly Records As New List(Of SymbolTableRecord)

        Friend Function Find(name As String) As SymbolTableRecord
            Return Records.Find(Function(r) String.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function
        Public Function Has(name As String) As Boolean
            Return Find(name) IsNot Nothing
        End Function
        ''' <summary>Names match without regard to case; a missing name throws.</summary>
        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                Dim record = Find(name)
                If record Is Nothing Then Throw New Runtime.Exception("eKeyNotFound: " & name)
                Return record.ObjectId
            End Get
        End Property
        Public Function Add(record As SymbolTableRecord) As ObjectId
            If Has(record.Name) Then Throw New Runtime.Exception("eDuplicateRecordName: " & record.Name)
            Db.Register(record)
            Records.Add(record)
            Return record.ObjectId
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Records.ConvertAll(Function(r) r.ObjectId).GetEnumerator()
        End Function
    End Class

    Public Class LayerTable
        Inherits SymbolTable
    End Class

    Public Class LinetypeTable
        Inherits SymbolTable
    End Class

    Public Class BlockTable
        Inherits SymbolTable
    End Class

    Public Class LinetypeTableRecord
        Inherits SymbolTableRecord
    End Class

    Public Class LayerTableRecord
        Inherits SymbolTableRecord
        Public Property Color As Color = Color.FromColorIndex(ColorMethod.ByAci, 7)
        Public Property LinetypeObjectId As ObjectId
        Public Property IsLocked As Boolean
    End Class

    Public Class BlockTableRecord
        Inherits SymbolTableRecord
        Implements IEnumerable
        Public Const ModelSpace As String = "*Model_Space"
        ''' <summary>LAYOUT, BLOCK, XREF or OVERLAY, as in the drawing file.</summary>
        Friend Kind As String = "BLOCK"
        Friend ReadOnly Entities As New List(Of Entity)
        Public Property PathName As String = ""

        Public ReadOnly Property IsLayout As Boolean
            Get
                Return Kind = "LAYOUT"
            End Get
        End Property
        Public ReadOnly Property IsFromExternalReference As Boolean
            Get
                Return Kind = "XREF" OrElse Kind = "OVERLAY"
            End Get
        End Property
        Public ReadOnly Property IsFromOverlayReference As Boolean
            Get
                Return Kind = "OVERLAY"
            End Get
        End Property
        Public Function AppendEntity(ent As Entity) As ObjectId
            Db.Register(ent)
            If ent.Layer = "" Then ent.Layer = CType(Db.Clayer.GetObject(OpenMode.ForRead), LayerTableRecord).Name
            ent.Owner = Me
            Entities.Add(ent)
            Return ent.ObjectId
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Entities.ConvertAll(Function(e) e.ObjectId).GetEnumerator()
        End Function
    End Class

    Public Class Layout
        Inherits DBObject
        Public Property LayoutName As String
        Public Property TabOrder As Integer
        Public Property BlockTableRecordId As ObjectId
        Public ReadOnly Property Name As String
            Get
                Return LayoutName
            End Get
        End Property
    End Class

    Public Class LayoutManager
        Private ReadOnly Db As Database
        Private Sub New(db As Database)
            Me.Db = db
        End Sub
        ''' <summary>The manager of the working database.</summary>
        Public Shared ReadOnly Property Current As LayoutManager
            Get
                Return New LayoutManager(HostApplicationServices.WorkingDatabase)
            End Get
        End Property
        Public ReadOnly Property CurrentLayout As String
            Get
                Return Db.CurrentLayout.LayoutName
            End Get
        End Property
        Public Function GetLayoutId(name As String) As ObjectId
            Dim found = Db.Layouts.Find(Function(l) String.Equals(l.LayoutName, name, StringComparison.OrdinalIgnoreCase))
            If found Is Nothing Then Throw New Runtime.Exception("eKeyNotFound: " & name)
            Return found.ObjectId
        End Function
    End Class

#End Region

#Region "Entities"

    Public MustInherit Class Entity
        Inherits DBObject
        Public Property Layer As String = ""
        Friend Owner As BlockTableRecord
        ''' <summary>The DXF entity name that selection filters match.</summary>
        Friend MustOverride ReadOnly Property DxfName As String
        ''' <summary>
        ''' Only the layer is set here. AutoCAD's SetDatabaseDefaults also sets color, linetype,
        ''' linetype scale, lineweight and other properties from the database.
        ''' </summary>
        Public Sub SetDatabaseDefaults()
            Dim working = HostApplicationServices.WorkingDatabase
            Layer = CType(working.Clayer.GetObject(OpenMode.ForRead), LayerTableRecord).Name
        End Sub
    End Class

    Public Class Circle
        Inherits Entity
        Implements AcadCircle
        Public Property Center As Point3d
        Public Property Radius As Double
        Friend Overrides ReadOnly Property DxfName As String = "CIRCLE"
    End Class

    Public Class Polyline
        Inherits Entity
        Friend ReadOnly Vertices As New List(Of Point2d)
        Public Property Closed As Boolean
        Friend Overrides ReadOnly Property DxfName As String = "LWPOLYLINE"
        Public Sub New()
        End Sub
        ''' <summary>The count only reserves room; vertices are added one by one.</summary>
        Public Sub New(vertices As Integer)
            Me.Vertices.Capacity = vertices
        End Sub
        ''' <summary>
        ''' bulge, startWidth and endWidth are dropped here, so every segment stays straight and
        ''' without width. AutoCAD stores them per vertex.
        ''' </summary>
        Public Sub AddVertexAt(index As Integer, pt As Point2d, bulge As Double, startWidth As Double, endWidth As Double)
            Vertices.Insert(index, pt)
        End Sub
        Public ReadOnly Property NumberOfVertices As Integer
            Get
                Return Vertices.Count
            End Get
        End Property
        Public Function GetPoint2dAt(index As Integer) As Point2d
            Return Vertices(index)
        End Function
    End Class

    Public Class Polyline3d
        Inherits Entity
        Friend ReadOnly Vertices As New List(Of Point3d)
        Public Property Closed As Boolean
        Friend Overrides ReadOnly Property DxfName As String = "POLYLINE"
        Friend Sub New()
        End Sub
        Public Sub New(type As Poly3dType, vertices As Point3dCollection, closed As Boolean)
            Me.Vertices.AddRange(vertices)
            Me.Closed = closed
        End Sub
    End Class

    Public Class DBText
        Inherits Entity
        Friend Position As Point3d
        Friend TextString As String
        Friend Overrides ReadOnly Property DxfName As String = "TEXT"
    End Class

    Public Class MText
        Inherits DBText
        Friend Overrides ReadOnly Property DxfName As String = "MTEXT"
    End Class

    Public Class BlockReference
        Inherits Entity
        Implements AcadBlockReference
        Public Property BlockTableRecord As ObjectId
        ''' <summary>The dynamic definition this reference shows; its own block otherwise.</summary>
        Public Property DynamicBlockTableRecord As ObjectId
        Public Property Position As Point3d
        Public Property ScaleFactors As Scale3d
        Public Property Rotation As Double
        Friend Overrides ReadOnly Property DxfName As String = "INSERT"
        Public ReadOnly Property Name As String
            Get
                Return CType(BlockTableRecord.GetObject(OpenMode.ForRead), BlockTableRecord).Name
            End Get
        End Property
        Public ReadOnly Property IsDynamicBlock As Boolean
            Get
                ' True here only when the two ids differ, so a reference pointing straight at a
                ' dynamic definition reads as not dynamic. AutoCAD's IsDynamicBlock is True for
                ' such a reference too.
                Return DynamicBlockTableRecord <> BlockTableRecord
            End Get
        End Property
    End Class

    Public Class Viewport
        Inherits Entity
        Public Property [On] As Boolean = True
        ''' <summary>Extended data as parallel lists of group codes and values, each application's
        ''' part starting with its 1001 name.</summary>
        Friend ReadOnly XCodes As New List(Of Short)
        Friend ReadOnly XValues As New List(Of Object)
        Friend Overrides ReadOnly Property DxfName As String = "VIEWPORT"

        Private Function GroupStart(appName As String) As Integer
            For i = 0 To XCodes.Count - 1
                If XCodes(i) = 1001 AndAlso String.Equals(CStr(XValues(i)), appName, StringComparison.OrdinalIgnoreCase) Then Return i
            Next
            Return -1
        End Function
        Private Function GroupEnd(start As Integer) As Integer
            Dim i = start + 1
            While i < XCodes.Count AndAlso XCodes(i) <> 1001
                i += 1
            End While
            Return i
        End Function

        ''' <summary>Hands back the named application's part, its 1001 entry first.</summary>
        Public Sub GetXData(appName As String, ByRef xdataType As Object, ByRef xdataValue As Object)
            Dim start = GroupStart(appName)
            If start < 0 Then
                xdataType = Nothing
                xdataValue = Nothing
                Return
            End If
            Dim count = GroupEnd(start) - start
            Dim types(count - 1) As Object
            Dim values(count - 1) As Object
            For i = 0 To count - 1
                types(i) = XCodes(start + i)
                values(i) = XValues(start + i)
            Next
            xdataType = types
            xdataValue = values
        End Sub

        ''' <summary>Replaces the part of the application named by the first (1001) entry.</summary>
        Public Sub SetXData(xdataType As Object, xdataValue As Object)
            ' There is no check here that the application name is registered, which AutoCAD
            ' requires before it accepts extended data under that name.
            Dim start = GroupStart(CStr(xdataValue(0)))
            If start >= 0 Then
                Dim count = GroupEnd(start) - start
                XCodes.RemoveRange(start, count)
                XValues.RemoveRange(start, count)
            End If
            For i = 0 To UBound(xdataType)
                XCodes.Add(CShort(xdataType(i)))
                XValues.Add(xdataValue(i))
            Next
        End Sub

        ''' <summary>Redrawing is the renderer's work, which the stand-in does not rebuild.</summary>
        Public Sub Display(status As Boolean)
        End Sub
    End Class

#End Region

End Namespace
