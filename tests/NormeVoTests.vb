Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports NormeVo
Imports Xunit

''' <summary>
''' These helpers read back from TALNOTIX.Db, or from a file, what the calls under test wrote,
''' opening each object ForRead.
''' </summary>
Friend Module Drawing
    ''' <summary>
    ''' Entities come in the block table record's order, and the tests take Last() as the entity
    ''' just added.
    ''' </summary>
    Friend Function ModelSpace() As List(Of Entity)
        Dim bt = CType(TALNOTIX.Db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
        Return CType(bt(BlockTableRecord.ModelSpace).GetObject(OpenMode.ForRead), BlockTableRecord).
            Cast(Of ObjectId)().Select(Function(id) CType(id.GetObject(OpenMode.ForRead), Entity)).ToList()
    End Function

    ''' <summary>
    ''' Handles are compared as the strings Handle.ToString gives, in the selection set's order,
    ''' such as "60".
    ''' </summary>
    Friend Function HandlesOf(ss As SelectionSet) As String()
        Return ss.GetObjectIds().Select(Function(id) id.GetObject(OpenMode.ForRead).Handle.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Database(False, True) creates an empty database with no document attached, so reading a file
    ''' leaves the open drawing untouched. OpenForReadAndAllShare allows other open handles on the
    ''' file.
    ''' </summary>
    Friend Function ReadBack(file As String) As Database
        Dim db As New Database(False, True)
        db.ReadDwgFile(file, FileOpenMode.OpenForReadAndAllShare, False, "")
        Return db
    End Function

    Friend Function LayerOf(db As Database, name As String) As LayerTableRecord
        Return CType(CType(db.LayerTableId.GetObject(OpenMode.ForRead), LayerTable)(name).GetObject(OpenMode.ForRead), LayerTableRecord)
    End Function
End Module

Public Class PolylineTests
    <Fact>
    Public Sub TestAddPL_adds_one_lightweight_polyline_to_model_space()
        Dim h As New Host
        ' The count is taken first, so the check proves that exactly one entity was added.
        Dim before = ModelSpace().Count
        h.Command("TestAddPL")
        Dim added = ModelSpace()
        Assert.Equal(before + 1, added.Count)
        Dim pl = Assert.IsType(Of Polyline)(added.Last())
        ' The command's three vertices come from consecutive X,Y pairs: (0,1), (2,3), (4,5).
        Assert.Equal({New Point2d(0, 1), New Point2d(2, 3), New Point2d(4, 5)},
                     Enumerable.Range(0, pl.NumberOfVertices).Select(AddressOf pl.GetPoint2dAt))
    End Sub

    <Fact>
    Public Sub Polylines_need_whole_pairs_or_triples()
        Dim h As New Host
        Dim before = ModelSpace().Count
        Assert.Equal(0, TALNOTIX.AddLwPolyline({0, 1, 2, 3, 4}))
        Assert.False(TALNOTIX.Add3dPolyline({0, 0, 0, 1, 1, 1, 2, 2}))
        Assert.Equal(before, ModelSpace().Count)
        Assert.True(TALNOTIX.Add3dPolyline({0, 0, 0, 1, 2, 3, 4, 5, 6}))
        Dim pl = Assert.IsType(Of Polyline3d)(ModelSpace().Last())
        Assert.True(pl.Closed)
        Assert.Equal({New Point3d(0, 0, 0), New Point3d(1, 2, 3), New Point3d(4, 5, 6)}, pl.Vertices)
    End Sub

    <Fact>
    Public Sub FindSlope_divides_the_drop_by_the_length_and_refuses_zero()
        Assert.True(TALNOTIX.FindSlope(-0.5, 20))
        Assert.False(TALNOTIX.FindSlope(1, 0))
        ' Worked example: -0.5 / 20 = -0.025, compared to 10 decimals. The refused zero-length
        ' call in between leaves Slope as the first call set it.
        Assert.Equal(-0.025, TALNOTIX.Slope, 10)
    End Sub
End Class

Public Class SelectionTests
    <Fact>
    Public Sub GetSelSet_picks_by_type_from_all_or_handles_and_a_cancel_keeps_the_last_set()
        Dim h As New Host
        Dim results As New List(Of Boolean)
        Dim sets As New List(Of Object)
        ' Trace of the input: ALL gives circles 60 and 61. "60 62" keeps only 60, because 62 is
        ' not a circle. The empty line cancels, returns False and leaves ObjSelectionSet as the
        ' same object.
        h.Run("ALL" & vbLf & "60 62" & vbLf & vbLf, Sub()
                                                          For i = 1 To 3
                                                              results.Add(TALNOTIX.GetSelSet("CIRCLE"))
                                                              sets.Add(TALNOTIX.ObjSelectionSet)
                                                          Next
                                                      End Sub)
        Assert.Equal({True, True, False}, results)
        Assert.Equal({"60", "61"}, HandlesOf(sets(0)))
        Assert.Equal({"60"}, HandlesOf(sets(1)))
        Assert.Same(sets(1), sets(2))
    End Sub

    <Fact>
    Public Sub Each_selection_helper_keeps_its_own_types()
        Dim h As New Host
        Dim picked As New List(Of String())
        ' Each helper reads one input line. Four helpers get ALL, SsGetOneText gets "62 65 64",
        ' and the last SsGetStuff gets ALL again.
        h.Run("ALL" & vbLf & "ALL" & vbLf & "ALL" & vbLf & "ALL" & vbLf & "62 65 64" & vbLf & "ALL" & vbLf,
              Sub()
                  For Each pick In New Func(Of Boolean)() {Function() TALNOTIX.SsGetStuff("Pick:"), AddressOf TALNOTIX.SsGetLwPlines,
                                                            AddressOf TALNOTIX.SsGetLwPlinesOr3dPolylines, Function() TALNOTIX.SsGetBlockRefs("Blocks:"),
                                                            Function() TALNOTIX.SsGetOneText("Text:"), Function() TALNOTIX.SsGetStuff("Pick:")}
                      ' An assertion failing here is caught on the worker thread and rethrown by
                      ' Host.Run, wrapped with the output printed so far.
                      Assert.True(pick())
                      picked.Add(HandlesOf(TALNOTIX.ssResult))
                  Next
              End Sub)
        Assert.Equal(16, picked(0).Length)
        Assert.Equal({"62"}, picked(1))
        ' Of all 16 entities, the lightweight-polyline helper keeps 62, and the combined helper
        ' also keeps 63.
        Assert.Equal({"62", "63"}, picked(2))
        Assert.Equal({"66", "67", "68"}, picked(3))
        ' SsGetOneText keeps only 65 from the three handles picked.
        Assert.Equal({"65"}, picked(4))
        Assert.Equal(16, picked(5).Length)
    End Sub

    <Fact>
    Public Sub GetCircleDoWhileValid_refuses_another_class_and_reports_a_cancel()
        Dim h As New Host
        Dim results As New List(Of Boolean)
        ' The non-circle pick raises a message box, and this step dismisses it with OK.
        Dim d = New Dialogs().Click("MessageBox", "OK")
        Dim output = h.Run("62" & vbLf & "61" & vbLf, Sub() d.Around(Sub()
                                                                          results.Add(TALNOTIX.GetCircleDoWhileValid())
                                                                          results.Add(TALNOTIX.GetCircleDoWhileValid())
                                                                      End Sub))
        ' Trace: the first call rejects 62 and then takes 61, returning True. The second call
        ' finds no input left and returns False, while accirResult keeps 61.
        Assert.Equal({True, False}, results)
        Assert.Contains("You must select a CIRCLE!", output)
        Assert.Equal("61", CType(TALNOTIX.accirResult, Circle).Handle.ToString())
        Assert.Equal({"MessageBox:" & vbCr & "Select a circle: "}, d.Seen)
    End Sub

    <Fact>
    Public Sub TestGetCircle_prints_the_type_of_each_circle_picked()
        Dim h As New Host
        Dim output = h.Command("TestGetCircle", "ALL" & vbLf)
        ' Splitting on the message and subtracting one counts how often it appears: once for each
        ' of the drawing's two circles.
        Assert.Equal(2, output.Split({"You selected: Autodesk.AutoCAD.DatabaseServices.Circle"}, StringSplitOptions.None).Length - 1)
    End Sub
End Class

Public Class PromptTests
    <Fact>
    Public Sub GetIntFromUser_takes_a_number_the_default_keyword_or_Enter_and_a_cancel_keeps_it()
        Dim h As New Host
        Dim got As New List(Of Integer)
        ' Trace: "0" does not end the first prompt and 7 does. The second call takes "12", and the
        ' third takes Enter as the default 12. The fourth finds no input, returns False and keeps
        ' 12 instead of its default 5.
        h.Run("0" & vbLf & "7" & vbLf & "12" & vbLf & vbLf, Sub()
                                                                    For i = 1 To 3
                                                                        Assert.True(TALNOTIX.GetIntFromUser("Size", 12))
                                                                        got.Add(TALNOTIX.iResult)
                                                                    Next
                                                                    Assert.False(TALNOTIX.GetIntFromUser("Size", 5))
                                                                    got.Add(TALNOTIX.iResult)
                                                                End Sub)
        Assert.Equal({7, 12, 12, 12}, got)
    End Sub

    <Fact>
    Public Sub GetDblFromUser_takes_a_negative_number_and_the_default_and_a_cancel_keeps_it()
        Dim h As New Host
        Dim got As New List(Of Double)
        ' CStr(2.5) writes the number with the current culture's decimal separator, so the parser
        ' reads it back the same way.
        h.Run("-1.25" & vbLf & CStr(2.5) & vbLf, Sub()
                                                     For i = 1 To 2
                                                         Assert.True(TALNOTIX.GetDblFromUser("Length", 2.5))
                                                         got.Add(TALNOTIX.dResult)
                                                     Next
                                                     ' With no input left, the call returns False and
                                                     ' dResult keeps 2.5 instead of the new default 9.
                                                     Assert.False(TALNOTIX.GetDblFromUser("Length", 9))
                                                     got.Add(TALNOTIX.dResult)
                                                 End Sub)
        Assert.Equal({-1.25, 2.5, 2.5}, got)
    End Sub

    <Fact>
    Public Sub GetPointFromUser_takes_a_point_and_a_cancel_keeps_it()
        Dim h As New Host
        Dim results As New List(Of Boolean)
        h.Run("1,2,3" & vbLf & vbLf, Sub()
                                         results.Add(TALNOTIX.GetPointFromUser("Point"))
                                         ' The second call gets only Enter, returns False and
                                         ' leaves pt3dResult at (1,2,3).
                                         results.Add(TALNOTIX.GetPointFromUser("Point"))
                                     End Sub)
        Assert.Equal({True, False}, results)
        Assert.Equal(New Point3d(1, 2, 3), TALNOTIX.pt3dResult)
    End Sub

    <Fact>
    Public Sub GetIntegerOrKeywordFromUser_reports_a_keyword_or_a_value()
        Dim h As New Host
        Dim output = h.Run("big" & vbLf & "42" & vbLf, Sub()
                                                           TALNOTIX.GetIntegerOrKeywordFromUser()
                                                           TALNOTIX.GetIntegerOrKeywordFromUser()
                                                       End Sub)
        ' The lowercase input "big" is reported as Big.
        Assert.Contains("Entered keyword: Big", output)
        Assert.Contains("Entered value: 42", output)
    End Sub
End Class

Public Class LayerTests
    <Fact>
    Public Sub CreateLayer_makes_a_new_layer_once_with_its_colour_and_linetype()
        Dim h As New Host
        Assert.True(TALNOTIX.CreateLayer("C-NEW", 3, clLineType:="dashed"))
        Assert.Equal("", TALNOTIX.LtError)
        ' The name differs only in case, and the call returns False. The layer keeps colour 3, not
        ' 5.
        Assert.False(TALNOTIX.CreateLayer("c-new", 5))
        Dim made = LayerOf(TALNOTIX.Db, "C-NEW")
        Assert.Equal(3, made.Color.ColorIndex)
        Assert.Equal("DASHED", CType(made.LinetypeObjectId.GetObject(OpenMode.ForRead), LinetypeTableRecord).Name)
        ' An unknown linetype still creates the layer but sets LtError to "DNE". clCurrent:=True
        ' makes the new layer active.
        Assert.True(TALNOTIX.CreateLayer("C-ODD", 1, clLineType:="ZIGZAG", clCurrent:=True))
        Assert.Equal("DNE", TALNOTIX.LtError)
        Assert.Equal("C-ODD", TALNOTIX.ThisDrawing.ActiveLayer.Name)
    End Sub

    <Fact>
    Public Sub Layer_calls_on_a_file_leave_their_change_in_it_and_make_missing_layers()
        Dim h As New Host
        Dim file = Path.Combine(h.Folder, "Side.dwg")
        IO.File.Copy(h.DrawingFile, file)
        Assert.True(TALNOTIX.CreateLayerDB(file, "C-SIDE", 5, "normal", "DASHED"))
        ' NEW-CURRENT and NEW-LOCKED are not in the copy, so these calls must create them.
        Assert.True(TALNOTIX.SetLayerCurrentDB(file, "NEW-CURRENT"))
        Assert.True(TALNOTIX.LayerLockDB(file, "C-ROAD-EDGE"))
        Assert.True(TALNOTIX.LayerLockDB(file, "NEW-LOCKED"))
        Assert.True(TALNOTIX.LayerUnlockDB(file, "WORK"))
        Dim db = ReadBack(file)
        Assert.Equal(5, LayerOf(db, "C-SIDE").Color.ColorIndex)
        Assert.Equal("NEW-CURRENT", CType(db.Clayer.GetObject(OpenMode.ForRead), LayerTableRecord).Name)
        Assert.True(LayerOf(db, "C-ROAD-EDGE").IsLocked)
        Assert.True(LayerOf(db, "NEW-LOCKED").IsLocked)
        Assert.False(LayerOf(db, "WORK").IsLocked)
        Assert.Equal("0", TALNOTIX.ThisDrawing.ActiveLayer.Name)
    End Sub

    <Fact>
    Public Sub GetCurrentLayout_reads_the_layout_current_in_the_file()
        Dim h As New Host
        Dim file = Path.Combine(h.Folder, "Other.dwg")
        ' The copy's text is rewritten so that its current layout reads Profile, while the open
        ' document's current layout stays Model.
        IO.File.WriteAllText(file, IO.File.ReadAllText(h.DrawingFile).Replace("CTAB=Model", "CTAB=Profile"))
        Assert.Equal("Profile", New TALNOTIX().GetCurrentLayout(file).LayoutName)
        Assert.Equal("Model", Autodesk.AutoCAD.DatabaseServices.LayoutManager.Current.CurrentLayout)
    End Sub

    <Fact>
    Public Sub ChangeXrefPathWithoutOpeningDWG_repoints_the_xref_and_moves_its_file_or_neither()
        Dim h As New Host
        ' The current directory is process-wide, so it is restored in Finally even when an
        ' assertion fails.
        Dim oldDirectory = Environment.CurrentDirectory
        Try
            Environment.CurrentDirectory = h.Folder
            IO.File.WriteAllText("C:\Test\XrefDrawing.dwg", "")
            ' With no host drawing to repoint, the xref file stays where it is.
            Assert.Throws(Of Autodesk.AutoCAD.Runtime.Exception)(Sub() Call New TALNOTIX().ChangeXrefPathWithoutOpeningDWG())
            Assert.True(IO.File.Exists("C:\Test\XrefDrawing.dwg"))
            ' Once the host file exists, the same call must repoint SITE and move the xref file.
            IO.File.Copy(h.DrawingFile, "C:\Test\XrefHost.dwg")
            Call New TALNOTIX().ChangeXrefPathWithoutOpeningDWG()
            Dim site = CType(CType(ReadBack("C:\Test\XrefHost.dwg").BlockTableId.GetObject(OpenMode.ForRead), BlockTable)("SITE").GetObject(OpenMode.ForRead), BlockTableRecord)
            Assert.Equal("C:\Test\NewLocation\XrefDrawing.dwg", site.PathName)
            Assert.True(IO.File.Exists("C:\Test\NewLocation\XrefDrawing.dwg"))
            Assert.False(IO.File.Exists("C:\Test\XrefDrawing.dwg"))
        Finally
            Environment.CurrentDirectory = oldDirectory
        End Try
    End Sub
End Class

Public Class BlockRowTests
    Private Shared ReadOnly Rows As String()() = {
        New String() {"SITE", "66", "0", "(0,0,0)", "(1,1,1)", "0"},
        New String() {"NORTH", "67", "0", "(90,40,0)", "(2,2,2)", CStr(0.5)},
        New String() {"*U2(DOOR)", "68", "WORK", "(20,30,0)", "(1,1,1)", CStr(1.5)}}

    ''' <summary>
    ''' Each row's items are cast to String, so any non-string item fails the test.
    ''' </summary>
    Private Shared Function AsStrings(list As ArrayList) As String()()
        Return list.Cast(Of ArrayList).Select(Function(r) r.Cast(Of String).ToArray()).ToArray()
    End Function

    <Fact>
    Public Sub Block_rows_come_from_the_drawing_a_file_and_a_pick()
        Dim h As New Host
        Assert.Equal("", h.Command("TBA"))
        Assert.Equal(Rows, AsStrings(TALNOTIX.SsGetBlockRefsAll()))
        ' The same rows must come from the open drawing and from the file on disk.
        Assert.Equal(Rows, AsStrings(TALNOTIX.SsGetBlockRefsAll(h.DrawingFile)))
        ' cancelled starts non-null, so Assert.Null proves that the cancelled call returned
        ' Nothing.
        Dim picked As ArrayList = Nothing, cancelled As ArrayList = New ArrayList
        h.Run("68" & vbLf & vbLf, Sub()
                                      picked = TALNOTIX.ArraylistGetBlockRefs("Blocks:")
                                      cancelled = TALNOTIX.ArraylistGetBlockRefs("Blocks:")
                                  End Sub)
        Assert.Equal({Rows(2)}, AsStrings(picked))
        Assert.Null(cancelled)
        ' The handle in the row for *U2(DOOR) leads back to a reference whose Name is *U2 alone.
        Dim id = TALNOTIX.ObjectIDFromHandle(TALNOTIX.Db, Rows(2)(1))
        Assert.Equal("*U2", CType(id.GetObject(OpenMode.ForRead), BlockReference).Name)
    End Sub
End Class
