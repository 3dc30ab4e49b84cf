' Stand-in for the host CAD system (not the real product): the editor is the command line on
' standard input and output. A prompt prints its message and reads a line.
Imports System.Globalization
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.EditorInput

    Public Enum PromptStatus
        None = 5000
        OK = 5100
        [Error] = -5001
        Cancel = -5002
        Keyword = -5005
    End Enum

    Public Class KeywordCollection
        Inherits List(Of String)
        Public Property [Default] As String
        Friend Function Match(text As String) As String
            ' Only a whole keyword, in any case, matches here; AutoCAD also accepts a shortened
            ' form of a keyword.
            Return Find(Function(k) String.Equals(k, text, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Public Class PromptOptions
        Public Property Message As String
        Public Property AllowNone As Boolean
        Public ReadOnly Property Keywords As New KeywordCollection
        Public Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class PromptNumericalOptions
        Inherits PromptOptions
        Public Property AllowZero As Boolean = True
        Public Property AllowNegative As Boolean = True
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptIntegerOptions
        Inherits PromptNumericalOptions
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptDoubleOptions
        Inherits PromptNumericalOptions
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptPointOptions
        Inherits PromptOptions
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptEntityOptions
        Inherits PromptOptions
        Friend RejectMessage As String = ""
        Friend ReadOnly Allowed As New List(Of KeyValuePair(Of Type, Boolean))
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub SetRejectMessage(message As String)
            RejectMessage = message
        End Sub
        ''' <summary>exactMatch refuses classes derived from the one named.</summary>
        Public Sub AddAllowedClass(type As Type, exactMatch As Boolean)
            ' This stub records the class whether or not SetRejectMessage was called first;
            ' AutoCAD throws when AddAllowedClass comes before a reject message is set.
            Allowed.Add(New KeyValuePair(Of Type, Boolean)(type, exactMatch))
        End Sub
    End Class

    Public Class PromptSelectionOptions
        Public Property MessageForAdding As String = "Select objects:"
        Public Property AllowDuplicates As Boolean
        Public Property SingleOnly As Boolean
    End Class

    Public Class PromptResult
        Public Property Status As PromptStatus
        Public Property StringResult As String = ""
    End Class

    Public Class PromptIntegerResult
        Inherits PromptResult
        Public Property Value As Integer
    End Class

    Public Class PromptDoubleResult
        Inherits PromptResult
        Public Property Value As Double
    End Class

    Public Class PromptPointResult
        Inherits PromptResult
        Public Property Value As Point3d
    End Class

    Public Class PromptEntityResult
        Inherits PromptResult
        Public Property ObjectId As ObjectId
    End Class

    Public Class PromptSelectionResult
        Inherits PromptResult
        Public Property Value As SelectionSet
    End Class

    ''' <summary>A picked set.</summary>
    Public Class SelectionSet
        Private ReadOnly Ids As ObjectId()
        Friend Sub New(ids As ObjectId())
            Me.Ids = ids
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return Ids.Length
            End Get
        End Property
        Public Function GetObjectIds() As ObjectId()
            Return Ids
        End Function
    End Class

    ''' <summary>Matches entity type names (group code 0); between &lt;OR and OR&gt; any one
    ''' may match, otherwise all must.</summary>
    Public Class SelectionFilter
        Private ReadOnly Values As TypedValue()
        Public Sub New(values As TypedValue())
            Me.Values = values
        End Sub
        Friend Function Accepts(ent As Entity) As Boolean
            ' Only entity type names (DxfCode.Start) are tested, and every other group code, layer
            ' names included, is ignored. AutoCAD filters on those codes too. Here one "<OR"
            ' anywhere makes the whole list match on any one name, with no nesting as AutoCAD
            ' allows.
            Dim names = Values.Where(Function(v) v.TypeCode = DxfCode.Start).Select(Function(v) CStr(v.Value)).ToList()
            Dim match As Func(Of String, Boolean) = Function(n) String.Equals(n, ent.DxfName, StringComparison.OrdinalIgnoreCase)
            If Values.Any(Function(v) v.TypeCode = DxfCode.Operator AndAlso CStr(v.Value) = "<OR") Then Return names.Any(match)
            Return names.All(match)
        End Function
    End Class

    Public Class Editor
        Private ReadOnly Doc As ApplicationServices.Document

        Friend Sub New(doc As ApplicationServices.Document)
            Me.Doc = doc
        End Sub

        Private Shared Function Ask(message As String, Optional keywords As KeywordCollection = Nothing) As String
            If keywords IsNot Nothing AndAlso keywords.Count > 0 Then
                message &= " [" & String.Join("/", keywords) & "]" & If(keywords.Default Is Nothing, "", " <" & keywords.Default & ">")
            End If
            Console.Write(message & " ")
            Dim line = Console.ReadLine()
            Return If(line Is Nothing, Nothing, line.Trim())
        End Function

        ''' <summary>End of input cancels; Enter gives None where allowed, Cancel otherwise.</summary>
        Private Shared Function Ended(line As String, allowNone As Boolean, result As PromptResult) As Boolean
            If line Is Nothing Then
                result.Status = PromptStatus.Cancel
            ElseIf line = "" Then
                result.Status = If(allowNone, PromptStatus.None, PromptStatus.Cancel)
            Else
                Return False
            End If
            Return True
        End Function

        Public Sub WriteMessage(message As String)
            Console.Write(message)
        End Sub

        Public Sub SwitchToPaperSpace()
            Doc.AcadDocument.MSpace = False
        End Sub

        ''' <summary>A typed keyword, or Enter where a default keyword is named, gives Keyword; a
        ''' number must be whole for integers and is asked again while zero or negative are refused.</summary>
        Private Shared Sub AskNumber(options As PromptNumericalOptions, whole As Boolean, result As PromptResult, ByRef value As Double)
            Do
                Dim line = Ask(options.Message, options.Keywords)
                If line IsNot Nothing AndAlso line = "" AndAlso options.Keywords.Default IsNot Nothing Then line = options.Keywords.Default
                If Ended(line, options.AllowNone, result) Then Return
                Dim keyword = options.Keywords.Match(line)
                If keyword IsNot Nothing Then
                    result.Status = PromptStatus.Keyword
                    result.StringResult = keyword
                    Return
                End If
                If Not Double.TryParse(line, NumberStyles.Float, CultureInfo.InvariantCulture, value) OrElse (whole AndAlso (value <> Math.Floor(value) OrElse Math.Abs(value) > Integer.MaxValue)) Then
                    Console.WriteLine(If(whole, "Requires an integer value or a keyword.", "Requires a numeric value or a keyword."))
                ElseIf value = 0 AndAlso Not options.AllowZero Then
                    Console.WriteLine("Value must be nonzero.")
                ElseIf value < 0 AndAlso Not options.AllowNegative Then
                    Console.WriteLine("Value must be positive.")
                Else
                    result.Status = PromptStatus.OK
                    result.StringResult = line
                    Return
                End If
            Loop
        End Sub

        Public Function GetInteger(options As PromptIntegerOptions) As PromptIntegerResult
            Dim result As New PromptIntegerResult
            Dim value As Double
            AskNumber(options, True, result, value)
            If result.Status = PromptStatus.OK Then result.Value = CInt(value)
            Return result
        End Function

        Public Function GetDouble(options As PromptDoubleOptions) As PromptDoubleResult
            Dim result As New PromptDoubleResult
            Dim value As Double
            AskNumber(options, False, result, value)
            If result.Status = PromptStatus.OK Then result.Value = value
            Return result
        End Function

        ''' <summary>A point is typed as x,y or x,y,z.</summary>
        Public Function GetPoint(options As PromptPointOptions) As PromptPointResult
            Dim result As New PromptPointResult
            Do
                Dim line = Ask(options.Message, options.Keywords)
                If Ended(line, options.AllowNone, result) Then Return result
                ' Keywords are shown in the prompt but never matched here. A typed keyword gives
                ' "Invalid point." and is asked again, where AutoCAD returns it with status
                ' Keyword.
                Dim parts = line.Split(","c)
                Dim v(2) As Double
                Dim valid = parts.Length = 2 OrElse parts.Length = 3
                For i = 0 To parts.Length - 1
                    valid = valid AndAlso Double.TryParse(parts(i), NumberStyles.Float, CultureInfo.InvariantCulture, v(Math.Min(i, 2)))
                Next
                If valid Then
                    result.Status = PromptStatus.OK
                    result.Value = New Point3d(v(0), v(1), v(2))
                    Return result
                End If
                Console.WriteLine("Invalid point.")
            Loop
        End Function

        Private Function FindEntity(handleText As String) As Entity
            Dim h As Long
            If Not Long.TryParse(handleText, NumberStyles.HexNumber, CultureInfo.InvariantCulture, h) Then Return Nothing
            Dim id = Doc.Database.GetObjectId(False, New Handle(h), 0)
            If id.IsNull OrElse id.IsErased Then Return Nothing
            Return TryCast(id.GetObject(OpenMode.ForRead), Entity)
        End Function

        ''' <summary>One entity by its handle; a class not allowed is refused with the reject
        ''' message and asked again.</summary>
        Public Function GetEntity(options As PromptEntityOptions) As PromptEntityResult
            Dim result As New PromptEntityResult
            Do
                Dim line = Ask(options.Message, options.Keywords)
                If Ended(line, options.AllowNone, result) Then Return result
                ' The entity is named by its hex handle instead of a pick. A typed keyword is
                ' looked up as a handle, where AutoCAD would return status Keyword.
                Dim ent = FindEntity(line)
                If ent Is Nothing Then
                    Console.WriteLine("Nothing selected.")
                ElseIf options.Allowed.Count > 0 AndAlso Not options.Allowed.Any(Function(a) If(a.Value, ent.GetType() Is a.Key, a.Key.IsInstanceOfType(ent))) Then
                    Console.WriteLine(options.RejectMessage)
                Else
                    result.Status = PromptStatus.OK
                    result.ObjectId = ent.ObjectId
                    Return result
                End If
            Loop
        End Function

        Public Function GetSelection(filter As SelectionFilter) As PromptSelectionResult
            Return GetSelection(New PromptSelectionOptions, filter)
        End Function

        Public Function GetSelection(options As PromptSelectionOptions) As PromptSelectionResult
            Return GetSelection(options, Nothing)
        End Function

        ''' <summary>ALL takes every entity of the model and paper spaces; otherwise handles split
        ''' by spaces or commas. Entities the filter refuses are left out; none left is an Error.</summary>
        Public Function GetSelection(options As PromptSelectionOptions, filter As SelectionFilter) As PromptSelectionResult
            Dim result As New PromptSelectionResult
            Dim line = Ask(options.MessageForAdding)
            If Ended(line, False, result) Then Return result
            Dim picked As New List(Of Entity)
            If line.ToUpperInvariant() = "ALL" Then
                Dim blocks = CType(Doc.Database.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
                For Each btrId As ObjectId In blocks
                    Dim btr = CType(btrId.GetObject(OpenMode.ForRead), BlockTableRecord)
                    ' ALL here takes every entity of each layout, those on frozen layers included;
                    ' AutoCAD's ALL leaves out objects on frozen layers.
                    If btr.IsLayout Then picked.AddRange(btr.Entities.Where(Function(e) Not e.IsErased))
                Next
            Else
                For Each token In line.Split({" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim ent = FindEntity(token)
                    If ent Is Nothing Then Console.WriteLine(token & ": not found.") Else picked.Add(ent)
                Next
            End If
            If filter IsNot Nothing Then picked = picked.FindAll(AddressOf filter.Accepts)
            If Not options.AllowDuplicates Then picked = picked.Distinct().ToList()
            If options.SingleOnly AndAlso picked.Count > 1 Then picked.RemoveRange(1, picked.Count - 1)
            If picked.Count = 0 Then
                result.Status = PromptStatus.Error
                Return result
            End If
            Console.WriteLine(picked.Count & " found")
            result.Status = PromptStatus.OK
            result.Value = New SelectionSet(picked.ConvertAll(Function(e) e.ObjectId).ToArray())
            Return result
        End Function

    End Class

End Namespace
