Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

''' <summary>F_ULC: nothing opens it, so the tests create it directly.</summary>
Public Class F_ULCTests
    Implements IDisposable

    Private ReadOnly form As F_ULC

    Public Sub New()
        Cad.Open()
        ' The drawing is opened before the form is shown.
        form = Cad.Shown(New F_ULC())
    End Sub

    Private Function Rows() As List(Of Double())
        ' Skips the placeholder new row and turns every cell into a Double.
        Return form.grdPoint.Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) CDbl(c.Value)).ToArray()).ToList()
    End Function

    <Fact>
    Public Sub SelectedLines_GiveTheirEndPointsOnce_AndACancelLeavesNone()
        Cad.Answer("all")
        form.tsSelPoint.PerformClick()
        ' The lines' shared ends are listed once, so three lines give three points.
        Assert.Equal({"300,100,0", "350,100,0", "325,140,0"}, Rows().Select(Function(r) String.Join(",", r)))
        ' The second pick is cancelled, which clears the rows and prints the message.
        Dim message = Cad.Output(Sub() form.tsSelPoint.PerformClick())
        Assert.Empty(Rows())
        Assert.Contains("Выбор линий отменен.", message)
    End Sub

    <Fact>
    Public Sub Rows_BecomePoints()
        form.grdPoint.Rows.Add(1, 2, 3)
        form.grdPoint.Rows.Add(4, 5, 6)
        Using dialogs As New Dialogs()
            form.tsCreatPoint.PerformClick()
            Assert.Equal({"Создано 2 точек"}, dialogs.Texts)
        End Using
        Assert.Equal({New Point3d(1, 2, 3), New Point3d(4, 5, 6)}, Cad.ModelSpace(Of DBPoint)().Skip(2).Select(Function(p) p._Position))
    End Sub

    <Fact>
    Public Sub RegionPoints_AreAppended_AndEachThreeRowsMakeAClosedTriangle()
        form.grdPoint.Rows.Add(0, 0, 0)
        form.grdPoint.Rows.Add(9, 9, 9)
        Cad.Answer("1210")
        ' Region 1210's four corners are added after the two existing rows, so its first corner,
        ' 200,0,0, is row 2.
        form.tsRegion.PerformClick()
        Assert.Equal(6, Rows().Count)
        Assert.Equal({200.0, 0, 0}, Rows()(2))
        Assert.Equal({200.0, 50, 0}, Rows()(5))
        ' Seven rows give two full triples, so two triangles are made and the seventh row is left
        ' over. The second triangle comes from rows 3 to 5.
        form.grdPoint.Rows.Add(7, 7, 7)
        form.tsPline.PerformClick()
        Dim triangles = Cad.ModelSpace(Of Polyline3d)()
        Assert.Equal(2, triangles.Count)
        Assert.All(triangles, Sub(t) Assert.True(t.Closed AndAlso t.ColorIndex = 15 AndAlso t.Vertices.Count = 3))
        Assert.Equal({New Point3d(250, 0, 0), New Point3d(250, 50, 0), New Point3d(200, 50, 0)}, triangles(1).Points())
    End Sub

    <Fact>
    Public Sub EachRegion_BecomesAClosed3dPolyline_AndACancelMakesNone()
        Cad.Answer("all")
        ' Selecting "all" makes one closed outline per region; the second region is the triangle
        ' 260,0 to 300,0 to 280,40.
        form.tsRegionPlyne.PerformClick()
        Dim outlines = Cad.ModelSpace(Of Polyline3d)()
        Assert.Equal(2, outlines.Count)
        Assert.Equal({New Point3d(260, 0, 0), New Point3d(300, 0, 0), New Point3d(280, 40, 0)}, outlines(1).Points())
        Assert.True(outlines(1).Closed)
        ' A cancel prints "Отменено" and adds no outline.
        Assert.Contains("Отменено", Cad.Output(Sub() form.tsRegionPlyne.PerformClick()))
        Assert.Equal(2, Cad.ModelSpace(Of Polyline3d)().Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Cad.CloseWindows()
        ' Fails the test if the form left a document lock open.
        Assert.Equal(0, Cad.Locks())
    End Sub
End Class
