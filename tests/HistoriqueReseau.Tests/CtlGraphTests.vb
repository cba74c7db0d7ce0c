Imports System.Reflection

Public Class CtlGraphTests

    <Fact>
    Public Sub Series_KeepMinAverageMaxOverTheirLastPoints_GroupsReportTheirExtremes()
        ' The series starts with a 0 point, so the expected average 2.0 is (0 - 4 + 10) / 3. With
        ' a cap of 20 points, the 2 + 19 added points plus that 0 make 22, so the two oldest, 0
        ' and -4, are dropped.
        Dim lSerie As New CtlGraph.ClsSerie("s") With {.MaxNbPoints = 20}
        lSerie.AddPoint(-4)
        lSerie.AddPoint(10)
        Assert.Equal({-4, 10}, {lSerie.MinValue, lSerie.MaxValue})
        Assert.Equal(2.0, lSerie.MoyValue)
        For I As Integer = 1 To 19
            lSerie.AddPoint(1)
        Next
        ' The first 0 and then -4 have left: the minimum is recomputed.
        Assert.Equal({1, 10, 20}, {lSerie.MinValue, lSerie.MaxValue, lSerie.Values.Count})
        ' This 23rd point pushes out the 10, leaving twenty 1s, so the minimum, maximum and
        ' average all become 1.
        lSerie.AddPoint(1)
        Assert.Equal({1, 1}, {lSerie.MinValue, lSerie.MaxValue})
        Assert.Equal(1.0, lSerie.MoyValue)

        Dim lOther As New CtlGraph.ClsSerie
        lOther.AddPoint(-3)
        ' The group reports the extremes across all its series: the maximum 1 comes from lSerie
        ' and the minimum -3 from lOther.
        Dim lGroupe As New CtlGraph.ClsGroupe("g", {lSerie, lOther})
        Assert.Equal({1, -3}, {lGroupe.MaxValue, lGroupe.MinValue})
    End Sub

    <Fact>
    Public Sub Graph_ScrollsTheGridAndDrawsEachSerieToScale()
        ' Step 2 is the number of pixels the grid moves on each refresh, as the line checked at x
        ' 24 and then x 22 shows.
        Using lGraph As New CtlGraph With {.Size = New Size(300, 120), .Step = 2, .ForeColor = Color.Lime}
            Dim lSerie As New CtlGraph.ClsSerie(Color.Red)
            lGraph.AddSerie(lSerie)
            For Each lValue As Integer In {60, 30, 30, 30}
                lSerie.AddPoint(lValue)
            Next
            Dim lImage As New Bitmap(300, 120)
            lGraph.DrawToBitmap(lImage, New Rectangle(0, 0, 300, 120))
            ' 0 to 60 spans the 120 pixels, so 30 is drawn at y = 60, the newest point at the right.
            Assert.Equal(Color.Red.ToArgb, lImage.GetPixel(295, 60).ToArgb)
            ' Four pixels above the point stay unpainted, so the line lies at y = 60 and not
            ' somewhere near it.
            Assert.NotEqual(Color.Red.ToArgb, lImage.GetPixel(295, 56).ToArgb)
            Assert.Equal(Color.Lime.ToArgb, lImage.GetPixel(24, 50).ToArgb)

            ' Calls the private timer handler by reflection so one refresh happens at once,
            ' without waiting for the real timer. The method name must stay in step with CtlGraph.
            ' After the tick, the lime grid line moves from x 24 to x 22.
            GetType(CtlGraph).GetMethod("TRefresh_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(lGraph, {Nothing, EventArgs.Empty})
            lGraph.DrawToBitmap(lImage, New Rectangle(0, 0, 300, 120))
            Assert.Equal(Color.Lime.ToArgb, lImage.GetPixel(22, 50).ToArgb)
            Assert.NotEqual(Color.Lime.ToArgb, lImage.GetPixel(24, 50).ToArgb)
        End Using
    End Sub
End Class
