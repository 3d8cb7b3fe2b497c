Imports System.IO
Imports System.Drawing.Imaging

''' <summary>
''' 001_test8's jobs through Form1's own handlers: mode and tool buttons, then mouse releases on
''' PictureBox1 in picture coordinates.
''' </summary>
Public Class Test8Tests
    Inherits FormTests(Of test8.Form1)

    ''' <summary>
    ''' Runs before every test, so each one starts from a fresh Form1 and an empty Messages list,
    ''' and CloseForms in the base class disposes the form afterwards.
    ''' </summary>
    <SetUp>
    Public Sub Open()
        f = Show(Of test8.Form1)()
    End Sub

    ''' <summary>線 on, a left click on each point but the last, a right click on the last, 線 off.</summary>
    Private Sub Draw(ParamArray points() As Point)
        Press("線")
        ' With three points the loop left-clicks points 0 and 1, and the right click on point 2
        ' ends the polyline. An empty array throws at points.Last.
        For i = 0 To points.Length - 2
            ClickAt(f, points(i).X, points(i).Y)
        Next
        ClickAt(f, points.Last.X, points.Last.Y, MouseButtons.Right)
        Press("線")
    End Sub

    Private Sub DrawCircle(x As Integer, y As Integer)
        Press("円")
        ClickAt(f, x, y)
        Press("円")
    End Sub

    ''' <summary>音声入力, the three texts typed, 音声入力 again.</summary>
    Private Sub Speak(ParamArray texts() As String)
        Press("音声入力")
        For i = 0 To texts.Length - 1
            ' Indexing the string "１２３" picks the full-width digit for box i, so text 0 goes to
            ' 音声１; a fourth text would index past the string and throw. Modified is set as typing
            ' would set it, because a press with untouched boxes stores nothing, as
            ' SecondPressWithoutTypingKeepsWaitingAfterAnEarlierRegion shows.
            Box("音声" & "１２３"(i)).Text = texts(i)
            Box("音声" & "１２３"(i)).Modified = True
        Next
        Press("音声入力")
    End Sub

    Private Function Pt(x As Integer, y As Integer) As Point
        Return New Point(x, y)
    End Function

    Private Function LineData() As Integer(,)
        ' Member returns Object, and the conversion to the array type is late-bound. It hands back
        ' the form's live array, so later form actions change what a held result shows.
        Return Member(f, "LineData")
    End Function

    Private Function AreaData() As Object(,)
        Return Member(f, "AreaData")
    End Function

    Private Function Area() As Integer(,,)
        Return Member(f, "Area")
    End Function

    ''' <summary>The stored points of a polyline.</summary>
    Private Function Points(shape As Integer) As Point()
        Dim all As Point(,) = Member(f, "Line")
        ' Column 0 of LineData holds the point count and the points sit from index 1, so a
        ' three-point shape 1 yields Line(1,1), Line(1,2) and Line(1,3). For a circle the same
        ' column holds the radius, so this helper only makes sense for polylines.
        Return Enumerable.Range(1, LineData()(shape, 0)).Select(Function(i) all(shape, i)).ToArray()
    End Function

    Private Function Combo(name As String) As ComboBox
        Return Member(f, name)
    End Function

    Private Function Box(name As String) As TextBox
        Return Member(f, name)
    End Function

    Private Function Pixel(x As Integer, y As Integer) As Color
        ' Reads the bitmap the form renders into, in image coordinates, so at zoom 1 a stored
        ' point and its pixel coincide.
        Return CType(CType(Member(f, "PictureBox1"), PictureBox).Image, Bitmap).GetPixel(x, y)
    End Function

    Private Sub Zoom(button As String, x As Integer, y As Integer)
        Press(button)
        ' The click after the zoom button gives the point the view scrolls to. The move and delete
        ' tests zoom with a click at (0, 0) and then click at twice the picture coordinates they
        ' mean.
        ClickAt(f, x, y)
    End Sub

    <Test>
    Public Sub ShowsWithTheLineKinds()
        Assert.IsTrue(f.Visible)
        ' Index 0 of each line combo is its own caption, which is also the starting text, so
        ' SelectedIndex 2 chooses 点線.
        CollectionAssert.AreEqual({"線の種類", "実線", "点線", "見えない線"}, Combo("線の種類").Items)
        Assert.AreEqual("線の種類", Combo("線の種類").Text)
    End Sub

    <Test>
    Public Sub LinesTakeTheClickedPointsStyleAndWidth()
        Draw(Pt(100, 100), Pt(200, 100), Pt(200, 200))
        Dim before = CType(Member(f, "PictureBox1"), PictureBox).Image
        Combo("線の種類").SelectedIndex = 2
        Combo("線の太さ").SelectedIndex = 4
        Draw(Pt(300, 300), Pt(350, 300), Pt(400, 350))
        ' The image captured before the second Draw has been disposed by now, because reading
        ' Width of a disposed GDI+ image throws ArgumentException. The form therefore replaces its
        ' image on a redraw.
        Assert.Throws(Of ArgumentException)(Function() before.Width)

        Assert.AreEqual(2, Count("L"))
        CollectionAssert.AreEqual({Pt(100, 100), Pt(200, 100), Pt(200, 200)}, Points(1))
        ' With the combos untouched, a line stores kind 1 and width 3; for the second line,
        ' SelectedIndex 2 gives kind 2 and SelectedIndex 4 gives width 5.
        Assert.AreEqual({1, 3}, {LineData()(1, 2), LineData()(1, 3)})
        Assert.AreEqual({3, 1, 2, 5}, {LineData()(2, 0), LineData()(2, 1), LineData()(2, 2), LineData()(2, 3)})
        ' (150, 100) and (200, 150) are the midpoints of the first line's two segments, so black
        ' there shows each segment was drawn between its stored points.
        For Each p In {Pt(150, 100), Pt(200, 150)}
            Assert.AreEqual(Color.Black.ToArgb(), Pixel(p.X, p.Y).ToArgb(), p.ToString())
        Next
    End Sub

    <Test>
    Public Sub RubberLineLocksTheLineCombosUntilTheRightClick()
        Press("線")
        ClickAt(f, 100, 100)
        ' MouseMove between clicks follows the mouse with the unfinished segment. Both line combos
        ' stay disabled until the right click ends the line; Or and And evaluate both operands, so
        ' each combo is checked.
        Run(f, "PictureBox1_MouseMove", f, New MouseEventArgs(MouseButtons.None, 0, 150, 120, 0))
        ClickAt(f, 200, 100)
        Run(f, "PictureBox1_MouseMove", f, New MouseEventArgs(MouseButtons.None, 0, 220, 140, 0))
        Assert.IsFalse(Combo("線の種類").Enabled Or Combo("線の太さ").Enabled)
        ClickAt(f, 200, 200, MouseButtons.Right)
        Assert.IsTrue(Combo("線の種類").Enabled And Combo("線の太さ").Enabled)
    End Sub

    <Test>
    Public Sub CircleTakesTheChosenKindRadiusAndWidth()
        Combo("円の種類").SelectedIndex = 2
        Combo("半径").SelectedIndex = 3
        Combo("円の太さ").SelectedIndex = 5
        DrawCircle(300, 200)

        Assert.AreEqual(1, Count("L"))
        ' 半径 index 3 stores radius 15 in column 0, and column 1 reads 0 for a circle where lines
        ' read 1. 円の太さ index 5 stores width 10, and Line(1,1) holds the centre.
        Assert.AreEqual({15, 0, 2, 10}, {LineData()(1, 0), LineData()(1, 1), LineData()(1, 2), LineData()(1, 3)})
        Assert.AreEqual(Pt(300, 200), CType(Member(f, "Line"), Point(,))(1, 1))
    End Sub

    <Test>
    Public Sub ChangeGivesThePickedShapesTheComboValues()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 100))
        Draw(Pt(100, 200), Pt(150, 200), Pt(200, 200))
        DrawCircle(400, 300)
        Press("選択")
        ClickAt(f, 150, 100)
        ' Shape 2 is clicked twice, and the second click takes it out of the pick, leaving shapes
        ' 1 and 3. The assertion then shows shape 2 keeping kind 1 and width 3.
        ClickAt(f, 150, 200)
        ClickAt(f, 400, 300)
        ClickAt(f, 150, 200)
        Combo("線の種類").SelectedIndex = 2
        Combo("線の太さ").SelectedIndex = 4
        Press("作成の変更")
        Assert.AreEqual({2, 5, 1, 3}, {LineData()(1, 2), LineData()(1, 3), LineData()(2, 2), LineData()(2, 3)})

        ' Clicking the circle again picks it and the change then applies, so after 作成の変更 the
        ' earlier picks no longer hold the circle.
        ClickAt(f, 400, 300)
        Combo("半径").SelectedIndex = 3
        Combo("円の種類").SelectedIndex = 2
        Combo("円の太さ").SelectedIndex = 5
        Press("作成の変更")
        Assert.AreEqual({15, 2, 10}, {LineData()(3, 0), LineData()(3, 2), LineData()(3, 3)})

        ClickAt(f, 400, 300)
        Combo("円の種類").SelectedIndex = 0
        Combo("半径").SelectedIndex = 4
        Press("作成の変更")
        ' 円の種類 index 0 stores kind 1, and 半径 index 4 stores 20: five per index, as index 3 gave 15
        ' and index 5 gives 25.
        Assert.AreEqual({20, 1}, {LineData()(3, 0), LineData()(3, 2)})
    End Sub

    <Test>
    Public Sub DeleteRemovesOnePickedShape()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 100))
        DrawCircle(400, 300)
        Draw(Pt(100, 200), Pt(150, 200), Pt(200, 200))
        Draw(Pt(100, 250), Pt(150, 250), Pt(200, 250))
        Press("選択")
        ClickAt(f, 150, 100)
        ' Answer must be queued before the press, since the handler shows a modal box and does not
        ' return until the timer clicks its button.
        Answer("Yes")
        Press("作成の削除")
        Assert.AreEqual(3, Count("L"))
        ' The deleted shape's slot is filled by moving the later ones down. The circle is now
        ' shape 1, with column 1 at 0 and its centre in Line(1,1), and the line drawn at y = 200
        ' is shape 2.
        Assert.AreEqual({0, 1}, {LineData()(1, 1), LineData()(2, 1)})
        Assert.AreEqual(Pt(400, 300), CType(Member(f, "Line"), Point(,))(1, 1))
        CollectionAssert.AreEqual({Pt(100, 200), Pt(150, 200), Pt(200, 200)}, Points(2))
        ' Nothing is drawn at (150, 100) any more, so this click picks nothing and SofN stays 0.
        ClickAt(f, 150, 100)
        Assert.AreEqual(0, Count("SofN"))

        ClickAt(f, 150, 200)
        ClickAt(f, 150, 250)
        Answer("OK")
        ' Two picks are refused with a single message, and L stays 3.
        Press("作成の削除")
        Assert.AreEqual("削除できるのは１つだけです", Messages.Last)
        Assert.AreEqual(3, Count("L"))
    End Sub

    <Test>
    Public Sub AddPointMarksThePickAndPutsTheNewPointBetween()
        Draw(Pt(100, 100), Pt(200, 100), Pt(300, 100))
        Press("点追加")
        ' The first click marks the picked point blue in the image, and the click on its neighbour
        ' (300, 100) chooses the segment. The third click gives the new point, which lands between
        ' the two rather than at the end.
        ClickAt(f, 200, 100)
        Assert.AreEqual(Color.Blue.ToArgb(), Pixel(200, 100).ToArgb())
        ClickAt(f, 300, 100)
        ClickAt(f, 250, 150)
        CollectionAssert.AreEqual({Pt(100, 100), Pt(200, 100), Pt(250, 150), Pt(300, 100)}, Points(1))
    End Sub

    <Test>
    Public Sub MovePointAtTwiceZoomStoresTheUnscaledClick()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 100))
        DrawCircle(300, 200)
        ' At 倍率２ each click below is in pixels of the doubled picture. (300, 200) picks point
        ' (150, 100), and (320, 240) stores (160, 120). (600, 400) picks the circle centre (300,
        ' 200), and (500, 300) moves it to (250, 150).
        Zoom("倍率２", 0, 0)
        Press("点移動")
        ClickAt(f, 300, 200)
        ClickAt(f, 320, 240)
        ClickAt(f, 600, 400)
        ClickAt(f, 500, 300)
        CollectionAssert.AreEqual({Pt(100, 100), Pt(160, 120), Pt(200, 100)}, Points(1))
        Assert.AreEqual(Pt(250, 150), CType(Member(f, "Line"), Point(,))(2, 1))
    End Sub

    <Test>
    Public Sub MoveLineShiftsEveryPointByTheOffset()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 120))
        Press("線移動")
        ' Picking (150, 100) and releasing at (180, 90) is an offset of (+30, -10), applied to all
        ' three points: (100, 100) becomes (130, 90) and (200, 120) becomes (230, 110).
        ClickAt(f, 150, 100)
        ClickAt(f, 180, 90)
        CollectionAssert.AreEqual({Pt(130, 90), Pt(180, 90), Pt(230, 110)}, Points(1))
    End Sub

    <Test>
    Public Sub DeletePointAtTwiceZoomRemovesItAndKeepsThreePoints()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 100), Pt(250, 100))
        Zoom("倍率２", 0, 0)
        Press("点削除")
        ' Queued before the click, since the click itself opens the confirmation; at 倍率２, (300,
        ' 200) is point (150, 100).
        Answer("Yes")
        ClickAt(f, 300, 200)
        CollectionAssert.AreEqual({Pt(100, 100), Pt(200, 100), Pt(250, 100)}, Points(1))

        Answer("OK")
        ' At 倍率２, (400, 200) is point (200, 100), now the middle of the three remaining points.
        ' The form refuses it, and column 0 stays 3.
        ClickAt(f, 400, 200)
        Assert.AreEqual({"点を削除しますか？", "削除できない点です。"}, Messages)
        Assert.AreEqual(3, LineData()(1, 0))
    End Sub

    <Test>
    Public Sub UnifyGivesTheFirstPointTheSecondsPlaceButNotANeighbours()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 100))
        Draw(Pt(205, 105), Pt(250, 150), Pt(300, 150))
        Press("同一化")
        ' Clicking the end (200, 100) of shape 1 and then the start (205, 105) of shape 2 moves
        ' the first point to the second one's place, so shape 1 now ends at (205, 105).
        ClickAt(f, 200, 100)
        ClickAt(f, 205, 105)
        Assert.AreEqual(Pt(205, 105), Points(1)(2))

        ' Two neighbouring points of the same line are not unified: the first point stays at (100,
        ' 100), and DrawFlag reads 17.
        ClickAt(f, 100, 100)
        ClickAt(f, 150, 100)
        Assert.AreEqual(Pt(100, 100), Points(1)(0))
        Assert.AreEqual(17, Count("DrawFlag"))
    End Sub

    <Test>
    Public Sub SplitMakesTwoShapesSharingThePointButNotAtAnEnd()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 100), Pt(250, 100), Pt(300, 100))
        Press("分割")
        ' Yes answers the confirmation and OK the notice that follows, both during the one click.
        Answer("Yes", "OK")
        ' Splitting at the middle point of five gives two three-point shapes, and both hold (200,
        ' 100).
        ClickAt(f, 200, 100)
        Assert.AreEqual(2, Count("L"))
        CollectionAssert.AreEqual({Pt(100, 100), Pt(150, 100), Pt(200, 100)}, Points(1))
        CollectionAssert.AreEqual({Pt(200, 100), Pt(250, 100), Pt(300, 100)}, Points(2))

        Answer("OK")
        ' An end point cannot be split: the form shows 分割できません, and L stays 2.
        ClickAt(f, 100, 100)
        Assert.AreEqual("分割できません", Messages.Last)
        Assert.AreEqual(2, Count("L"))
    End Sub

    <Test>
    Public Sub JoinMakesOneLineFromEachPairingOfEnds()
        Dim p = {Pt(100, 100), Pt(150, 100), Pt(200, 100), Pt(250, 150), Pt(300, 150)}
        Dim cases = {
            ({p(0), p(1), p(2)}, {p(2), p(3), p(4)}),
            ({p(0), p(1), p(2)}, {p(4), p(3), p(2)}),
            ({p(2), p(1), p(0)}, {p(2), p(3), p(4)}),
            ({p(2), p(3), p(4)}, {p(0), p(1), p(2)})}
        For Each c In cases
            ' Each case gets a new form, so shape numbers restart at 1; the forms from earlier
            ' cases stay open until CloseForms.
            f = Show(Of test8.Form1)()
            Draw(c.Item1)
            Draw(c.Item2)
            Press("結合")
            Answer("Yes", "OK")
            ' The midpoints pick the two lines. Whichever ends meet and whichever way each line
            ' was drawn, the joined line is p in order from (100, 100) to (300, 150).
            ClickAt(f, c.Item1(1).X, c.Item1(1).Y)
            ClickAt(f, c.Item2(1).X, c.Item2(1).Y)
            Assert.AreEqual(1, Count("L"))
            CollectionAssert.AreEqual(p, Points(1))
        Next

        ' Lines that share no end stay as they were, whether the answer is No or Yes.
        For Each reply In {"No", "Yes"}
            f = Show(Of test8.Form1)()
            Draw(Pt(100, 100), Pt(150, 100), Pt(200, 100))
            ' With kind 2 on the second line, the check on column 2 shows that neither shape took
            ' the other's kind.
            Combo("線の種類").SelectedIndex = 2
            Draw(Pt(100, 200), Pt(150, 200), Pt(200, 200))
            Press("結合")
            Answer(reply, "OK")
            ClickAt(f, 150, 200)
            ClickAt(f, 150, 100)
            ' Lines without a shared end give 選択し直してください after either reply. L and both kinds are
            ' unchanged, and shape 2 keeps its points.
            Assert.AreEqual("選択し直してください", Messages.Last)
            Assert.AreEqual({2, 1, 2}, {Count("L"), LineData()(1, 2), LineData()(2, 2)})
            CollectionAssert.AreEqual({Pt(100, 200), Pt(150, 200), Pt(200, 200)}, Points(2))
        Next
    End Sub

    ''' <summary>Three lines p-q, q-r and p-r, each with its midpoint, picked by their midpoints.</summary>
    Private Sub PickTriangle()
        ' The corners are p (100, 100), q (160, 100) and r (130, 160), and each line is picked at
        ' its middle point: (130, 100), (145, 130) and (115, 130).
        Draw(Pt(100, 100), Pt(130, 100), Pt(160, 100))
        Draw(Pt(160, 100), Pt(145, 130), Pt(130, 160))
        Draw(Pt(100, 100), Pt(115, 130), Pt(130, 160))
        Press("領域編集", "領域")
        ClickAt(f, 130, 100)
        ClickAt(f, 145, 130)
        ClickAt(f, 115, 130)
    End Sub

    <Test>
    Public Sub TriangleBecomesARegionLabelledAtTheMeanOfItsCorners()
        PickTriangle()
        Speak("さんかく", "二", "三")
        Assert.AreEqual(1, Count("A"))
        Assert.AreEqual({2, 3, "さんかく", "二", "三"}, {AreaData()(1, 0), AreaData()(1, 1), AreaData()(1, 2), AreaData()(1, 3), AreaData()(1, 4)})
        ' Area lists each member shape with a direction. Shapes 1 and 2 run forward, and shape 3,
        ' drawn from p to r, runs -1, so the loop closes from r back to p.
        Assert.AreEqual({1, 1, 2, 1, 3, -1}, {Area()(1, 1, 0), Area()(1, 1, 1), Area()(1, 2, 0), Area()(1, 2, 1), Area()(1, 3, 0), Area()(1, 3, 1)})
        ' The label is the mean of the three corners: ((100 + 160 + 130) / 3, (100 + 100 + 160) /
        ' 3) = (130, 120).
        Assert.AreEqual({130, 120}, {AreaData()(1, 6), AreaData()(1, 7)})

        ' A single line cannot make an area region, so 音声入力 shows the refusal and A stays 1.
        ClickAt(f, 115, 130)
        Answer("OK")
        Press("音声入力")
        Assert.AreEqual({"領域化できません。再度選択してください。"}, Messages)
        Assert.AreEqual(1, Count("A"))
    End Sub

    <Test>
    Public Sub LineRegionKeepsTheWidthAndTextsThroughTheRegionList()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 130))
        Press("領域編集", "線領域")
        ClickAt(f, 150, 100)
        Speak("せん", "二", "三")
        ' Index 5 is left out of the check. The label is the mean of the line's three points: (450
        ' / 3, 330 / 3) = (150, 110).
        Assert.AreEqual({1, 3, "せん", "二", "三", 150, 110}, Enumerable.Range(0, 8).Where(Function(i) i <> 5).Select(Function(i) AreaData()(1, i)).ToArray())

        Press("線領域")
        ' Choosing the region in ComboBox6 loads its texts back into the boxes and its width into
        ' 幅選択, written with full-width spaces and digit.
        Combo("ComboBox6").SelectedIndex = 0
        Assert.AreEqual({"せん", "二", "三"}, {Box("音声１").Text, Box("音声２").Text, Box("音声３").Text})
        Assert.AreEqual("　３　", Combo("幅選択").Text)
        Box("音声２").Text = "にばん"
        Box("音声２").Modified = True
        ' 領域変更 stores the edited second text at index 3 and keeps width 3.
        Press("領域変更")
        Assert.AreEqual({3, "にばん"}, {AreaData()(1, 1), AreaData()(1, 3)})
    End Sub

    <Test>
    Public Sub LineRegionLabelIsTheMeanAfterADeleteAndAfterACircleRegion()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 100))
        Draw(Pt(100, 200), Pt(150, 200), Pt(200, 200), Pt(250, 240))
        DrawCircle(400, 300)
        Press("選択")
        ClickAt(f, 150, 100)
        Answer("Yes")
        ' Deleting the first line leaves the four-point line as shape 1, which is then clicked at
        ' (150, 200).
        Press("作成の削除", "選択", "領域編集", "線領域")
        ClickAt(f, 150, 200)
        Speak("せん")
        ' The label is the mean of all four points: (700 / 4, 840 / 4) = (175, 210).
        Assert.AreEqual({175, 210}, {AreaData()(1, 6), AreaData()(1, 7)})

        Press("線領域", "円領域")
        ClickAt(f, 400, 300)
        Speak("えん")
        Press("円領域", "線領域")
        ClickAt(f, 150, 200)
        Speak("せん")
        ' A circle region made in between does not change the line label, which again comes to
        ' (175, 210) in region 3.
        Assert.AreEqual({175, 210}, {AreaData()(3, 6), AreaData()(3, 7)})
    End Sub

    <Test>
    Public Sub SecondPressWithoutTypingKeepsWaitingAfterAnEarlierRegion()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 100))
        Press("領域編集", "線領域")
        ClickAt(f, 150, 100)
        Speak("いち", "二", "三")
        ClickAt(f, 150, 100)
        ' The boxes still show the earlier texts but are not marked Modified. The two presses
        ' therefore store nothing for region 2, and DrawFlag reads 24.
        Press("音声入力", "音声入力")
        Assert.AreEqual(24, Count("DrawFlag"))
        Assert.AreEqual({Nothing, Nothing, Nothing}, {AreaData()(2, 2), AreaData()(2, 3), AreaData()(2, 4)})

        Box("音声１").Text = "に"
        Box("音声１").Modified = True
        ' Once a box is marked Modified, the press stores its text, and DrawFlag falls to 23.
        Press("音声入力")
        Assert.AreEqual({23, "に"}, {Count("DrawFlag"), AreaData()(2, 2)})
    End Sub

    <Test>
    Public Sub CircleRegionKeepsARadiusOf25ThroughTheRegionList()
        Combo("半径").SelectedIndex = 5
        DrawCircle(300, 200)
        Press("領域編集", "円領域")
        ClickAt(f, 300, 200)
        Speak("えん")
        ' A circle region stores 0 at index 0, the radius 25 in the slot where line regions keep
        ' their width, and the centre as its label.
        Assert.AreEqual({0, 25, "えん", 300, 200}, {AreaData()(1, 0), AreaData()(1, 1), AreaData()(1, 2), AreaData()(1, 6), AreaData()(1, 7)})

        Press("円領域")
        Combo("ComboBox6").SelectedIndex = 0
        ' The region list shows the radius in 幅選択 as " ２５ ", and 領域変更 keeps 25.
        Assert.AreEqual(" ２５ ", Combo("幅選択").Text)
        Press("領域変更")
        Assert.AreEqual(25, AreaData()(1, 1))
    End Sub

    <Test>
    Public Sub DeleteRegionMovesLaterRegionsDown()
        Draw(Pt(100, 100), Pt(150, 100), Pt(200, 100))
        Draw(Pt(100, 200), Pt(150, 200), Pt(200, 200))
        Press("領域編集", "線領域")
        ClickAt(f, 150, 100)
        Speak("いち")
        ClickAt(f, 150, 200)
        Speak("に")
        Press("線領域")
        Combo("ComboBox6").SelectedIndex = 0
        ' Region 1 is chosen in ComboBox6, and Yes confirms its deletion.
        Answer("Yes")
        Press("領域削除")
        Assert.AreEqual(1, Count("A"))
        ' The second region moves down to slot 1 with its text and its member shape 2, and
        ' ComboBox6 now lists one region.
        Assert.AreEqual({"に", 2}, {AreaData()(1, 2), Area()(1, 1, 0)})
        Assert.AreEqual(1, Combo("ComboBox6").Items.Count)
    End Sub

    <Test>
    Public Sub SaveThenOpenBringsShapesAndRegionsBack()
        PickTriangle()
        Speak("三角形の領域", "二", "三")
        Press("領域")
        Combo("半径").SelectedIndex = 2
        DrawCircle(400, 300)
        Dim name = TempFile(".txt")
        AnswerFile(name)
        Press("保存")
        ' Member hands back the live arrays, so they are cloned before the next form is shown and
        ' filled from the file.
        Dim lines = Member(f, "Line").Clone(), shapes = LineData().Clone()
        Dim regions = AreaData().Clone(), members = Area().Clone()

        f = Show(Of test8.Form1)()
        AnswerFile(name)
        Press("開く")
        ' The reopened form has four shapes (the triangle's three lines and the circle) and the
        ' one region.
        Assert.AreEqual({4, 1}, {Count("L"), Count("A")})
        CollectionAssert.AreEqual(shapes, LineData())
        CollectionAssert.AreEqual(lines, Member(f, "Line"))
        CollectionAssert.AreEqual(members, Area())
        For i = 0 To 7
            ' Regions are compared through CStr, so each value only has to read back with the same
            ' text.
            Assert.AreEqual(CStr(regions(1, i)), CStr(AreaData()(1, i)))
        Next
        File.Delete(name)
    End Sub

    <Test>
    Public Sub UnderlayShowsTheChosenBitmapAndHidesIt()
        ' A 40 by 30 bitmap written to a temporary file is chosen through the file dialog that 下絵
        ' opens.
        Dim name = TempFile(".bmp")
        Using b As New Bitmap(40, 30)
            b.Save(name, ImageFormat.Bmp)
        End Using
        AnswerFile(name)
        Press("下絵", "表示")
        Dim box As PictureBox = Member(f, "PictureBox1")
        Assert.AreEqual(New Size(40, 30), box.BackgroundImage.Size)
        Press("表示")
        Assert.IsNull(box.BackgroundImage)
        ' Cancelling the dialog keeps the earlier underlay, so 表示 shows the 40 by 30 bitmap again.
        AnswerFile(Nothing)
        Press("下絵", "表示")
        Assert.AreEqual(New Size(40, 30), box.BackgroundImage.Size)

        f = Show(Of test8.Form1)()
        ' On a new form with no underlay chosen, pressing 表示 twice leaves BackgroundImage as
        ' Nothing.
        Press("表示", "表示")
        Assert.IsNull(CType(Member(f, "PictureBox1"), PictureBox).BackgroundImage)
    End Sub

    <Test>
    Public Sub ZoomScalesThePictureAndScrollsToTheClick()
        Dim box As PictureBox = Member(f, "PictureBox1")
        Dim panel As Panel = Member(f, "Panel1")
        Zoom("倍率２", 300, 250)
        ' S reads 2, and the image is 1536 by 1152, twice the 768 by 576 of 倍率１. The same click at
        ' (300, 250) leaves the panel scrolled to (-400, -300) at 倍率２ and again at 倍率４.
        Assert.AreEqual({2, 1536, 1152}, {Count("S"), box.Image.Width, box.Image.Height})
        Assert.AreEqual(Pt(-400, -300), panel.AutoScrollPosition)
        Zoom("倍率４", 300, 250)
        Assert.AreEqual({4, 3072, 2304}, {Count("S"), box.Image.Width, box.Image.Height})
        Assert.AreEqual(Pt(-400, -300), panel.AutoScrollPosition)
        Press("倍率１")
        Assert.AreEqual({1, 768, 576}, {Count("S"), box.Image.Width, box.Image.Height})
    End Sub

    <Test>
    Public Sub ModeButtonsShowTheirOwnPageAndTabsSnapBack()
        Dim tabs As TabControl = Member(f, "TabControl1")
        Dim modes = {"作成削除", "図編集", "領域編集"}
        Dim pages = {"作成Tab", "図編集Tab", "領域編集Tab"}
        ' The modes are pressed in the order 図編集, 領域編集, 作成削除. Each one shows its own page and is
        ' the only mode button coloured DarkGray.
        For Each m In {1, 2, 0}
            Press(modes(m))
            Assert.AreSame(Member(f, pages(m)), tabs.SelectedTab, modes(m))
            For Each other In {0, 1, 2}
                Assert.AreEqual(other = m, CType(Member(f, modes(other)), Button).BackColor = Color.DarkGray, modes(other))
            Next
        Next
        ' Selecting a page directly does not stick: the tab returns to 作成Tab, the page of the last
        ' mode pressed.
        tabs.SelectedIndex = 2
        Assert.AreSame(Member(f, "作成Tab"), tabs.SelectedTab)
    End Sub
End Class
