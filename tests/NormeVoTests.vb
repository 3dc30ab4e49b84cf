Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports NormeVo
Imports Xunit

Public Class PolylineTests
    <Fact>
    Public Sub TestAddPL_adds_one_lightweight_polyline_to_model_space()
        Dim h As New Host
        Dim before = ModelSpace().Count
        h.Command("TestAddPL")
        Dim added = ModelSpace()
        Assert.Equal(before + 1, added.Count)
        Dim pl = Assert.IsType(Of Polyline)(added.Last())
        Assert.Equal({New Point2d(0, 1), New Point2d(2, 3), New Point2d(4, 5)},
                     Enumerable.Range(0, pl.NumberOfVertices).Select(AddressOf pl.GetPoint2dAt))
    End Sub

    Friend Shared Function ModelSpace() As List(Of Entity)
        Dim bt = CType(TALNOTIX.Db.BlockTableId.GetObject(OpenMode.ForRead), BlockTable)
        Return CType(bt(BlockTableRecord.ModelSpace).GetObject(OpenMode.ForRead), BlockTableRecord).
            Cast(Of ObjectId)().Select(Function(id) CType(id.GetObject(OpenMode.ForRead), Entity)).ToList()
    End Function
End Class
