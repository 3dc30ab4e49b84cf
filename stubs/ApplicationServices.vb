' Stand-in for the host CAD system (not the real product): the application, its open document
' and the COM-side document the plug-ins drive, written from their calls alone.
Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace Autodesk.AutoCAD.ApplicationServices

    Public Class Application
        Public Shared ReadOnly Property DocumentManager As New DocumentCollection
        Private Shared ReadOnly SystemVariables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>The command line stands for the alert box: the text is printed.</summary>
        Public Shared Sub ShowAlertDialog(message As String)
            Console.WriteLine(message)
        End Sub
        Public Shared Sub SetSystemVariable(name As String, value As Object)
            SystemVariables(name) = value
        End Sub
    End Class

    Public Class DocumentCollection
        Public ReadOnly Property MdiActiveDocument As Document

        ''' <summary>Opens a drawing file as the active document and working database.</summary>
        Public Function Open(fileName As String) As Document
            Dim db As New Database(False, False)
            db.ReadDwgFile(fileName, FileOpenMode.OpenForReadAndWriteNoShare, True, "")
            HostApplicationServices.WorkingDatabase = db
            _MdiActiveDocument = New Document(db)
            Return _MdiActiveDocument
        End Function
    End Class

    Public Class Document
        Public ReadOnly Property Database As Database
        Public ReadOnly Property Editor As Editor
        Public ReadOnly Property AcadDocument As Interop.AcadDocument

        Friend Sub New(db As Database)
            Database = db
            Editor = New Editor(Me)
            AcadDocument = New Interop.AcadDocument(Me)
        End Sub

        Public Function LockDocument() As DocumentLock
            Return New DocumentLock
        End Function
    End Class

    Public Class DocumentLock
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Interop

    ''' <summary>The COM-side document. Its layers, layouts and viewports are the database's own
    ''' objects, so what the plug-ins assign from here is the DatabaseServices type they expect.</summary>
    Public Class AcadDocument
        Private ReadOnly Doc As ApplicationServices.Document
        Private ActiveVp As Viewport

        Friend Sub New(doc As ApplicationServices.Document)
            Me.Doc = doc
            Layers = New AcadLayers(doc.Database)
        End Sub

        Private ReadOnly Property Db As Database
            Get
                Return Doc.Database
            End Get
        End Property

        Public ReadOnly Property Layers As AcadLayers
        ''' <summary>True while the user works inside a floating viewport.</summary>
        Public Property MSpace As Boolean

        Public ReadOnly Property Name As String
            Get
                Return Path.GetFileName(Db.Filename)
            End Get
        End Property

        Public Property ActiveLayer As LayerTableRecord
            Get
                Return CType(Db.Clayer.GetObject(OpenMode.ForRead), LayerTableRecord)
            End Get
            Set(value As LayerTableRecord)
                Db.Clayer = value.ObjectId
            End Set
        End Property

        Public ReadOnly Property Layouts As List(Of Layout)
            Get
                Return Db.Layouts
            End Get
        End Property

        Public Property ActiveLayout As Layout
            Get
                Return Db.CurrentLayout
            End Get
            Set(value As Layout)
                Db.CurrentLayout = value
                ActiveVp = Nothing
                MSpace = False
            End Set
        End Property

        ''' <summary>The objects of the active layout's paper space, its own viewport first.</summary>
        Public ReadOnly Property PaperSpace As List(Of Entity)
            Get
                Return CType(ActiveLayout.BlockTableRecordId.GetObject(OpenMode.ForRead), BlockTableRecord).Entities
            End Get
        End Property

        ''' <summary>The active floating viewport: the one last made active on this layout, else
        ''' the first after the layout's own.</summary>
        Public Property ActivePViewport As Viewport
            Get
                If ActiveVp Is Nothing Then ActiveVp = PaperSpace.OfType(Of Viewport)().ElementAtOrDefault(1)
                If ActiveVp Is Nothing Then Throw New Runtime.Exception("eNoActiveViewport")
                Return ActiveVp
            End Get
            Set(value As Viewport)
                If Not PaperSpace.Contains(value) Then Throw New Runtime.Exception("eNotInPaperspace")
                ActiveVp = value
            End Set
        End Property

        ''' <summary>The stand-in keeps no tiled model-space viewports.</summary>
        Public ReadOnly Property ActiveViewport As Viewport
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>Not executed: the keystrokes are printed, one line a call, each Enter as ⏎.</summary>
        Public Sub SendCommand(commandString As String)
            Console.WriteLine(commandString.Replace(vbCr, "⏎"))
        End Sub
    End Class

    Public Class AcadLayers
        Private ReadOnly Db As Database
        Friend Sub New(db As Database)
            Me.Db = db
        End Sub
        ''' <summary>Names match without regard to case; a missing name throws.</summary>
        Public Function Item(name As String) As LayerTableRecord
            Dim table = CType(Db.LayerTableId.GetObject(OpenMode.ForRead), LayerTable)
            Return CType(table(name).GetObject(OpenMode.ForRead), LayerTableRecord)
        End Function
    End Class

End Namespace

Namespace Autodesk.AutoCAD.Interop.Common

    Public Interface AcadObject
    End Interface

    Public Interface AcadCircle
        Inherits AcadObject
    End Interface

    Public Interface AcadBlockReference
        Inherits AcadObject
    End Interface

End Namespace
