Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' 002_WindowsApplication1's jobs through Form1's own handlers, in the order a user presses them, on
''' small bitmaps drawn here: a rectangle split by a vertical bar, a ring, an open stroke, a T and a
''' box with a stroke sticking out.
''' </summary>
Public Class WindowsApplication1Tests
    Inherits FormTests(Of WindowsApplication1.Form1)

    Private Function Drawing(kind As String) As Bitmap
        ' Each drawing is an 80 by 60 white bitmap with one-pixel black strokes, except the gray
        ' bar, which is three pixels high in RGB 100 gray.
        Dim b As New Bitmap(80, 60)
        Using g = Graphics.FromImage(b)
            g.Clear(Color.White)
            Select Case kind
                Case "split rectangle"
                    g.DrawRectangle(Pens.Black, 10, 10, 50, 30)
                    ' The bar at x = 35 meets the top and bottom edges, giving two junctions with
                    ' three paths between them.
                    g.DrawLine(Pens.Black, 35, 10, 35, 40)
                Case "ring"
                    g.DrawEllipse(Pens.Black, 10, 10, 40, 30)
                Case "stroke"
                    g.DrawLine(Pens.Black, 10, 10, 60, 40)
                Case "box with a stroke"
                    g.DrawRectangle(Pens.Black, 10, 10, 40, 30)
                    g.DrawLine(Pens.Black, 50, 25, 70, 25)
                Case "box split by a bar, with a stroke out"
                    g.DrawRectangle(Pens.Black, 10, 10, 50, 30)
                    g.DrawLine(Pens.Black, 35, 10, 35, 40)
                    ' This stroke leaves the right side at (60, 25), adding a junction on that
                    ' side.
                    g.DrawLine(Pens.Black, 60, 25, 75, 25)
                Case "lambda"
                    ' The short stroke's lower end comes close to the long diagonal, which at y =
                    ' 41 runs near x = 11. The tracing test finds three arcs sharing one first
                    ' point there.
                    g.DrawLine(Pens.Black, 12, 26, 14, 41)
                    g.DrawLine(Pens.Black, 54, 2, 8, 44)
                Case "T"
                    g.DrawLine(Pens.Black, 10, 10, 60, 10)
                    g.DrawLine(Pens.Black, 35, 10, 35, 50)
                Case "wide gray bar"
                    g.FillRectangle(New SolidBrush(Color.FromArgb(100, 100, 100)), 10, 20, 50, 3)
            End Select
        End Using
        Return b
    End Function

    ''' <summary>A new Form1 with the drawing opened through メニュー → ファイルを開く.</summary>
    Private Sub Open(kind As String, ParamArray buttons() As String)
        ' Each call starts a new Form1, so nothing from an earlier drawing in the same test
        ' carries over; earlier forms stay open until CloseForms.
        f = Show(Of WindowsApplication1.Form1)()
        Dim name = TempFile(".bmp")
        Drawing(kind).Save(name, ImageFormat.Bmp)
        AnswerFile(name)
        ' The menu handler loads the file while the dialog timer answers it. The file is deleted
        ' only after the handler returns, and then the buttons are pressed in order.
        Run(f, "ファイルを開くToolStripMenuItem_Click")
        File.Delete(name)
        Press(buttons)
    End Sub

    ''' <summary>The points of an arc, from _arc (point) or from _arc2 (point2).</summary>
    Private Function Arc(i As Integer, Optional simplified As Boolean = False) As Point()
        Dim all As Integer(,,) = Member(f, If(simplified, "_arc2", "_arc"))
        Dim ends As Integer() = Member(f, If(simplified, "point2", "point"))
        ' Points of arc i sit at j = 1 to ends(i) - 1, with x in slot 1 and y in slot 2, so
        ' ends(i) = 4 gives three points.
        Return Enumerable.Range(1, ends(i) - 1).Select(Function(j) New Point(all(i, j, 1), all(i, j, 2))).ToArray()
    End Function

    ''' <summary>Each region as "arc/direction" members.</summary>
    Private Function Regions() As String()
        Dim area As Integer(,,) = Member(f, "area")
        Dim ends As Integer() = Member(f, "are_n")
        ' Count("are") is one past the number of regions. Each region's members run from 1 to
        ' are_n(r) - 1 and are written as arc number and direction, such as "1/1 2/-1".
        Return Enumerable.Range(1, Count("are") - 1).Select(Function(r) String.Join(" ", Enumerable.Range(1, ends(r) - 1).Select(Function(j) area(r, j, 0) & "/" & area(r, j, 1)))).ToArray()
    End Function

    Private Function Bitmap() As Bitmap
        Return Member(f, "_bmp")
    End Function

    Private Function Box() As PictureBox
        Return Member(f, "PictureBox1")
    End Function

    ''' <summary>The colour on screen at (x, y) of the picture box, for what CreateGraphics drew.</summary>
    Private Function OnScreen(x As Integer, y As Integer) As Color
        Using b As New Bitmap(1, 1), g = Graphics.FromImage(b)
            ' Reads the screen rather than the image, so the form must be shown, painted and
            ' uncovered when this runs.
            g.CopyFromScreen(Box().PointToScreen(New Point(x, y)), Point.Empty, New Size(1, 1))
            Return b.GetPixel(0, 0)
        End Using
    End Function

    Private Sub AssertColour(expected As Color, actual As Color, Optional where As String = Nothing)
        Assert.AreEqual(expected.ToArgb(), actual.ToArgb(), where)
    End Sub

    <Test>
    Public Sub ShowsItsPrompt()
        f = Show(Of WindowsApplication1.Form1)()
        Assert.IsTrue(f.Visible)
        StringAssert.StartsWith("上部　「メニュー」　から必要な画像を開いてください", Member(f, "TextBox1").Text)
    End Sub

    <Test>
    Public Sub OpenShowsAndCopiesTheFileAndCancelKeepsIt()
        Open("stroke")
        Dim shown = Box().Image, copy = Bitmap()
        Assert.AreEqual(New Size(80, 60), shown.Size)
        AssertColour(Color.Black, copy.GetPixel(35, 25))
        AssertColour(Color.White, copy.GetPixel(35, 10))
        ' _bmp is a separate bitmap from the one shown, and it holds the stroke: its middle (35,
        ' 25) is black.
        Assert.AreNotSame(shown, copy)

        AnswerFile(Nothing)
        Press("ファイルを開くToolStripMenuItem")
        ' Cancelling the dialog leaves the shown image and the copy as the same objects.
        Assert.AreSame(shown, Box().Image)
        Assert.AreSame(copy, Bitmap())

        Dim name = TempFile(".bmp")
        Using big As New Bitmap(1240, 10)
            big.Save(name, ImageFormat.Bmp)
        End Using
        AnswerFile(name)
        Answer("OK")
        Press("ファイルを開くToolStripMenuItem")
        ' A 1240-pixel-wide file is refused with a message, and neither image is replaced.
        Assert.AreEqual({"画像は幅1239、高さ1023ピクセルまでです"}, Messages)
        Assert.AreSame(shown, Box().Image)
        Assert.AreSame(copy, Bitmap())
        File.Delete(name)
    End Sub

    <Test>
    Public Sub PreprocessMakesBlackAndWhiteAndThinsAWideStroke()
        Open("wide gray bar", "Button6")
        Dim total = 0
        For x = 0 To 79
            Dim blacks = 0
            For y = 0 To 59
                Dim c = Bitmap().GetPixel(x, y).ToArgb()
                ' After Button6, every pixel is pure black or pure white.
                Assert.IsTrue(c = Color.Black.ToArgb() Or c = Color.White.ToArgb())
                If c = Color.Black.ToArgb() Then blacks += 1
            Next
            ' The three-pixel bar is thinned to at most one black pixel per column. More than 40
            ' of its 50 columns keep one, so the stroke itself survives.
            Assert.LessOrEqual(blacks, 1, "column " & x)
            total += blacks
        Next
        Assert.Greater(total, 40)
    End Sub

    <Test>
    Public Sub FeaturePointsFindTheEndsBendsAndJunctionOfAT()
        Open("T", "Button6", "Button1")
        ' te and cr read one past the counts checked: three ends and one junction.
        Assert.AreEqual({3, 1}, {Count("te") - 1, Count("cr") - 1})
        Dim term As Integer(,) = Member(f, "term"), cross As Integer(,) = Member(f, "cross"), carb As Integer(,) = Member(f, "carb")
        Dim hp2 As Integer(,) = Member(f, "hp2")
        For i = 1 To 3
            AssertColour(Color.Red, Bitmap().GetPixel(term(i, 1), term(i, 2)), "end " & i)
        Next
        AssertColour(Color.Blue, Bitmap().GetPixel(cross(1, 1), cross(1, 2)))
        ' Bends are the carb points whose hp2 value is 2. At least one is required, and each must
        ' be Lime in the image.
        Dim bends = Enumerable.Range(1, Count("ca") - 1).Where(Function(i) hp2(carb(i, 1), carb(i, 2)) = 2).ToList()
        Assert.IsNotEmpty(bends)
        For Each i In bends
            AssertColour(Color.Lime, Bitmap().GetPixel(carb(i, 1), carb(i, 2)), "bend " & i)
        Next
    End Sub

    <Test>
    Public Sub TracingMakesArcsBetweenJunctionsAndEnds()
        Open("split rectangle", "Button6", "Button1", "Button5")
        Assert.AreEqual(3, Count("arc") - 1)
        CollectionAssert.AreEqual({1, 2, 3}, CType(Member(f, "ListBox4"), ListBox).Items)
        Dim top = Arc(1).First, bottom = Arc(1).Last
        Assert.AreNotEqual(top, bottom)
        For i = 1 To 3
            ' The split rectangle gives three arcs, all running between the same two junctions at
            ' the ends of the bar.
            Assert.AreEqual({top, bottom}, {Arc(i).First, Arc(i).Last}, "arc " & i)
        Next

        Open("ring", "Button6", "Button1", "Button5")
        Assert.AreEqual({1, 1}, {Count("arc") - 1, CType(Member(f, "_arc"), Integer(,,))(1, 1, 4)})
        ' A ring is one closed arc whose first and last points coincide.
        Assert.AreEqual(Arc(1).First, Arc(1).Last)

        Open("stroke", "Button6", "Button1", "Button5")
        Assert.AreEqual(1, Count("arc") - 1)
        ' The open stroke is one arc from its start (10, 10) to its end (60, 40).
        Assert.AreEqual({New Point(10, 10), New Point(60, 40)}, {Arc(1).First, Arc(1).Last})

        Open("lambda", "Button6", "Button1", "Button5")
        Assert.AreEqual(3, Count("arc") - 1)
        ' The lambda's three arcs all start at the same point and end at the three free ends, in
        ' any order.
        CollectionAssert.AreEquivalent({New Point(12, 26), New Point(8, 44), New Point(54, 2)}, Enumerable.Range(1, 3).Select(Function(i) Arc(i).Last))
        CollectionAssert.AreEqual({Arc(1).First, Arc(1).First}, {Arc(2).First, Arc(3).First})
    End Sub

    <Test>
    Public Sub SimplifyKeepsFirstPointsAndDropsZigZagBendsOnce()
        Open("stroke", "Button6", "Button1", "Button5", "Button2")
        ' The stroke's raw arc has over 40 points and simplifies to its first point, (59, 39) and
        ' the end (60, 40).
        Assert.AreEqual({New Point(10, 10), New Point(59, 39), New Point(60, 40)}, Arc(1, True))
        Assert.Greater(Arc(1).Length, 40)

        Open("split rectangle", "Button6", "Button1", "Button5", "Button2")
        Dim once = Enumerable.Range(1, 3).Select(Function(i) Arc(i, True)).ToList()
        For i = 1 To 3
            ' Each simplified arc starts where its raw arc starts.
            Assert.AreEqual(Arc(i).First, once(i - 1).First)
        Next
        ' A second Button2 gives the same simplified arcs, so the simplification is not applied
        ' again on top of its own result.
        Press("Button2")
        CollectionAssert.AreEqual(once, Enumerable.Range(1, 3).Select(Function(i) Arc(i, True)))
    End Sub

    <Test>
    Public Sub ExtractGivesTheSameArcsAsTheThreeSteps()
        Open("split rectangle", "Button6", "Button1", "Button5", "Button2")
        Dim steps = Enumerable.Range(1, 3).Select(Function(i) {Arc(i), Arc(i, True)}).ToList()
        Open("split rectangle", "Button6", "Button9")
        ' Button9 produces the same raw and simplified arcs as Button1, Button5 and Button2
        ' pressed one after another.
        Assert.AreEqual(3, Count("arc") - 1)
        CollectionAssert.AreEqual(steps, Enumerable.Range(1, 3).Select(Function(i) {Arc(i), Arc(i, True)}))
    End Sub

    <Test>
    Public Sub ClearEmptiesThePictureAndArcsAreDrawnBeforeAndAfterSimplifying()
        Open("split rectangle", "Button6", "Button9", "Button10")
        ' Button10 removes the image, and DoEvents lets the empty picture box paint before the
        ' screen is read.
        Assert.IsNull(Box().Image)
        Application.DoEvents()
        Press("Button7")
        ' (35, 25) lies on the bar. Button7 draws the raw arcs in blue there, and Button8 draws
        ' the simplified ones in green.
        AssertColour(Color.Blue, OnScreen(35, 25))
        Press("Button8")
        AssertColour(Color.Green, OnScreen(35, 25))
    End Sub

    <Test>
    Public Sub RegionsOfTheSplitRectangleTheRingAndAStroke()
        Open("split rectangle", "Button6", "Button9", "Button11")
        ' Each region of the split rectangle is a pair of arcs, the first forward (1) and the
        ' second reversed (-1).
        Assert.AreEqual({"1/1 2/-1", "1/1 3/-1", "2/1 3/-1"}, Regions())
        CollectionAssert.AreEqual({1, 2, 3}, CType(Member(f, "ListBox1"), ListBox).Items)

        Open("box split by a bar, with a stroke out", "Button6", "Button9", "Button11")
        ' Arcs 4 and 3 together take the place that arc 3 had in the plain split rectangle.
        Assert.AreEqual({"1/1 2/-1", "1/1 4/-1 3/-1", "2/1 4/-1 3/-1"}, Regions())

        Open("ring", "Button6", "Button9", "Button11")
        Assert.AreEqual({"1/1"}, Regions())

        Open("stroke", "Button6", "Button9", "Button11")
        Assert.IsEmpty(Regions())

        Open("box with a stroke", "Button6", "Button9")
        ' The box arc is found as the single arc whose ends coincide, not by assuming its number.
        Dim box = Enumerable.Range(1, Count("arc") - 1).Single(Function(i) Arc(i).First = Arc(i).Last)
        Press("Button11")
        Assert.AreEqual({box & "/1", box & "/1"}, Regions())

        Open("T", "Button6", "Button9", "Button11")
        ' Neither the open stroke nor the T gives a region.
        Assert.IsEmpty(Regions())
    End Sub

    <Test>
    Public Sub PickingAnArcOrARegionDrawsItRed()
        Open("split rectangle", "Button6", "Button9", "Button11", "Button10")
        Application.DoEvents()
        ' Choosing the second arc in ListBox4 turns (35, 25) red, so arc 2 is the bar.
        CType(Member(f, "ListBox4"), ListBox).SelectedIndex = 1
        AssertColour(Color.Red, OnScreen(35, 25))
        CType(Member(f, "ListBox1"), ListBox).SelectedIndex = 2
        ' Choosing the third region lists it with its arcs 2 and 3 in TextBox1 and draws it red at
        ' (60, 25) on the right side.
        Assert.AreEqual("領域3" & vbCrLf & "線2" & vbCrLf & "線3" & vbCrLf, CType(Member(f, "TextBox1"), TextBox).Text)
        AssertColour(Color.Red, OnScreen(60, 25))
    End Sub

    <Test>
    Public Sub SaveWritesArcsAndRegionsInOrder()
        Open("split rectangle", "Button6", "Button9", "Button11")
        Dim name = TempFile(".txt")
        AnswerFile(name)
        Press("データを保存ToolStripMenuItem")
        ' The file starts with the arc count and each simplified arc's length. For each arc come
        ' 0, 1, 1 and its x, y values; then the region count, eight fields per region, and finally
        ' each region's arc and direction pairs.
        Dim expected As New List(Of String) From {"3"}
        expected.AddRange(Enumerable.Range(1, 3).Select(Function(i) CStr(Arc(i, True).Length)))
        For i = 1 To 3
            expected.AddRange({"0", "1", "1"})
            expected.AddRange(Arc(i, True).SelectMany(Function(p) {CStr(p.X), CStr(p.Y)}))
        Next
        expected.Add("3")
        For r = 1 To 3
            expected.AddRange({CStr(r), "2", "", "", "", "False", "0", "0"})
        Next
        expected.AddRange("1 1 2 -1 1 1 3 -1 2 1 3 -1".Split(" "c))
        CollectionAssert.AreEqual(expected, File.ReadAllLines(name))
        File.Delete(name)
    End Sub
End Class
