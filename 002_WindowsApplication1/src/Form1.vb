''' <summary>
''' Turns a line drawing into numbered arcs and closed regions, with each stage started from its own
''' button and all state kept in class fields. An opened image is set to black and white and thinned
''' to one-pixel lines (Button6). Its black pixels are then classed as end points, bends and
''' junctions from the pattern of their black neighbours (Button1). The lines are walked from one
''' such pixel to the next into point lists in _arc (Button5), which Button2 copies into _arc2
''' without short zigzag steps, and Button11 joins arcs meeting at shared end points into regions in
''' area. Each stage reads what the one before it left in mono, hp2, fil, term, carb, cross and
''' _arc, so the stages depend on running in that order; Button9 runs the middle three in sequence,
''' and the save menu writes arcs and regions to a text file.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Puts the first instruction, to open an image from the menu, into TextBox1 when the form
    ''' loads.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.TextBox1.Text = "上部　「メニュー」　から必要な画像を開いてください" + vbCrLf
    End Sub

    ''' <summary>
    ''' Loads the image chosen in an OpenFileDialog into PictureBox1 and into _bmp, the Bitmap that
    ''' every later stage reads and draws on. An image wider than 1239 or taller than 1023 pixels is
    ''' refused before anything already loaded is released, so the earlier image stays usable.
    ''' </summary>
    Private Sub ファイルを開くToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles ファイルを開くToolStripMenuItem.Click
        Dim ofd As New OpenFileDialog()

        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' mono, hp2 and fil end at 1240 and 1024, and Button1 reads one past each edge, so a
            ' larger image is refused and the previous one kept.
            Using img = System.Drawing.Image.FromFile(ofd.FileName)
                ' The size test uses a separate Image inside Using, so the file is closed again
                ' before this check can leave the handler.
                If img.Width > 1239 Or img.Height > 1023 Then
                    MsgBox("画像は幅1239、高さ1023ピクセルまでです")
                    Exit Sub
                End If
            End Using
            ' The previous image and its copy are released, which also frees their file.
            If PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
            If _bmp IsNot Nothing Then _bmp.Dispose()
            ' PictureBox1にOKされた画像を設定する
            PictureBox1.Image = System.Drawing.Image.FromFile(ofd.FileName)
            ' _bmp is a new Bitmap built from the shown image, so drawing on _bmp does not change
            ' what PictureBox1 shows until Button6 puts _bmp into the box.
            _bmp = New System.Drawing.Bitmap(PictureBox1.Image)
        End If
        b_tmp = _bmp
        ' These instruction lines run after the If, so they are written even when the dialog was
        ' cancelled.
        TextBox1.Text = "左ボタンの　「下処理」　を押してください" + vbCrLf + vbCrLf
        TextBox1.Text = TextBox1.Text + "※「下処理」　を押してたら" + vbCrLf
        TextBox1.Text = TextBox1.Text + "　「下処理」　と表示されるまでボタンに触れないでください" + vbCrLf
        ofd.Dispose()
    End Sub

    ''' <summary>
    ''' Prepares _bmp for tracing: redraws it in pure black and white against kido, shows it, then
    ''' thins every black line by repeated passes until a pass removes nothing. Thinning works on
    ''' the local grid p3; a pass marks removable pixels with -1 and clears them only after the
    ''' whole pass, so later tests in the same pass still see marked pixels and can read them either
    ''' way. mono keeps the unthinned binary picture; Button1 rebuilds it from the thinned _bmp.
    ''' </summary>
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        ' p1 holds the 3 by 3 window around the pixel being tested, p1_tmp the same window with
        ' marks read as white, and p2 a 1 for each white neighbour; index 0 is the pixel itself
        ' and 1 to 8 its neighbours.
        Dim p1(9) As Integer
        Dim p2(9) As Integer
        Dim p1_tmp(9) As Integer
        Dim color As Color
        Dim a As Integer
        Dim b As Integer
        Dim p As Object
        Dim q As Object
        Dim sum As Integer
        Dim k As Integer
        Dim bmp_w As Integer
        Dim bmp_h As Integer
        bmp_w = _bmp.Width
        bmp_h = _bmp.Height

        ' p3 is one cell larger than the image in each direction; the extra column and row are
        ' never filled and stay 0 (white), so the neighbour reads at i + 1 and j + 1 on the
        ' image's far edges stay inside the array and see white.
        Dim p3(_bmp.Width, _bmp.Height) As Integer
        p = 0
        q = 0
        '２値化
        For j = 0 To _bmp.Height - 1
            For i = 0 To _bmp.Width - 1
                color = _bmp.GetPixel(i, j)
                ' Luminance with the weights 0.299, 0.587 and 0.114, stored in an Integer cell and
                ' therefore rounded; a pure red pixel gives 0.299 * 255 = 76.245, stored as 76,
                ' which the threshold below makes black.
                mono(i, j) = 0.299 * color.R + 0.587 * color.G + 0.114 * color.B
            Next i
        Next j
        For j = 0 To _bmp.Height - 1
            For i = 0 To _bmp.Width - 1
                ' Only values above kido (128) become white, so a grey of exactly 128 is black;
                ' the pixel is repainted pure white or pure black and mono gets 0 or 1 to match.
                If mono(i, j) > kido Then
                    _bmp.SetPixel(i, j, Color.White)
                    mono(i, j) = white
                Else
                    _bmp.SetPixel(i, j, Color.Black)
                    mono(i, j) = black
                End If
            Next i
        Next j
        ' The image loaded from the file is released once _bmp takes its place, and the file with it.
        If PictureBox1.Image IsNot _bmp And PictureBox1.Image IsNot Nothing Then PictureBox1.Image.Dispose()
        PictureBox1.Image = _bmp
        ' p3 is read back from the pure black and white pixels just painted, so the red channel is
        ' either 0 or 255 and the test on 125 only tells the two colours apart.
        For i = 0 To _bmp.Width - 1
            For j = 0 To _bmp.Height - 1
                color = _bmp.GetPixel(i, j)
                If color.R < 125 Then
                    p3(i, j) = black
                    p = p + 1
                Else
                    p3(i, j) = white
                    q = q + 1
                End If
            Next j
        Next i
        ' Each pass of this Do tests pixels with i and j from 1, so column 0 and row 0 are never
        ' thinned; the Do ends after a pass in which sum stayed 0, meaning nothing was marked.
        Do
            '黒点の消去・・・弱
            '黒黒黒　　白白白
            '黒黒黒　or  黒黒白　を満たす黒点を消去
            '白白白　　白白白
            sum = 0
            For j = 1 To bmp_h - 1
                For i = 1 To bmp_w - 1
                    If p3(i, j) = black Then
                        '黒黒黒　　白白白　　を満たすかどうか
                        '黒黒黒　or  黒黒白　黒黒黒だけでなく黒黒白（右上）も消したい。
                        '白白白　　白白白
                        a = 0
                        b = 0
                        ' Neighbours are numbered counterclockwise on screen starting at the
                        ' right: 1 right, 2 upper right, 3 up, 4 upper left, 5 left, 6 lower left,
                        ' 7 down, 8 lower right; the connectivity terms below rely on this ring
                        ' order.
                        p1(0) = p3(i, j)
                        p1(1) = p3(i + 1, j)
                        p1(2) = p3(i + 1, j - 1)
                        p1(3) = p3(i, j - 1)
                        p1(4) = p3(i - 1, j - 1)
                        p1(5) = p3(i - 1, j)
                        p1(6) = p3(i - 1, j + 1)
                        p1(7) = p3(i, j + 1)
                        p1(8) = p3(i + 1, j + 1)
                        ' p1_tmp shows the window as it will look once this pass's marks (-1) are
                        ' applied, with each mark read as white.
                        For k = 0 To 8
                            If p1(k) = -1 Then
                                p1_tmp(k) = white
                            Else
                                p1_tmp(k) = p1(k)
                            End If
                        Next k
                        For k = 1 To 8 Step 2
                            a = a + (1 - Math.Abs(p1(k)))
                            If a >= 1 Then a = 0
                        Next k
                        ' Adds the number of neighbours that are black or marked, since Math.Abs
                        ' turns a mark (-1) into 1 like a black cell.
                        For k = 1 To 8
                            a = a + Math.Abs(p1(k))
                        Next k
                        ' A pixel with fewer than two black or marked neighbours is a line end or
                        ' an isolated dot and is kept, so thinning does not shorten lines from
                        ' their ends.
                        If a >= 2 Then
                            For k = 1 To 8
                                If p1(k) = black Then a = a + 1
                            Next k
                            If a >= 1 Then
                                a = 0
                                For k = 1 To 8
                                    ' p2 is 1 for a white neighbour and 0 for a black or marked
                                    ' one, the complement the connectivity terms need.
                                    p2(k) = 1 - Math.Abs(p1(k))
                                Next k
                                ' Each of the four terms is 1 when side neighbour k is white and
                                ' the next two around the ring are not both white; together they
                                ' count the separate black groups around the pixel (its
                                ' connectivity number), and only a count of 1 lets it go on.
                                ' Example: black only at right (1) and left (5) gives 1 from the
                                ' term for k = 3 and 1 from the term for k = 7, so b = 2 and the
                                ' pixel stays, since removing it would split the line.
                                If p2(1) - p2(1) * p2(2) * p2(3) = 1 Then b = b + 1
                                If p2(3) - p2(3) * p2(4) * p2(5) = 1 Then b = b + 1
                                If p2(5) - p2(5) * p2(6) * p2(7) = 1 Then b = b + 1
                                If p2(7) - p2(7) * p2(8) * p2(1) = 1 Then b = b + 1
                                If b = 1 Then
                                    b = 0
                                    ' The same count again with this pass's marks read as white;
                                    ' the pixel is marked only if it still has one black group
                                    ' when the pixels already marked in this pass are gone too, so
                                    ' deletions made together in one pass do not cut a line.
                                    For k = 1 To 8
                                        p2(k) = 1 - Math.Abs(p1_tmp(k))
                                    Next k
                                    If p2(1) - p2(1) * p2(2) * p2(3) = 1 Then b = b + 1
                                    If p2(3) - p2(3) * p2(4) * p2(5) = 1 Then b = b + 1
                                    If p2(5) - p2(5) * p2(6) * p2(7) = 1 Then b = b + 1
                                    If p2(7) - p2(7) * p2(8) * p2(1) = 1 Then b = b + 1
                                    If b = 1 Then
                                        ' -1 is a mark for this pass only: the cell still counts
                                        ' as black-or-marked for the remaining tests until the
                                        ' clean-up below, and sum = 1 asks for another pass.
                                        p3(i, j) = -1
                                        sum = 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next i
            Next j
            ' Applies the marks, turning each marked cell white in both _bmp and p3. Marks are set
            ' only for i from 1 to bmp_w - 1 and j from 1 to bmp_h - 1, so although these loops
            ' run to bmp_w and bmp_h, SetPixel is only reached inside the bitmap.
            For j = 0 To bmp_h
                For i = 0 To bmp_w
                    If p3(i, j) = -1 Then
                        _bmp.SetPixel(i, j, Color.FromArgb(255, 255, 255))
                        p3(i, j) = white
                    End If
                Next i
            Next j
            If sum = 0 Then
                Exit Do
            End If
        Loop
        PictureBox1.Image = _bmp
        TextBox1.Text = "「下処理完了」" + vbCrLf
        TextBox1.Text = TextBox1.Text + "次に左ボタンの「線の抽出」を押してください" + vbCrLf + vbCrLf
        TextBox1.Text = TextBox1.Text + "（分割処理①～③で段階処理が可能）" + vbCrLf
    End Sub

    ''' <summary>
    ''' Classes each black pixel of the thinned _bmp by how many of its eight neighbours are black
    ''' and which ones, and records the results for Button5. End points go to term and are painted
    ''' red, bends to carb and painted green, junctions to cross and painted blue; each match also
    ''' writes a pattern code to fil(i, j) and a class to hp2(i, j). A pixel that matches none of
    ''' the patterns keeps class 0, and Button5 walks straight through it without turning.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        TextBox1.Text = ""
        ListBox4.Items.Clear()
        Dim color As Color
        ' mono is rebuilt from _bmp with the same luminance weights and threshold as Button6, so
        ' after Button6 it holds the thinned lines rather than the first binary picture.
        For j = 0 To _bmp.Height - 1
            For i = 0 To _bmp.Width - 1
                color = _bmp.GetPixel(i, j)
                mono(i, j) = 0.299 * color.R + 0.587 * color.G + 0.114 * color.B
            Next i
        Next j
        For j = 0 To _bmp.Height - 1
            For i = 0 To _bmp.Width - 1
                If mono(i, j) > kido Then
                    mono(i, j) = white
                Else
                    mono(i, j) = black
                End If
            Next i
        Next j
        ' term, carb and cross are filled from row 1 on every run; afterwards te, ca and cr are
        ' each one past the last row written, and later loops go to te - 1, ca - 1 and cr - 1.
        pa = 1
        te = 1
        ca = 1
        cr = 1
        ' The scan starts at 1, so row 0 and column 0 are never classed and keep hp2 and fil from
        ' before.
        For j = 1 To _bmp.Height
            For i = 1 To _bmp.Width
                ' hp2 is cleared for each scanned pixel before its tests, so a pixel that matches
                ' nothing in this run ends with class 0 even if an earlier run classed it.
                hp = 0
                hp2(i, j) = 0
                ' hp counts the black cells among the eight neighbours; the branches below handle
                ' counts 1 to 5, and a pixel with six or more black neighbours keeps class 0.
                If mono(i, j) = black Then
                    If mono(i + 1, j) = black Then hp = hp + 1
                    If mono(i + 1, j - 1) = black Then hp = hp + 1
                    If mono(i, j - 1) = black Then hp = hp + 1
                    If mono(i - 1, j - 1) = black Then hp = hp + 1
                    If mono(i - 1, j) = black Then hp = hp + 1
                    If mono(i - 1, j + 1) = black Then hp = hp + 1
                    If mono(i, j + 1) = black Then hp = hp + 1
                    If mono(i + 1, j + 1) = black Then hp = hp + 1
                    ' End point. term(te, 3) and fil get a code for where its one neighbour lies:
                    ' 1 upper left, 2 left, 3 lower left, 4 down, 5 lower right, 6 right, 7 upper
                    ' right, 8 up; because hp is 1, exactly one of these tests passes. term(te, 4)
                    ' starts at 1, the number of arcs Button5 may still start from this end.
                    If hp = 1 Then
                        term(te, 1) = i
                        term(te, 2) = j
                        term(te, 4) = hp
                        hp2(i, j) = 1
                        If mono(i - 1, j - 1) = black Then
                            term(te, 3) = 1
                            fil(i, j) = 1
                        End If
                        If mono(i - 1, j) = black Then
                            term(te, 3) = 2
                            fil(i, j) = 2
                        End If
                        If mono(i - 1, j + 1) = black Then
                            term(te, 3) = 3
                            fil(i, j) = 3
                        End If
                        If mono(i, j + 1) = black Then
                            term(te, 3) = 4
                            fil(i, j) = 4
                        End If
                        If mono(i + 1, j + 1) = black Then
                            term(te, 3) = 5
                            fil(i, j) = 5
                        End If
                        If mono(i + 1, j - 1) = black Then
                            term(te, 3) = 7
                            fil(i, j) = 7
                        End If
                        If mono(i + 1, j) = black Then
                            term(te, 3) = 6
                            fil(i, j) = 6
                        End If
                        If mono(i, j - 1) = black Then
                            term(te, 3) = 8
                            fil(i, j) = 8
                        End If
                        te = te + 1
                        _bmp.SetPixel(i, j, Color.FromArgb(255, 0, 0)) '赤
                    End If
                    ' Two neighbours. Each of the 16 tests names a pair at a right angle or at 135
                    ' degrees around the pixel; a pair in a straight line or side by side has no
                    ' code, so a pixel in the middle of a straight run stays class 0. With exactly
                    ' two black neighbours at most one pair can match, so at most one carb row is
                    ' added. Example: black at left and below matches code 10, the corner of an L.
                    If hp = 2 Then
                        carb(ca, 1) = i
                        carb(ca, 2) = j
                        ' pa keeps ca from before the tests; carb(ca, 1) and carb(ca, 2) are
                        ' written now but count as a row only if a test then raises ca past them.
                        pa = ca
                        If mono(i - 1, j - 1) = black And mono(i - 1, j + 1) = black Then
                            carb(ca, 3) = 9
                            fil(i, j) = 9
                            ca = ca + 1
                        End If
                        If mono(i - 1, j) = black And mono(i, j + 1) = black Then
                            carb(ca, 3) = 10
                            fil(i, j) = 10
                            ca = ca + 1
                        End If
                        If mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 11
                            fil(i, j) = 11
                            ca = ca + 1
                        End If
                        If mono(i, j + 1) = black And mono(i + 1, j) = black Then
                            carb(ca, 3) = 12
                            fil(i, j) = 12
                            ca = ca + 1
                        End If
                        If mono(i + 1, j - 1) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 13
                            fil(i, j) = 13
                            ca = ca + 1
                        End If
                        If mono(i, j - 1) = black And mono(i + 1, j) = black Then
                            carb(ca, 3) = 14
                            fil(i, j) = 14
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i + 1, j - 1) = black Then
                            carb(ca, 3) = 15
                            fil(i, j) = 15
                            ca = ca + 1
                        End If
                        If mono(i - 1, j) = black And mono(i, j - 1) = black Then
                            carb(ca, 3) = 16
                            fil(i, j) = 16
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i, j + 1) = black Then
                            carb(ca, 3) = 17
                            fil(i, j) = 17
                            ca = ca + 1
                        End If
                        If mono(i + 1, j - 1) = black And mono(i, j + 1) = black Then
                            carb(ca, 3) = 18
                            fil(i, j) = 18
                            ca = ca + 1
                        End If
                        If mono(i - 1, j) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 19
                            fil(i, j) = 19
                            ca = ca + 1
                        End If
                        If mono(i, j - 1) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 20
                            fil(i, j) = 20
                            ca = ca + 1
                        End If
                        If mono(i - 1, j + 1) = black And mono(i + 1, j) = black Then
                            carb(ca, 3) = 21
                            fil(i, j) = 21
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i + 1, j) = black Then
                            carb(ca, 3) = 22
                            fil(i, j) = 22
                            ca = ca + 1
                        End If
                        If mono(i - 1, j) = black And mono(i + 1, j - 1) = black Then
                            carb(ca, 3) = 23
                            fil(i, j) = 23
                            ca = ca + 1
                        End If
                        If mono(i - 1, j + 1) = black And mono(i, j - 1) = black Then
                            carb(ca, 3) = 24
                            fil(i, j) = 24
                            ca = ca + 1
                        End If
                        ' pa = ca - 1 holds only when a pair matched; the pixel is then a bend,
                        ' class 2, painted green.
                        If pa = ca - 1 Then
                            hp2(i, j) = 2
                            _bmp.SetPixel(i, j, Color.FromArgb(0, 255, 0)) '緑
                        End If
                    End If
                    ' Three neighbours. Codes 25 to 40 are junction patterns kept in cross, and 50
                    ' to 65 are bend patterns kept in carb: in each of the bend patterns two of
                    ' the three neighbours sit next to each other around the ring, and in none of
                    ' the junction patterns do they. cross and carb both get this pixel's
                    ' coordinates up front, and pa and pa2 record ca and cr so the checks after
                    ' the tests can tell which table gained a row.
                    If hp = 3 Then
                        cross(cr, 1) = i
                        cross(cr, 2) = j
                        carb(ca, 1) = i
                        carb(ca, 2) = j
                        pa = ca
                        pa2 = cr
                        If mono(i - 1, j - 1) = black And mono(i + 1, j - 1) = black And mono(i, j + 1) = black Then
                            cross(cr, 3) = 25
                            fil(i, j) = 25
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i + 1, j - 1) = black And mono(i - 1, j + 1) = black Then
                            cross(cr, 3) = 26
                            fil(i, j) = 26
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i + 1, j - 1) = black And mono(i + 1, j + 1) = black Then
                            cross(cr, 3) = 27
                            fil(i, j) = 27
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j) = black Then
                            cross(cr, 3) = 28
                            fil(i, j) = 28
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black Then
                            cross(cr, 3) = 29
                            fil(i, j) = 29
                            cr = cr + 1
                        End If
                        If mono(i, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black Then
                            cross(cr, 3) = 30
                            fil(i, j) = 30
                            cr = cr + 1
                        End If
                        If mono(i - 1, j + 1) = black And mono(i + 1, j - 1) = black And mono(i + 1, j + 1) = black Then
                            cross(cr, 3) = 31
                            fil(i, j) = 31
                            cr = cr + 1
                        End If
                        If mono(i - 1, j) = black And mono(i + 1, j - 1) = black And mono(i + 1, j + 1) = black Then
                            cross(cr, 3) = 32
                            fil(i, j) = 32
                            cr = cr + 1
                        End If
                        If mono(i - 1, j) = black And mono(i, j - 1) = black And mono(i + 1, j + 1) = black Then
                            cross(cr, 3) = 33
                            fil(i, j) = 33
                            cr = cr + 1
                        End If
                        If mono(i - 1, j) = black And mono(i, j + 1) = black And mono(i + 1, j - 1) = black Then
                            cross(cr, 3) = 34
                            fil(i, j) = 34
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i, j + 1) = black And mono(i + 1, j) = black Then
                            cross(cr, 3) = 35
                            fil(i, j) = 35
                            cr = cr + 1
                        End If
                        If mono(i, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j) = black Then
                            cross(cr, 3) = 36
                            fil(i, j) = 36
                            cr = cr + 1
                        End If
                        If mono(i - 1, j) = black And mono(i + 1, j) = black And mono(i, j + 1) = black Then
                            cross(cr, 3) = 37
                            fil(i, j) = 37
                            cr = cr + 1
                        End If
                        If mono(i - 1, j) = black And mono(i + 1, j) = black And mono(i, j - 1) = black Then
                            cross(cr, 3) = 38
                            fil(i, j) = 38
                            cr = cr + 1
                        End If
                        If mono(i, j - 1) = black And mono(i + 1, j) = black And mono(i, j + 1) = black Then
                            cross(cr, 3) = 39
                            fil(i, j) = 39
                            cr = cr + 1
                        End If
                        If mono(i, j - 1) = black And mono(i - 1, j) = black And mono(i, j + 1) = black Then
                            cross(cr, 3) = 40
                            fil(i, j) = 40
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i, j - 1) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 50
                            fil(i, j) = 50
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i, j + 1) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 51
                            fil(i, j) = 51
                            ca = ca + 1
                        End If
                        If mono(i, j - 1) = black And mono(i + 1, j - 1) = black And mono(i - 1, j + 1) = black Then
                            carb(ca, 3) = 52
                            fil(i, j) = 52
                            ca = ca + 1
                        End If
                        If mono(i + 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i, j + 1) = black Then
                            carb(ca, 3) = 53
                            fil(i, j) = 53
                            ca = ca + 1
                        End If
                        ' mono holds only 0 and 1, so using the bare value in And gives the same
                        ' result as testing = black.
                        If mono(i - 1, j - 1) = black And mono(i, j - 1) = black And mono(i - 1, j + 1) Then
                            carb(ca, 3) = 54
                            fil(i, j) = 54
                            ca = ca + 1
                        End If
                        If mono(i + 1, j - 1) = black And mono(i, j + 1) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 55
                            fil(i, j) = 55
                            ca = ca + 1
                        End If
                        If mono(i, j - 1) = black And mono(i + 1, j - 1) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 56
                            fil(i, j) = 56
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i, j + 1) = black Then
                            carb(ca, 3) = 57
                            fil(i, j) = 57
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i - 1, j) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 58
                            fil(i, j) = 58
                            ca = ca + 1
                        End If
                        If mono(i - 1, j) = black And mono(i + 1, j - 1) = black And mono(i - 1, j + 1) = black Then
                            carb(ca, 3) = 59
                            fil(i, j) = 59
                            ca = ca + 1
                        End If
                        If mono(i - 1, j + 1) = black And mono(i + 1, j - 1) = black And mono(i + 1, j) = black Then
                            carb(ca, 3) = 60
                            fil(i, j) = 60
                            ca = ca + 1
                        End If
                        ' Bare values in And give the same result as the = black tests, because mono
                        ' holds only 0 and 1.
                        If mono(i - 1, j - 1) And mono(i + 1, j) And mono(i + 1, j + 1) Then
                            carb(ca, 3) = 61
                            fil(i, j) = 61
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i - 1, j) = black And mono(i + 1, j - 1) = black Then
                            carb(ca, 3) = 62
                            fil(i, j) = 62
                            ca = ca + 1
                        End If
                        If mono(i - 1, j) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 63
                            fil(i, j) = 63
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i + 1, j - 1) = black And mono(i + 1, j) = black Then
                            carb(ca, 3) = 64
                            fil(i, j) = 64
                            ca = ca + 1
                        End If
                        If mono(i - 1, j + 1) = black And mono(i + 1, j) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 65
                            fil(i, j) = 65
                            ca = ca + 1
                        End If
                        ' A junction match makes the pixel class 3 with cross(cr - 1, 4) = 3
                        ' branches left to trace, painted blue; a bend match makes it class 5,
                        ' painted green.
                        If pa2 = cr - 1 Then
                            hp2(i, j) = 3
                            cross(cr - 1, 4) = hp
                            _bmp.SetPixel(i, j, Color.FromArgb(0, 0, 255)) '青
                        End If
                        If pa = ca - 1 Then
                            hp2(i, j) = 5
                            _bmp.SetPixel(i, j, Color.FromArgb(0, 255, 0)) '緑
                        End If
                    End If
                    ' Four neighbours. Code 41 (the four diagonals) and 42 (the four sides) are
                    ' full crossings, stored with four branches and class 4; the codes 66 to 73
                    ' that follow are junctions stored with three branches and class 6; the codes
                    ' from 74 on are bends, class 5.
                    If hp = 4 Then
                        cross(cr, 1) = i
                        cross(cr, 2) = j
                        carb(ca, 1) = i
                        carb(ca, 2) = j
                        pa = ca
                        pa2 = cr
                        If mono(i - 1, j - 1) = black And mono(i + 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black Then
                            cross(cr, 3) = 41
                            fil(i, j) = 41
                            cross(cr, 4) = hp
                            hp2(i, j) = 4
                            cr = cr + 1
                        End If
                        If mono(i, j - 1) = black And mono(i - 1, j) = black And mono(i, j + 1) = black And mono(i + 1, j) = black Then
                            cross(cr, 3) = 42
                            fil(i, j) = 42
                            cross(cr, 4) = hp
                            hp2(i, j) = 4
                            cr = cr + 1
                        End If
                        ' For these four-neighbour junctions cross(cr, 4) is 3, not hp: Button5
                        ' starts three arcs from them, choosing the first direction by pattern
                        ' group through fil.
                        If mono(i - 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i, j + 1) = black And mono(i + 1, j - 1) = black Then
                            fil(i, j) = 66
                            cross(cr, 3) = 66
                            cross(cr, 4) = 3
                            hp2(i, j) = 6
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i + 1, j + 1) = black And mono(i, j + 1) = black And mono(i + 1, j - 1) = black Then
                            fil(i, j) = 67
                            cross(cr, 3) = 67
                            cross(cr, 4) = 3
                            hp2(i, j) = 6
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j) = black And mono(i + 1, j - 1) = black Then
                            fil(i, j) = 68
                            cross(cr, 3) = 68
                            cross(cr, 4) = 3
                            hp2(i, j) = 6
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j) = black And mono(i + 1, j + 1) = black Then
                            fil(i, j) = 69
                            cross(cr, 3) = 69
                            cross(cr, 4) = 3
                            hp2(i, j) = 6
                            cr = cr + 1
                        End If
                        If mono(i, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black And mono(i + 1, j - 1) = black Then
                            fil(i, j) = 70
                            cross(cr, 3) = 70
                            cross(cr, 4) = 3
                            hp2(i, j) = 6
                            cr = cr + 1
                        End If
                        If mono(i, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black And mono(i - 1, j - 1) = black Then
                            fil(i, j) = 71
                            cross(cr, 3) = 71
                            cross(cr, 4) = 3
                            hp2(i, j) = 6
                            cr = cr + 1
                        End If
                        If mono(i - 1, j) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black And mono(i + 1, j - 1) = black Then
                            fil(i, j) = 72
                            cross(cr, 3) = 72
                            cross(cr, 4) = 3
                            hp2(i, j) = 6
                            cr = cr + 1
                        End If
                        If mono(i - 1, j) = black And mono(i - 1, j - 1) = black And mono(i + 1, j + 1) = black And mono(i + 1, j - 1) = black Then
                            fil(i, j) = 73
                            cross(cr, 3) = 73
                            cross(cr, 4) = 3
                            hp2(i, j) = 6
                            cr = cr + 1
                        End If
                        ' Bend patterns with four neighbours, stored in carb like the
                        ' three-neighbour bends; Button5 turns at them by the same pattern groups.
                        If mono(i - 1, j - 1) = black And mono(i + 1, j - 1) = black And mono(i + 1, j) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 74
                            fil(i, j) = 74
                            ca = ca + 1
                        End If
                        If mono(i - 1, j + 1) = black And mono(i + 1, j - 1) = black And mono(i + 1, j) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 76
                            fil(i, j) = 76
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i, j - 1) = black And mono(i + 1, j - 1) = black And mono(i - 1, j + 1) = black Then
                            carb(ca, 3) = 77
                            fil(i, j) = 77
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i, j - 1) = black And mono(i + 1, j - 1) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 79
                            fil(i, j) = 79
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i - 1, j) = black And mono(i - 1, j + 1) = black And mono(i + 1, j - 1) = black Then
                            carb(ca, 3) = 80
                            fil(i, j) = 80
                            ca = ca + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i - 1, j) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black Then
                            carb(ca, 3) = 82
                            fil(i, j) = 82
                            ca = ca + 1
                        End If
                        If mono(i - 1, j + 1) = black And mono(i, j + 1) = black And mono(i + 1, j + 1) = black And mono(i - 1, j - 1) = black Then
                            carb(ca, 3) = 83
                            fil(i, j) = 83
                            ca = ca + 1
                        End If
                        If mono(i - 1, j + 1) = black And mono(i, j + 1) = black And mono(i + 1, j + 1) = black And mono(i + 1, j - 1) = black Then
                            carb(ca, 3) = 85
                            fil(i, j) = 85
                            ca = ca + 1
                        End If
                        ' Colour only: hp2 for the four-neighbour junctions was already set inside
                        ' their tests.
                        If pa2 = cr - 1 Then _bmp.SetPixel(i, j, Color.FromArgb(0, 0, 255)) '青
                        If pa = ca - 1 Then
                            hp2(i, j) = 5
                            _bmp.SetPixel(i, j, Color.FromArgb(0, 255, 0)) '緑
                        End If
                    End If
                    ' Five neighbours. Only the four patterns 75, 78, 81 and 84 are recognised; a
                    ' match becomes a class 6 junction with three branches left, and any other
                    ' five-neighbour pixel keeps class 0. No colour is painted for this case.
                    If hp = 5 Then
                        cross(cr, 1) = i
                        cross(cr, 2) = j
                        pa2 = cr
                        If mono(i - 1, j - 1) = black And mono(i + 1, j) = black And mono(i + 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black Then
                            fil(i, j) = 75
                            cross(cr, 3) = 75
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i, j - 1) = black And mono(i + 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black Then
                            fil(i, j) = 78
                            cross(cr, 3) = 78
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i - 1, j) = black And mono(i + 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black Then
                            fil(i, j) = 81
                            cross(cr, 3) = 81
                            cr = cr + 1
                        End If
                        If mono(i - 1, j - 1) = black And mono(i, j + 1) = black And mono(i + 1, j - 1) = black And mono(i - 1, j + 1) = black And mono(i + 1, j + 1) = black Then
                            fil(i, j) = 84
                            cross(cr, 3) = 84
                            cr = cr + 1
                        End If
                        If pa2 = cr - 1 Then
                            hp2(i, j) = 6
                            cross(cr - 1, 4) = 3
                        End If
                    End If
                End If
            Next i
        Next j
        PictureBox1.Image = _bmp
        TextBox1.Text = "「分割処理①（特徴点抽出）」" + vbCrLf
        TextBox1.Text = TextBox1.Text + "次に左ボタンの「分割処理②」を押してください" + vbCrLf + vbCrLf
    End Sub
    '線の抽出
    Private judge As Integer
    ''' <summary>
    ''' judge is set to 1 when a Button5 walk ends on a junction or end point, and in Button11 ends
    ''' the region loop once no arc has uses left; judge2 ends one region's walk when the chosen arc
    ''' touches the first point of the region's start arc.
    ''' </summary>
    Private judge2 As Integer
    ''' <summary>
    ''' Walks the classified skeleton into arcs numbered from arc upward, each stored as a point
    ''' list in _arc and listed in ListBox4. A walk keeps a fixed step v and changes it only at
    ''' classified pixels: bends re-aim it, junctions and end points finish the arc, and each pixel
    ''' passed is set white in mono so the neighbour searches no longer see it. Three scans start
    ''' arcs in order, from junction branches, from end points still unreached, and from any black
    ''' pixel left. Every arc, finished or undone, jumps back to the top of the Do, so the scans
    ''' restart from their first entry each time.
    ''' </summary>
    Private Sub Button5_Click(sender As System.Object, e As System.EventArgs) Handles Button5.Click
        Dim x_G As Integer
        Dim y_G As Integer
lab7:
        Do
            judge = 0
            ' point(arc) is the next free slot of the arc about to be started; resetting it to 1
            ' on every pass also clears the count left by an arc that lab3 has undone and whose
            ' number is reused.
            point(arc) = 1
            ' Starts an arc from the first junction that still has branches left; cross(i, 4) is
            ' lowered at once so the same branch is not started on a later pass.
            For i = 1 To cr - 1
                If cross(i, 4) > 0 Then
                    cross(i, 4) = cross(i, 4) - 1
                    x_G = cross(i, 1)
                    y_G = cross(i, 2)
                    x0 = cross(i, 1)
                    y0 = cross(i, 2)
                    ' The junction is whitened so the neighbour search below cannot pick it as its
                    ' own first step.
                    mono(x_G, y_G) = white
                    a = 0
                    b = 0
                    ' Point 1 of the new arc is the junction itself; as undone arcs remove their
                    ' entry and give back their number, ListBox4 index n holds arc n + 1.
                    _arc(arc, point(arc), 1) = x_G
                    _arc(arc, point(arc), 2) = y_G
                    ListBox4.Items.Add(arc)
                    point(arc) = point(arc) + 1
                    arc = arc + 1
                    ' Takes the first black neighbour in the order up, upper left, left, lower
                    ' left, down, lower right, right, upper right; vec numbers these directions 1
                    ' to 8 and v holds the matching x and y step. A junction with no black
                    ' neighbour left gets 0 branches and the Do starts over.
                    If mono(x_G, y_G - 1) = black Then
                        v(1) = 0
                        v(2) = -1
                        vec = 1
                    ElseIf mono(x_G - 1, y_G - 1) = black Then
                        v(1) = -1
                        v(2) = -1
                        vec = 2
                    ElseIf mono(x_G - 1, y_G) = black Then
                        v(1) = -1
                        v(2) = 0
                        vec = 3
                    ElseIf mono(x_G - 1, y_G + 1) = black Then
                        v(1) = -1
                        v(2) = 1
                        vec = 4
                    ElseIf mono(x_G, y_G + 1) = black Then
                        v(1) = 0
                        v(2) = 1
                        vec = 5
                    ElseIf mono(x_G + 1, y_G + 1) = black Then
                        v(1) = 1
                        v(2) = 1
                        vec = 6
                    ElseIf mono(x_G + 1, y_G) = black Then
                        v(1) = 1
                        v(2) = 0
                        vec = 7
                    ElseIf mono(x_G + 1, y_G - 1) = black Then
                        v(1) = 1
                        v(2) = -1
                        vec = 8
                    Else
                        cross(i, 4) = 0
                        GoTo lab7
                    End If
                    ' A class 6 junction (four or five neighbours read as three branches) chooses
                    ' its first direction per pattern group instead: each group names three
                    ' neighbours that all its patterns contain, and the first is taken if still
                    ' black, else the second, else the third. Example: for code 66 with the upper
                    ' left already white, down is taken if black, otherwise upper right.
                    If hp2(x_G, y_G) = 6 Then
                        If fil(x_G, y_G) = 66 Or fil(x_G, y_G) = 67 Or fil(x_G, y_G) = 84 Then
                            If mono(x_G - 1, y_G - 1) = black Then
                                v(1) = -1
                                v(2) = -1
                                vec = 2
                            ElseIf mono(x_G, y_G + 1) = black Then
                                v(1) = 0
                                v(2) = 1
                                vec = 5
                            Else
                                v(1) = 1
                                v(2) = -1
                                vec = 8
                            End If
                        End If
                        If fil(x_G, y_G) = 68 Or fil(x_G, y_G) = 69 Or fil(x_G, y_G) = 75 Then
                            If mono(x_G - 1, y_G - 1) = black Then
                                v(1) = -1
                                v(2) = -1
                                vec = 2
                            ElseIf mono(x_G - 1, y_G + 1) = black Then
                                v(1) = -1
                                v(2) = 1
                                vec = 4
                            Else
                                v(1) = 1
                                v(2) = 0
                                vec = 7
                            End If
                        End If
                        If fil(x_G, y_G) = 70 Or fil(x_G, y_G) = 71 Or fil(x_G, y_G) = 78 Then
                            If mono(x_G, y_G - 1) = black Then
                                v(1) = 0
                                v(2) = -1
                                vec = 1
                            ElseIf mono(x_G - 1, y_G + 1) = black Then
                                v(1) = -1
                                v(2) = 1
                                vec = 4
                            Else
                                v(1) = 1
                                v(2) = 1
                                vec = 6
                            End If
                        End If
                        If fil(x_G, y_G) = 72 Or fil(x_G, y_G) = 73 Or fil(x_G, y_G) = 81 Then
                            If mono(x_G - 1, y_G) = black Then
                                v(1) = -1
                                v(2) = 0
                                vec = 3
                            ElseIf mono(x_G + 1, y_G + 1) = black Then
                                v(1) = 1
                                v(2) = 1
                                vec = 6
                            Else
                                v(1) = 1
                                v(2) = -1
                                vec = 8
                            End If
                        End If
                    End If
lab2:               '反時計回りで黒点を検出
                    ' Border guard. b counts steps since (x0, y0), the start or the last bend, and
                    ' each test compares it with the number of steps that fit before the image
                    ' edge in direction vec; diagonals use the nearer of the two edges. Reaching
                    ' that number sends the walk to lab3, which undoes the arc. Example: from x0 =
                    ' 10, y0 = 3 heading up and left (vec 2), x0 >= y0, so after 3 steps the walk
                    ' is on row 0 and b = 3 stops it.
                    If vec = 1 Then
                        If b = y0 Then
                            GoTo lab3
                        End If
                    End If
                    If vec = 2 Then
                        If x0 >= y0 Then
                            If b = y0 Then
                                GoTo lab3
                            End If
                        Else
                            If b = x0 Then
                                GoTo lab3
                            End If
                        End If
                    End If
                    If vec = 3 Then
                        If b = x0 Then
                            GoTo lab3
                        End If
                    End If
                    If vec = 4 Then
                        If x0 >= _bmp.Height - 1 - y0 Then
                            If b = _bmp.Height - 1 - y0 Then
                                GoTo lab3
                            End If
                        Else
                            If b = x0 Then
                                GoTo lab3
                            End If
                        End If
                    End If
                    If vec = 5 Then
                        If b = _bmp.Height - 1 - y0 Then
                            GoTo lab3
                        End If
                    End If
                    If vec = 6 Then
                        If _bmp.Width - 1 - x0 >= _bmp.Height - 1 - y0 Then
                            If b = _bmp.Height - 1 - y0 Then
                                GoTo lab3
                            End If
                        Else
                            If b = _bmp.Width - 1 - x0 Then
                                GoTo lab3
                            End If
                        End If
                    End If
                    If vec = 7 Then
                        If b = _bmp.Width - 1 - x0 Then
                            GoTo lab3
                        End If
                    End If
                    If vec = 8 Then
                        If _bmp.Width - 1 - x0 >= y0 Then
                            If b = y0 Then
                                GoTo lab3
                            End If
                        Else
                            If b = _bmp.Width - 1 - x0 Then
                                GoTo lab3
                            End If
                        End If
                    End If
                    ' a counts steps since the arc began and b steps since the last bend. The step
                    ' does not look at mono first; v changes only at classified pixels, so through
                    ' class 0 pixels the walk moves in a straight line.
                    a = a + 1
                    b = b + 1
                    x_G = x_G + v(1)
                    y_G = y_G + v(2)
                    mono(x_G, y_G) = white
                    ' On a walk's second step, a junction that the previous walk reached after a
                    ' single step, saved in x1, y1 or x2, y2 with c or d set, is made black again;
                    ' it stays white until then, so the new walk's first neighbour search cannot
                    ' pick it.
                    If a = 2 Then
                        If c = 1 Then
                            mono(x1, y1) = black
                            c = 0
                            TextBox1.Text = TextBox1.Text + "a" + CStr(x1) + CStr(y1)
                        End If
                        If d = 1 Then
                            mono(x2, y2) = black
                            d = 0
                        End If
                    End If
                    _bmp.SetPixel(x_G, y_G, Color.Blue)
                    ' A class 2 bend starts a new straight run, so (x0, y0) moves here for the
                    ' border guard. Arriving in direction vec, the walk came from the neighbour on
                    ' the opposite side, and each list below holds exactly the bend codes whose
                    ' pattern includes that neighbour; for any other code the pixel is set black
                    ' again and lab3 undoes the arc. Example: moving up (vec 1) onto code 10 (left
                    ' and down) is accepted, since down is where the walk came from.
                    If hp2(x_G, y_G) = 2 Then
                        x0 = x_G
                        y0 = y_G
                        If vec = 1 Then
                            If fil(x_G, y_G) <> 10 Then
                                If fil(x_G, y_G) <> 12 Then
                                    If fil(x_G, y_G) <> 17 Then
                                        If fil(x_G, y_G) <> 18 Then
                                            If fil(x_G, y_G) <> 51 Then
                                                If fil(x_G, y_G) <> 53 Then
                                                    If fil(x_G, y_G) <> 55 Then
                                                        If fil(x_G, y_G) <> 57 Then
                                                            If fil(x_G, y_G) <> 83 Then
                                                                If fil(x_G, y_G) <> 85 Then mono(x_G, y_G) = black : GoTo lab3
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If vec = 2 Then
                            If fil(x_G, y_G) <> 11 Then
                                If fil(x_G, y_G) <> 13 Then
                                    If fil(x_G, y_G) <> 19 Then
                                        If fil(x_G, y_G) <> 20 Then
                                            If fil(x_G, y_G) <> 50 Then
                                                If fil(x_G, y_G) <> 56 Then
                                                    If fil(x_G, y_G) <> 58 Then
                                                        If fil(x_G, y_G) <> 63 Then
                                                            If fil(x_G, y_G) <> 79 Then
                                                                If fil(x_G, y_G) <> 82 Then mono(x_G, y_G) = black : GoTo lab3
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If vec = 3 Then
                            If fil(x_G, y_G) <> 12 Then
                                If fil(x_G, y_G) <> 14 Then
                                    If fil(x_G, y_G) <> 21 Then
                                        If fil(x_G, y_G) <> 22 Then
                                            If fil(x_G, y_G) <> 60 Then
                                                If fil(x_G, y_G) <> 61 Then
                                                    If fil(x_G, y_G) <> 64 Then
                                                        If fil(x_G, y_G) <> 65 Then
                                                            If fil(x_G, y_G) <> 74 Then
                                                                If fil(x_G, y_G) <> 76 Then mono(x_G, y_G) = black : GoTo lab3
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If vec = 4 Then
                            If fil(x_G, y_G) <> 13 Then
                                If fil(x_G, y_G) <> 15 Then
                                    If fil(x_G, y_G) <> 18 Then
                                        If fil(x_G, y_G) <> 23 Then
                                            If fil(x_G, y_G) <> 53 Then
                                                If fil(x_G, y_G) <> 55 Then
                                                    If fil(x_G, y_G) <> 59 Then
                                                        If fil(x_G, y_G) <> 62 Then
                                                            If fil(x_G, y_G) <> 80 Then
                                                                If fil(x_G, y_G) <> 85 Then mono(x_G, y_G) = black : GoTo lab3
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If vec = 5 Then
                            If fil(x_G, y_G) <> 14 Then
                                If fil(x_G, y_G) <> 16 Then
                                    If fil(x_G, y_G) <> 20 Then
                                        If fil(x_G, y_G) <> 24 Then
                                            If fil(x_G, y_G) <> 50 Then
                                                If fil(x_G, y_G) <> 52 Then
                                                    If fil(x_G, y_G) <> 54 Then
                                                        If fil(x_G, y_G) <> 56 Then
                                                            If fil(x_G, y_G) <> 77 Then
                                                                If fil(x_G, y_G) <> 79 Then mono(x_G, y_G) = black : GoTo lab3
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If vec = 6 Then
                            If fil(x_G, y_G) <> 9 Then
                                If fil(x_G, y_G) <> 15 Then
                                    If fil(x_G, y_G) <> 17 Then
                                        If fil(x_G, y_G) <> 22 Then
                                            If fil(x_G, y_G) <> 51 Then
                                                If fil(x_G, y_G) <> 57 Then
                                                    If fil(x_G, y_G) <> 61 Then
                                                        If fil(x_G, y_G) <> 64 Then
                                                            If fil(x_G, y_G) <> 74 Then
                                                                If fil(x_G, y_G) <> 83 Then mono(x_G, y_G) = black : GoTo lab3
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If vec = 7 Then
                            If fil(x_G, y_G) <> 10 Then
                                If fil(x_G, y_G) <> 16 Then
                                    If fil(x_G, y_G) <> 19 Then
                                        If fil(x_G, y_G) <> 23 Then
                                            If fil(x_G, y_G) <> 58 Then
                                                If fil(x_G, y_G) <> 59 Then
                                                    If fil(x_G, y_G) <> 62 Then
                                                        If fil(x_G, y_G) <> 63 Then
                                                            If fil(x_G, y_G) <> 80 Then
                                                                If fil(x_G, y_G) <> 82 Then mono(x_G, y_G) = black : GoTo lab3
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        If vec = 8 Then
                            If fil(x_G, y_G) <> 9 Then
                                If fil(x_G, y_G) <> 11 Then
                                    If fil(x_G, y_G) <> 21 Then
                                        If fil(x_G, y_G) <> 24 Then
                                            If fil(x_G, y_G) <> 52 Then
                                                If fil(x_G, y_G) <> 54 Then
                                                    If fil(x_G, y_G) <> 60 Then
                                                        If fil(x_G, y_G) <> 65 Then
                                                            If fil(x_G, y_G) <> 76 Then
                                                                If fil(x_G, y_G) <> 77 Then mono(x_G, y_G) = black : GoTo lab3
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' b restarts for the new run. The tests below overwrite one another, so
                        ' the last one that is true wins, giving the preference order up, upper
                        ' left, left, lower left, down, lower right, right, upper right, the same
                        ' as when leaving a junction; cells already walked are white and are not
                        ' chosen.
                        b = 0
                        '反時計回りの次の点を探す
                        If mono(x_G + 1, y_G - 1) = black Then
                            v(1) = 1
                            v(2) = -1
                            vec = 8
                        End If
                        If mono(x_G + 1, y_G) = black Then
                            v(1) = 1
                            v(2) = 0
                            vec = 7
                        End If
                        If mono(x_G + 1, y_G + 1) = black Then
                            v(1) = 1
                            v(2) = 1
                            vec = 6
                        End If
                        If mono(x_G, y_G + 1) = black Then
                            v(1) = 0
                            v(2) = 1
                            vec = 5
                        End If
                        If mono(x_G - 1, y_G + 1) = black Then
                            v(1) = -1
                            v(2) = 1
                            vec = 4
                        End If
                        If mono(x_G - 1, y_G) = black Then
                            v(1) = -1
                            v(2) = 0
                            vec = 3
                        End If
                        If mono(x_G - 1, y_G - 1) = black Then
                            v(1) = -1
                            v(2) = -1
                            vec = 2
                        End If
                        If mono(x_G, y_G - 1) = black Then
                            v(1) = 0
                            v(2) = -1
                            vec = 1
                        End If
                        If a = 1 Then mono(cross(i, 1), cross(i, 2)) = black
                        ' The bend is appended with its pattern code in field 3, taken from the
                        ' carb row with these coordinates (the last such row if there are
                        ' several); Button2 reads these codes to find zigzags.
                        _arc(arc - 1, point(arc - 1), 1) = x_G
                        _arc(arc - 1, point(arc - 1), 2) = y_G
                        For k = 1 To ca - 1
                            If x_G = carb(k, 1) Then
                                If y_G = carb(k, 2) Then
                                    _arc(arc - 1, point(arc - 1), 3) = carb(k, 3)
                                End If
                            End If
                        Next k
                        point(arc - 1) = point(arc - 1) + 1
                        GoTo lab2
                    ElseIf hp2(x_G, y_G) = 3 Or hp2(x_G, y_G) = 4 Or hp2(x_G, y_G) = 6 Then
                        If a = 1 Then
                            If x1 <> x_G And y1 = y_G Then
                                c = 1
                                x1 = x_G
                                y1 = y_G
                            Else
                                d = 1
                                x2 = x_G
                                y2 = y_G
                            End If
                        Else
                            mono(x_G, y_G) = black
                        End If
                        _bmp.SetPixel(x_G, y_G, Color.Blue)
                        judge = 1
                        ' The reached junction loses one branch, since this arc used it; once none
                        ' are left it is whitened so no later walk can step onto it.
                        For k = 1 To cr - 1
                            If x_G = cross(k, 1) Then
                                If y_G = cross(k, 2) Then
                                    cross(k, 4) = cross(k, 4) - 1
                                    If cross(k, 4) = 0 Then
                                        mono(x_G, y_G) = white
                                    End If
                                End If
                            End If
                        Next k
                        _arc(arc - 1, point(arc - 1), 1) = x_G
                        _arc(arc - 1, point(arc - 1), 2) = y_G
                        point(arc - 1) = point(arc - 1) + 1
                        ' The start junction is whitened again before the next pass, whether or
                        ' not it was restored after the first step.
                        mono(cross(i, 1), cross(i, 2)) = white
                        GoTo lab5
                    ElseIf hp2(x_G, y_G) = 1 Then
                        judge = 1
                        For k = 1 To te - 1
                            If x_G = term(k, 1) Then
                                If y_G = term(k, 2) Then
                                    term(k, 4) = term(k, 4) - 1
                                    If term(k, 4) = 0 Then
                                        mono(x_G, y_G) = white
                                    End If
                                End If
                            End If
                        Next k
                        _arc(arc - 1, point(arc - 1), 1) = x_G
                        _arc(arc - 1, point(arc - 1), 2) = y_G
                        _arc(arc - 1, 1, 4) = 2
                        point(arc - 1) = point(arc - 1) + 1
                        mono(cross(i, 1), cross(i, 2)) = white
                        GoTo lab5
                    ElseIf hp2(x_G, y_G) = 5 Then
                        If fil(x_G, y_G) = 54 Or fil(x_G, y_G) = 52 Or fil(x_G, y_G) = 77 Then
                            If mono(x_G - 1, y_G + 1) = black Then
                                v(1) = -1
                                v(2) = 1
                                vec = 4
                            Else
                                v(1) = 0
                                v(2) = -1
                                vec = 1
                            End If
                        ElseIf fil(x_G, y_G) = 50 Or fil(x_G, y_G) = 56 Or fil(x_G, y_G) = 79 Then
                            If mono(x_G + 1, y_G + 1) = black Then
                                v(1) = 1
                                v(2) = 1
                                vec = 6
                            Else
                                v(1) = 0
                                v(2) = -1
                                vec = 1
                            End If
                        ElseIf fil(x_G, y_G) = 51 Or fil(x_G, y_G) = 57 Or fil(x_G, y_G) = 83 Then
                            If mono(x_G - 1, y_G - 1) = black Then
                                v(1) = -1
                                v(2) = -1
                                vec = 2
                            Else
                                v(1) = 0
                                v(2) = 1
                                vec = 5
                            End If
                        ElseIf fil(x_G, y_G) = 53 Or fil(x_G, y_G) = 55 Or fil(x_G, y_G) = 85 Then
                            If mono(x_G + 1, y_G - 1) = black Then
                                v(1) = 1
                                v(2) = -1
                                vec = 8
                            Else
                                v(1) = 0
                                v(2) = 1
                                vec = 5
                            End If
                        ElseIf fil(x_G, y_G) = 58 Or fil(x_G, y_G) = 63 Or fil(x_G, y_G) = 82 Then
                            If mono(x_G + 1, y_G + 1) = black Then
                                v(1) = 1
                                v(2) = 1
                                vec = 6
                            Else
                                v(1) = -1
                                v(2) = 0
                                vec = 3
                            End If
                        ElseIf fil(x_G, y_G) = 59 Or fil(x_G, y_G) = 62 Or fil(x_G, y_G) = 80 Then
                            If mono(x_G + 1, y_G - 1) = black Then
                                v(1) = 1
                                v(2) = -1
                                vec = 8
                            Else
                                v(1) = -1
                                v(2) = 0
                                vec = 3
                            End If
                        ElseIf fil(x_G, y_G) = 60 Or fil(x_G, y_G) = 65 Or fil(x_G, y_G) = 76 Then
                            If mono(x_G - 1, y_G + 1) = black Then
                                v(1) = -1
                                v(2) = 1
                                vec = 4
                            Else
                                v(1) = 1
                                v(2) = 0
                                vec = 7
                            End If
                        ElseIf fil(x_G, y_G) = 61 Or fil(x_G, y_G) = 64 Or fil(x_G, y_G) = 74 Then
                            If mono(x_G - 1, y_G - 1) = black Then
                                v(1) = -1
                                v(2) = -1
                                vec = 2
                            Else
                                v(1) = 1
                                v(2) = 0
                                vec = 7
                            End If
                        End If
                        _arc(arc - 1, point(arc - 1), 1) = x_G
                        _arc(arc - 1, point(arc - 1), 2) = y_G
                        point(arc - 1) = point(arc - 1) + 1
                    End If
                    ' Class 0 pixels reach here with v unchanged, and class 5 pixels with the new
                    ' direction; both continue at lab2.
                    GoTo lab2
                End If
            Next i
            ' Second scan: end points whose count is still 1, meaning no junction walk has reached
            ' them. This walk stops only at another end point (class 1); bends re-aim it and every
            ' other pixel, junctions included, is passed straight through, with no border guard.
            For i = 1 To te - 1
                If term(i, 4) = 1 Then
                    term(i, 4) = term(i, 4) - 1
                    x_G = term(i, 1)
                    y_G = term(i, 2)
                    x0 = term(i, 1)
                    y0 = term(i, 2)
                    b = 0
                    mono(x_G, y_G) = white
                    _arc(arc, point(arc), 1) = x_G
                    _arc(arc, point(arc), 2) = y_G
                    ' Field 4 of point 1 = 2 marks an arc with a free end, as for junction arcs
                    ' that end at an end point.
                    _arc(arc, 1, 4) = 2
                    ListBox4.Items.Add(arc)
                    point(arc) = point(arc) + 1
                    arc = arc + 1
                    _bmp.SetPixel(x_G, y_G, Color.Blue)
                    ' First direction from the end point, chosen with the same last-test-wins
                    ' order as after a bend.
                    If mono(x_G + 1, y_G - 1) = black Then
                        v(1) = 1
                        v(2) = -1
                        vec = 8
                    End If
                    If mono(x_G + 1, y_G) = black Then
                        v(1) = 1
                        v(2) = 0
                        vec = 7
                    End If
                    If mono(x_G + 1, y_G + 1) = black Then
                        v(1) = 1
                        v(2) = 1
                        vec = 6
                    End If
                    If mono(x_G, y_G + 1) = black Then
                        v(1) = 0
                        v(2) = 1
                        vec = 5
                    End If
                    If mono(x_G - 1, y_G + 1) = black Then
                        v(1) = -1
                        v(2) = 1
                        vec = 4
                    End If
                    If mono(x_G - 1, y_G) = black Then
                        v(1) = -1
                        v(2) = 0
                        vec = 3
                    End If
                    If mono(x_G - 1, y_G - 1) = black Then
                        v(1) = -1
                        v(2) = -1
                        vec = 2
                    End If
                    If mono(x_G, y_G - 1) = black Then
                        v(1) = 0
                        v(2) = -1
                        vec = 1
                    End If
lab6:               b = b + 1
                    x_G = x_G + v(1)
                    y_G = y_G + v(2)
                    mono(x_G, y_G) = white
                    _bmp.SetPixel(x_G, y_G, Color.Blue)
                    ' A bend re-aims this walk with the same neighbour order and is appended with
                    ' its carb code; b and (x0, y0) are updated as in the junction walk.
                    If hp2(x_G, y_G) = 2 Then
                        x0 = x_G
                        y0 = y_G
                        b = 0
                        If mono(x_G + 1, y_G - 1) = black Then
                            v(1) = 1
                            v(2) = -1
                            vec = 8
                        End If
                        If mono(x_G + 1, y_G) = black Then
                            v(1) = 1
                            v(2) = 0
                            vec = 7
                        End If
                        If mono(x_G + 1, y_G + 1) = black Then
                            v(1) = 1
                            v(2) = 1
                            vec = 6
                        End If
                        If mono(x_G, y_G + 1) = black Then
                            v(1) = 0
                            v(2) = 1
                            vec = 5
                        End If
                        If mono(x_G - 1, y_G + 1) = black Then
                            v(1) = -1
                            v(2) = 1
                            vec = 4
                        End If
                        If mono(x_G - 1, y_G) = black Then
                            v(1) = -1
                            v(2) = 0
                            vec = 3
                        End If
                        If mono(x_G - 1, y_G - 1) = black Then
                            v(1) = -1
                            v(2) = -1
                            vec = 2
                        End If
                        If mono(x_G, y_G - 1) = black Then
                            v(1) = 0
                            v(2) = -1
                            vec = 1
                        End If
                        _arc(arc - 1, point(arc - 1), 1) = x_G
                        _arc(arc - 1, point(arc - 1), 2) = y_G
                        For k = 1 To ca - 1
                            If x_G = carb(k, 1) Then
                                If y_G = carb(k, 2) Then
                                    _arc(arc - 1, point(arc - 1), 3) = carb(k, 3)
                                End If
                            End If
                        Next k
                        point(arc - 1) = point(arc - 1) + 1
                        GoTo lab6
                    End If
                    ' The end point reached has its count lowered so the scan does not start a
                    ' second arc from it; the walk then restarts all scans from the top.
                    If hp2(x_G, y_G) = 1 Then
                        judge = 1
                        For k = 1 To te - 1
                            If x_G = term(k, 1) Then
                                If y_G = term(k, 2) Then
                                    term(k, 4) = term(k, 4) - 1
                                End If
                            End If
                        Next k
                        _arc(arc - 1, point(arc - 1), 1) = x_G
                        _arc(arc - 1, point(arc - 1), 2) = y_G
                        point(arc - 1) = point(arc - 1) + 1
                        GoTo lab7
                    Else
                        GoTo lab6
                    End If
                End If
            Next i
            ' Third scan: any pixel still black in mono after the junction and end-point walks,
            ' taken in raster order, which covers lines that no junction or end point leads into,
            ' such as a closed loop.
            For j = 0 To _bmp.Height - 1
                For i = 0 To _bmp.Width - 1
                    If mono(i, j) = black Then
                        x_G = i
                        y_G = j
                        a = 0
                        b = 0
                        mono(x_G, y_G) = white
                        _arc(arc, point(arc), 1) = x_G
                        _arc(arc, point(arc), 2) = y_G
                        ListBox4.Items.Add(arc)
                        point(arc) = point(arc) + 1
                        arc = arc + 1
                        _bmp.SetPixel(x_G, y_G, Color.Blue)
                        If mono(x_G, y_G - 1) = black Then
                            v(1) = 0
                            v(2) = -1
                            vec = 1
                        ElseIf mono(x_G - 1, y_G - 1) = black Then
                            v(1) = -1
                            v(2) = -1
                            vec = 2
                        ElseIf mono(x_G - 1, y_G) = black Then
                            v(1) = -1
                            v(2) = 0
                            vec = 3
                        ElseIf mono(x_G - 1, y_G + 1) = black Then
                            v(1) = -1
                            v(2) = 1
                            vec = 4
                        ElseIf mono(x_G, y_G + 1) = black Then
                            v(1) = 0
                            v(2) = 1
                            vec = 5
                        ElseIf mono(x_G + 1, y_G + 1) = black Then
                            v(1) = 1
                            v(2) = 1
                            vec = 6
                        ElseIf mono(x_G + 1, y_G) = black Then
                            v(1) = 1
                            v(2) = 0
                            vec = 7
                        ElseIf mono(x_G + 1, y_G - 1) = black Then
                            v(1) = 1
                            v(2) = -1
                            vec = 8
                        Else
                            ' A lone pixel with no black neighbour has just been whitened, so the
                            ' restart does not find it again.
                            GoTo lab7
                        End If
' Same straight-run walk as from a junction but without the border guard; closure is checked only
' inside the bend branch below, when a bend step lands back on the start pixel (i, j).
lab10:                  b = b + 1
                        x_G = x_G + v(1)
                        y_G = y_G + v(2)
                        a = a + 1
                        mono(x_G, y_G) = white
                        _bmp.SetPixel(x_G, y_G, Color.Blue)
                        If hp2(x_G, y_G) = 2 Then
                            x0 = x_G
                            y0 = y_G
                            b = 0
                            If mono(x_G + 1, y_G - 1) = black Then
                                v(1) = 1
                                v(2) = -1
                                vec = 8
                            End If
                            If mono(x_G + 1, y_G) = black Then
                                v(1) = 1
                                v(2) = 0
                                vec = 7
                            End If
                            If mono(x_G + 1, y_G + 1) = black Then
                                v(1) = 1
                                v(2) = 1
                                vec = 6
                            End If
                            If mono(x_G, y_G + 1) = black Then
                                v(1) = 0
                                v(2) = 1
                                vec = 5
                            End If
                            If mono(x_G - 1, y_G + 1) = black Then
                                v(1) = -1
                                v(2) = 1
                                vec = 4
                            End If
                            If mono(x_G - 1, y_G) = black Then
                                v(1) = -1
                                v(2) = 0
                                vec = 3
                            End If
                            If mono(x_G - 1, y_G - 1) = black Then
                                v(1) = -1
                                v(2) = -1
                                vec = 2
                            End If
                            If mono(x_G, y_G - 1) = black Then
                                v(1) = 0
                                v(2) = -1
                                vec = 1
                            End If
                            ' After the first step the start pixel is made black again, so the
                            ' walk can come back to it and close the loop.
                            If a = 1 Then mono(i, j) = black
                            _arc(arc - 1, point(arc - 1), 1) = x_G
                            _arc(arc - 1, point(arc - 1), 2) = y_G
                            For k = 1 To ca - 1
                                If x_G = carb(k, 1) Then
                                    If y_G = carb(k, 2) Then
                                        _arc(arc - 1, point(arc - 1), 3) = carb(k, 3)
                                    End If
                                End If
                            Next k
                            point(arc - 1) = point(arc - 1) + 1
                            ' Back at the start: the start point is appended again to close the
                            ' outline, and field 4 of point 1 becomes 1, the closed-curve flag
                            ' with which Button11 makes the arc a region of its own.
                            If x_G = i Then
                                If y_G = j Then
                                    _arc(arc - 1, point(arc - 1), 1) = x_G
                                    _arc(arc - 1, point(arc - 1), 2) = y_G
                                    _arc(arc - 1, 1, 4) = 1
                                    point(arc - 1) = point(arc - 1) + 1
                                    GoTo lab7 '完了
                                End If
                            End If
                        End If
                        GoTo lab10
                    End If
                Next i
            Next j
            If c = 2 Then
                GoTo lab3
            ElseIf d = 2 Then
                GoTo lab5
            End If
            ' Reached only when a full pass over all three scans started no arc, which ends the
            ' tracing.
            Exit Do
' Undoes the current arc: its number is given back and its ListBox4 entry removed. Only the last
' straight run is painted white, b pixels counted back from the current one along v, since b
' restarted at the last bend. mono stays white along the whole walk apart from a rejected bend set
' black again, so these pixels are not traced again. Example: b = 4 whitens the current pixel and
' the 3 before it.
lab3:       arc = arc - 1
            ListBox4.Items.Remove(arc)
            _bmp.SetPixel(x_G, y_G, Color.White)
            For k = 1 To b - 1
                x_G = x_G - v(1)
                y_G = y_G - v(2)
                _bmp.SetPixel(x_G, y_G, Color.White)
            Next k
            GoTo lab7
lab5:       If a < 0 Then
                arc = arc - 1
                ListBox4.Items.Remove(arc)
            End If
        Loop
        PictureBox1.Image = _bmp
        TextBox1.Text = "「分割処理②（線の抽出）」" + vbCrLf
        TextBox1.Text = TextBox1.Text + "次に左ボタンの「分割処理③」を押してください" + vbCrLf + vbCrLf
    End Sub
    ''' <summary>
    ''' Highlights the chosen arc: draws it in red straight onto the PictureBox surface, then
    ''' redraws the previously chosen arc (sel) in blue, and remembers the new one. Lines drawn
    ''' through CreateGraphics are not kept by the control, so a repaint of the box removes them.
    ''' When sel is 0, or the selection has been cleared so the index is -1, point(0) is 0 and the
    ''' matching loop draws nothing.
    ''' </summary>
    Private Sub ListBox4_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox4.SelectedIndexChanged
        Dim g As System.Drawing.Graphics = PictureBox1.CreateGraphics()
        ' Segment i joins point i to point i + 1, so the last segment ends at point point - 1, the
        ' arc's final stored point.
        For i = 1 To point(ListBox4.SelectedIndex + 1) - 2
            g.DrawLine(System.Drawing.Pens.Red, _arc(ListBox4.SelectedIndex + 1, i, 1), _arc(ListBox4.SelectedIndex + 1, i, 2), _arc(ListBox4.SelectedIndex + 1, i + 1, 1), _arc(ListBox4.SelectedIndex + 1, i + 1, 2))
        Next i
        For i = 1 To point(sel) - 2
            g.DrawLine(System.Drawing.Pens.Blue, _arc(sel, i, 1), _arc(sel, i, 2), _arc(sel, i + 1, 1), _arc(sel, i + 1, 2))
        Next i
        g.Dispose()
        sel = ListBox4.SelectedIndex + 1
    End Sub

    ''' <summary>
    ''' Copies every arc into _arc2, dropping points that form a short zigzag with a neighbouring
    ''' bend. The body runs only on the first call: l starts at 1 and is raised after the run, and
    ''' any later call returns at the first test without touching text or data.
    ''' </summary>
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If l > 1 Then
            Exit Sub
        End If
        If l = 1 Then
            For i = 1 To arc - 1
                point2(i) = 1
                ' Point 1 of each arc is kept as it is; the scan then starts at point 2, so the j
                ' - 1 read below never goes below 1.
                _arc2(i, 1, 1) = _arc(i, 1, 1)
                _arc2(i, 1, 2) = _arc(i, 1, 2)
                _arc2(i, 1, 3) = _arc(i, 1, 3)
                point2(i) = point2(i) + 1

                For j = 2 To point(i) - 1
                    ' The pairs (10, 14), (12, 16), (17, 20), (18, 24), (19, 22) and (21, 23) are
                    ' bend codes whose neighbour patterns are point reflections of each other, for
                    ' example 10 (left and down) and 14 (up and right), in either order. Point j
                    ' is tested further at lab3 when it forms such a pair with the next point.
                    If _arc(i, j, 3) = 10 Then
                        If _arc(i, j + 1, 3) = 14 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j + 1, 3) = 10 Then
                        If _arc(i, j, 3) = 14 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j, 3) = 19 Then
                        If _arc(i, j + 1, 3) = 22 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j + 1, 3) = 19 Then
                        If _arc(i, j, 3) = 22 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j, 3) = 17 Then
                        If _arc(i, j + 1, 3) = 20 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j + 1, 3) = 17 Then
                        If _arc(i, j, 3) = 20 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j, 3) = 12 Then
                        If _arc(i, j + 1, 3) = 16 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j + 1, 3) = 12 Then
                        If _arc(i, j, 3) = 16 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j, 3) = 18 Then
                        If _arc(i, j + 1, 3) = 24 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j + 1, 3) = 18 Then
                        If _arc(i, j, 3) = 24 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j, 3) = 21 Then
                        If _arc(i, j + 1, 3) = 23 Then
                            GoTo lab3
                        End If
                    End If
                    If _arc(i, j + 1, 3) = 21 Then
                        If _arc(i, j, 3) = 23 Then
                            GoTo lab3
                        End If
                    End If
                    ' No pair with the next point: point j is copied without looking at the
                    ' previous point, so the second point of a close pair is kept.
                    GoTo lab1
' A pair within 20 pixels (squared distance 400 or less) drops point j by jumping to lab2, past
' the copy. Example: (10, 10) with code 10 followed by (12, 13) with code 14 gives 4 + 9 = 13, so
' (10, 10) is not copied. A pair farther apart goes on to test the previous point the same way.
lab3:               If (_arc(i, j, 1) - _arc(i, j + 1, 1)) * (_arc(i, j, 1) - _arc(i, j + 1, 1)) + (_arc(i, j, 2) - _arc(i, j + 1, 2)) * (_arc(i, j, 2) - _arc(i, j + 1, 2)) > 400 Then
                    Else
                        GoTo lab2
                    End If
                    ' Same mirrored-pair test against the previous point: a close pair drops point
                    ' j, a far pair or no pair keeps it.
                    If _arc(i, j, 3) = 10 Then
                        If _arc(i, j - 1, 3) = 14 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j - 1, 3) = 10 Then
                        If _arc(i, j, 3) = 14 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j, 3) = 19 Then
                        If _arc(i, j - 1, 3) = 22 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j - 1, 3) = 19 Then
                        If _arc(i, j, 3) = 22 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j, 3) = 17 Then
                        If _arc(i, j - 1, 3) = 20 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j - 1, 3) = 17 Then
                        If _arc(i, j, 3) = 20 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j, 3) = 12 Then
                        If _arc(i, j - 1, 3) = 16 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j - 1, 3) = 12 Then
                        If _arc(i, j, 3) = 16 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j, 3) = 18 Then
                        If _arc(i, j - 1, 3) = 24 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j - 1, 3) = 18 Then
                        If _arc(i, j, 3) = 24 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j, 3) = 21 Then
                        If _arc(i, j - 1, 3) = 23 Then
                            GoTo lab4
                        End If
                    End If
                    If _arc(i, j - 1, 3) = 21 Then
                        If _arc(i, j, 3) = 23 Then
                            GoTo lab4
                        End If
                    End If
                    GoTo lab1
lab4:               If (_arc(i, j, 1) - _arc(i, j - 1, 1)) * (_arc(i, j, 1) - _arc(i, j - 1, 1)) + (_arc(i, j, 2) - _arc(i, j - 1, 2)) * (_arc(i, j, 2) - _arc(i, j - 1, 2)) > 400 Then
                    Else
                        GoTo lab2
                    End If
' Appends point j with its bend code to _arc2; point2(i) ends one past the last kept point, as
' point does for _arc.
lab1:               _arc2(i, point2(i), 1) = _arc(i, j, 1)
                    _arc2(i, point2(i), 2) = _arc(i, j, 2)
                    _arc2(i, point2(i), 3) = _arc(i, j, 3)
                    point2(i) = point2(i) + 1
lab2:           Next j
            Next i
            PictureBox1.Image = _bmp
        End If
        l = l + 1
        TextBox1.Text = "次に「領域の構成」を押してください" + vbCrLf
    End Sub

    ''' <summary>
    ''' Draws every arc of _arc as blue segments between consecutive points straight onto the
    ''' PictureBox surface, so a repaint of the box removes them.
    ''' </summary>
    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        Dim g As System.Drawing.Graphics = PictureBox1.CreateGraphics()
        For j = 1 To arc - 1
            For i = 1 To point(j) - 2
                g.DrawLine(System.Drawing.Pens.Blue, _arc(j, i, 1), _arc(j, i, 2), _arc(j, i + 1, 1), _arc(j, i + 1, 2))
            Next i
        Next j
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the reduced arcs of _arc2 the same way in green; before Button2 has run, point2 is 0
    ''' for every arc and nothing is drawn.
    ''' </summary>
    Private Sub Button8_Click(sender As System.Object, e As System.EventArgs) Handles Button8.Click
        Dim g As System.Drawing.Graphics = PictureBox1.CreateGraphics()
        For j = 1 To arc - 1
            For i = 1 To point2(j) - 2
                g.DrawLine(System.Drawing.Pens.Green, _arc2(j, i, 1), _arc2(j, i, 2), _arc2(j, i + 1, 1), _arc2(j, i + 1, 2))
            Next i
        Next j
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Runs feature extraction, tracing and zigzag removal in sequence on _bmp as it stands;
    ''' Button6 is not among them, so _bmp is thinned only if Button6 ran earlier, and the Button2
    ''' part does nothing after its first use.
    ''' </summary>
    Private Sub Button9_Click(sender As System.Object, e As System.EventArgs) Handles Button9.Click
        Button1_Click(sender, e)
        Button5_Click(sender, e)
        Button2_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Writes arcs and regions to a text file, one value per line, with Encoding.Default. The order
    ''' is: arc count; each arc's point count in _arc2; per arc the values 0, 1 and 1 and then x and
    ''' y of each point; region count; per region its number, member count, three empty lines,
    ''' False, 0 and 0; then each region's members as arc number and direction. are stays 0 until
    ''' Button11 runs, so without regions the region count written is -1 and no region lines follow.
    ''' </summary>
    Private Sub データを保存ToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles データを保存ToolStripMenuItem.Click
        Dim sfd As New SaveFileDialog()
        sfd.Title = "データに名前を付けて保存"
        sfd.FileName = "chukandata.txt"
        sfd.Filter = "txtファイル(*.txt)|*.txt|すべてのファイル|*.*"
        sfd.FilterIndex = 1
        sfd.RestoreDirectory = True
        sfd.ShowHelp = True

        If sfd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Console.WriteLine(sfd.FileName)
        Else
            sfd.Dispose()
            Exit Sub
        End If
        Dim stream As System.IO.Stream
        Dim sw As System.IO.StreamWriter
        ' OpenFile opens the chosen file for writing and replaces its contents; closing sw at the
        ' end also closes this stream.
        stream = sfd.OpenFile()
        sw = New System.IO.StreamWriter(stream, System.Text.Encoding.Default)

        '線の数を書く
        sw.WriteLine(arc - 1)
        '線の配列の数を書く
        For i = 1 To arc - 1
            ' Counts come from point2, so the file holds the reduced arcs of _arc2; before Button2
            ' has run each count is written as -1 and no coordinates follow.
            sw.WriteLine(point2(i) - 1)
        Next i
        '点列の座標をを書く
        For j = 1 To arc - 1
            sw.WriteLine(0)
            sw.WriteLine(1)
            sw.WriteLine(1)
            For i = 1 To point2(j) - 1
                sw.WriteLine(_arc2(j, i, 1))
                sw.WriteLine(_arc2(j, i, 2))
            Next i
        Next j
        '領域の数を書く
        sw.WriteLine(are - 1)
        '対象となるindexを書く
        For i = 1 To are - 1
            sw.WriteLine(i)
            sw.WriteLine(are_n(i) - 1)
            sw.WriteLine("")
            sw.WriteLine("")
            sw.WriteLine("")
            sw.WriteLine(False)
            sw.WriteLine(0)
            sw.WriteLine(0)
        Next i
        '順番に領域を書く
        For i = 1 To are - 1
            For j = 1 To are_n(i) - 1
                sw.WriteLine(area(i, j, 0))
                sw.WriteLine(area(i, j, 1))
            Next j
        Next i
        sw.Close()
        sfd.Dispose()
    End Sub

    ''' <summary>
    ''' Only detaches the image from the box; _bmp and all traced data stay as they are.
    ''' </summary>
    Private Sub Button10_Click(sender As System.Object, e As System.EventArgs) Handles Button10.Click
        PictureBox1.Image = Nothing
    End Sub

    ''' <summary>
    ''' Region building. arc_hp starts at 2 for each arc, so an arc can border two regions. A closed
    ''' arc becomes one region of its own; an arc at an endpoint (flag 2) gets 0 and joins none.
    ''' Then, from an arc with uses left, the walk goes from junction to junction until it reaches
    ''' an arc touching the start arc's first point. Each member is stored as (arc number, 1 if
    ''' walked first to last, -1 if last to first), and are_n is one past the last member.
    ''' </summary>
    Private Sub Button11_Click(sender As System.Object, e As System.EventArgs) Handles Button11.Click
        TextBox1.Text = ""
        TextBox1.Text = "「領域生成完了」" + vbCrLf
        are = 1
        For i = 1 To arc - 1
            arc_hp(i) = 2
            If _arc(i, 1, 4) = 1 Then
                arc_hp(i) = 0
                area(are, 1, 0) = i
                area(are, 1, 1) = 1
                ListBox1.Items.Add(are)
                are_n(are) = 2
                are = are + 1
            ElseIf _arc(i, 1, 4) = 2 Then
                arc_hp(i) = 0
            End If
        Next i
        ' i is the start arc for the next region; it moves on only when arc i has no uses left, so
        ' one arc can start two regions in a row, first with clock(i) = 0 and then with clock(i) =
        ' 1.
        i = 1
        judge = 0
        Do While judge <> 1 And i < arc
            If arc_hp(i) <= 0 Then
                i = i + 1
            Else
                judge2 = 0
                area(are, 1, 0) = i
                area(are, 1, 1) = 1
                are_n(are) = 2
                arc_hp(i) = arc_hp(i) - 1
                ' flag2 is 1 here at the start of every region, since each region ends by setting
                ' it to 1, so the walk leaves arc i at its last point, matching the direction 1
                ' stored for it.
                arc_at = i
                che = 1
                ListBox1.Items.Add(are)
                ' arc_at equals i here, so this compares the arc's first point with its own last:
                ' an arc that leaves a junction and returns to it is a region on its own and needs
                ' no walk.
                If _arc(i, 1, 1) = _arc(arc_at, point(i) - 1, 1) And _arc(i, 1, 2) = _arc(arc_at, point(i) - 1, 2) Then
                    flag2 = 1
                Else
                    Do While judge2 <> 1
                        ' Collects into check every other arc with an end on arc_at's current end,
                        ' its last point when flag2 = 1 and its first when -1. Per row: 1 the arc,
                        ' 2 its direction code at the shared point, 3 whether it is entered at its
                        ' first point (1) or its last (-1).
                        For k = 1 To arc - 1
                            If k <> arc_at Then
                                If flag2 = 1 Then
                                    If _arc(arc_at, point(arc_at) - 1, 1) = _arc(k, 1, 1) And _arc(arc_at, point(arc_at) - 1, 2) = _arc(k, 1, 2) Then
                                        ' Direction code of the step from the arc's second point
                                        ' to its first, which points into the shared point: 0
                                        ' down, 1 down right, 2 right, 3 up right, 4 up, 5 up
                                        ' left, 6 left, 7 down left, in image coordinates.
                                        ' Example: first point (20, 10) and second point (18, 12)
                                        ' give dx = 2 and dy = -2, so code 3; two equal points
                                        ' give 4.
                                        If _arc(k, 1, 1) - _arc(k, 2, 1) > 0 Then
                                            If _arc(k, 1, 2) - _arc(k, 2, 2) > 0 Then
                                                check(che, 2) = 1
                                            ElseIf _arc(k, 1, 2) - _arc(k, 2, 2) = 0 Then
                                                check(che, 2) = 2
                                            Else
                                                check(che, 2) = 3
                                            End If
                                        ElseIf _arc(k, 1, 1) - _arc(k, 2, 1) = 0 Then
                                            If _arc(k, 1, 2) - _arc(k, 2, 2) > 0 Then
                                                check(che, 2) = 0
                                            Else
                                                check(che, 2) = 4
                                            End If
                                        Else
                                            If _arc(k, 1, 2) - _arc(k, 2, 2) > 0 Then
                                                check(che, 2) = 7
                                            ElseIf _arc(k, 1, 2) - _arc(k, 2, 2) = 0 Then
                                                check(che, 2) = 6
                                            Else
                                                check(che, 2) = 5
                                            End If
                                        End If
                                        check(che, 1) = k
                                        check(che, 3) = 1
                                        che = che + 1
                                    End If
                                    ' The same test at arc k's last point, with the code taken
                                    ' from its last two points and the arc marked as entered from
                                    ' its end (-1).
                                    If _arc(arc_at, point(arc_at) - 1, 1) = _arc(k, point(k) - 1, 1) And _arc(arc_at, point(arc_at) - 1, 2) = _arc(k, point(k) - 1, 2) Then
                                        If _arc(k, point(k) - 1, 1) - _arc(k, point(k) - 2, 1) > 0 Then
                                            If _arc(k, point(k) - 1, 2) - _arc(k, point(k) - 2, 2) > 0 Then
                                                check(che, 2) = 1
                                            ElseIf _arc(k, point(k) - 1, 2) - _arc(k, point(k) - 2, 2) = 0 Then
                                                check(che, 2) = 2
                                            Else
                                                check(che, 2) = 3
                                            End If
                                        ElseIf _arc(k, point(k) - 1, 1) - _arc(k, point(k) - 2, 1) = 0 Then
                                            If _arc(k, point(k) - 1, 2) - _arc(k, point(k) - 2, 2) > 0 Then
                                                check(che, 2) = 0
                                            Else
                                                check(che, 2) = 4
                                            End If
                                        Else
                                            If _arc(k, point(k) - 1, 2) - _arc(k, point(k) - 2, 2) > 0 Then
                                                check(che, 2) = 7
                                            ElseIf _arc(k, point(k) - 1, 2) - _arc(k, point(k) - 2, 2) = 0 Then
                                                check(che, 2) = 6
                                            Else
                                                check(che, 2) = 5
                                            End If
                                        End If
                                        check(che, 1) = k
                                        check(che, 3) = -1
                                        che = che + 1
                                    End If
                                End If
                                ' With flag2 = -1 the same two tests run against arc_at's first
                                ' point instead of its last.
                                If flag2 = -1 Then
                                    If _arc(arc_at, 1, 1) = _arc(k, 1, 1) And _arc(arc_at, 1, 2) = _arc(k, 1, 2) Then
                                        If _arc(k, 1, 1) - _arc(k, 2, 1) > 0 Then
                                            If _arc(k, 1, 2) - _arc(k, 2, 2) > 0 Then
                                                check(che, 2) = 1
                                            ElseIf _arc(k, 1, 2) - _arc(k, 2, 2) = 0 Then
                                                check(che, 2) = 2
                                            Else
                                                check(che, 2) = 3
                                            End If
                                        ElseIf _arc(k, 1, 1) - _arc(k, 2, 1) = 0 Then
                                            If _arc(k, 1, 2) - _arc(k, 2, 2) > 0 Then
                                                check(che, 2) = 0
                                            Else
                                                check(che, 2) = 4
                                            End If
                                        Else
                                            If _arc(k, 1, 2) - _arc(k, 2, 2) > 0 Then
                                                check(che, 2) = 7
                                            ElseIf _arc(k, 1, 2) - _arc(k, 2, 2) = 0 Then
                                                check(che, 2) = 6
                                            Else
                                                check(che, 2) = 5
                                            End If
                                        End If
                                        check(che, 1) = k
                                        check(che, 3) = 1
                                        che = che + 1
                                    End If
                                    If _arc(arc_at, 1, 1) = _arc(k, point(k) - 1, 1) And _arc(arc_at, 1, 2) = _arc(k, point(k) - 1, 2) Then
                                        If _arc(k, point(k) - 1, 1) - _arc(k, point(k) - 2, 1) > 0 Then
                                            If _arc(k, point(k) - 1, 2) - _arc(k, point(k) - 2, 2) > 0 Then
                                                check(che, 2) = 1
                                            ElseIf _arc(k, point(k) - 1, 2) - _arc(k, point(k) - 2, 2) = 0 Then
                                                check(che, 2) = 2
                                            Else
                                                check(che, 2) = 3
                                            End If
                                        ElseIf _arc(k, point(k) - 1, 1) - _arc(k, point(k) - 2, 1) = 0 Then
                                            If _arc(k, point(k) - 1, 2) - _arc(k, point(k) - 2, 2) > 0 Then
                                                check(che, 2) = 0
                                            Else
                                                check(che, 2) = 4
                                            End If
                                        Else
                                            If _arc(k, point(k) - 1, 2) - _arc(k, point(k) - 2, 2) > 0 Then
                                                check(che, 2) = 7
                                            ElseIf _arc(k, point(k) - 1, 2) - _arc(k, point(k) - 2, 2) = 0 Then
                                                check(che, 2) = 6
                                            Else
                                                check(che, 2) = 5
                                            End If
                                        End If
                                        check(che, 1) = k
                                        check(che, 3) = -1
                                        che = che + 1
                                    End If
                                End If
                            End If
                        Next k
                        ' No other arc meets this end, so flag2 flips and the next pass searches
                        ' from arc_at's other end.
                        If che = 1 Then
                            If flag2 = 1 Then
                                flag2 = -1
                            Else
                                flag2 = 1
                            End If
                        Else
                            ' arc_vec is the same direction code for arc_at itself at the end
                            ' being searched, also pointing into the shared point, so it and the
                            ' candidates' codes can be compared around one ring.
                            If flag2 = 1 Then
                                If _arc(arc_at, point(arc_at) - 1, 1) - _arc(arc_at, point(arc_at) - 2, 1) > 0 Then
                                    If _arc(arc_at, point(arc_at) - 1, 2) - _arc(arc_at, point(arc_at) - 2, 2) > 0 Then
                                        arc_vec = 1
                                    ElseIf _arc(arc_at, point(arc_at) - 1, 2) - _arc(arc_at, point(arc_at) - 2, 2) = 0 Then
                                        arc_vec = 2
                                    Else
                                        arc_vec = 3
                                    End If
                                ElseIf _arc(arc_at, point(arc_at) - 1, 1) - _arc(arc_at, point(arc_at) - 2, 1) = 0 Then
                                    If _arc(arc_at, point(arc_at) - 1, 2) - _arc(arc_at, point(arc_at) - 2, 2) > 0 Then
                                        arc_vec = 0
                                    Else
                                        arc_vec = 4
                                    End If
                                Else
                                    If _arc(arc_at, point(arc_at) - 1, 2) - _arc(arc_at, point(arc_at) - 2, 2) > 0 Then
                                        arc_vec = 7
                                    ElseIf _arc(arc_at, point(arc_at) - 1, 2) - _arc(arc_at, point(arc_at) - 2, 2) = 0 Then
                                        arc_vec = 6
                                    Else
                                        arc_vec = 5
                                    End If
                                End If
                            End If
                            If flag2 = -1 Then
                                If _arc(arc_at, 1, 1) - _arc(arc_at, 2, 1) > 0 Then
                                    If _arc(arc_at, 1, 2) - _arc(arc_at, 2, 2) > 0 Then
                                        arc_vec = 1
                                    ElseIf _arc(arc_at, 1, 2) - _arc(arc_at, 2, 2) = 0 Then
                                        arc_vec = 2
                                    Else
                                        arc_vec = 3
                                    End If
                                ElseIf _arc(arc_at, 1, 1) - _arc(arc_at, 2, 1) = 0 Then
                                    If _arc(arc_at, 1, 2) - _arc(arc_at, 2, 2) > 0 Then
                                        arc_vec = 0
                                    Else
                                        arc_vec = 4
                                    End If
                                Else
                                    If _arc(arc_at, 1, 2) - _arc(arc_at, 2, 2) > 0 Then
                                        arc_vec = 7
                                    ElseIf _arc(arc_at, 1, 2) - _arc(arc_at, 2, 2) = 0 Then
                                        arc_vec = 6
                                    Else
                                        arc_vec = 5
                                    End If
                                End If
                            End If

                            ' Candidates are swept by direction code starting from arc_vec and
                            ' going round, skipping arcs already in arc_att columns 0 to 3 for
                            ' arc_at; each match overwrites vec and flag2, so the last one in the
                            ' sweep wins. The first region from arc i sweeps upward and takes the
                            ' candidate farthest round, the second sweeps downward and takes the
                            ' nearest, so the two walks from an arc turn opposite ways. Example:
                            ' arc_vec 2 with candidates at codes 3 and 6 picks 6 the first time
                            ' and 3 the second.
                            If clock(i) = 0 Then
                                For k = 0 + arc_vec To 7 + arc_vec
                                    For m = 1 To che - 1
                                        If k Mod 8 = check(m, 2) Then
                                            flag = 0
                                            For j = 0 To 3
                                                If check(m, 1) = arc_att(arc_at, j) Then flag = 1
                                            Next j
                                            If flag = 0 Then
                                                vec = check(m, 1)
                                                flag2 = check(m, 3)
                                            End If
                                        End If
                                    Next m
                                Next k
                            Else
                                For k = 7 + arc_vec To 0 + arc_vec Step -1
                                    For m = 1 To che - 1
                                        If k Mod 8 = check(m, 2) Then
                                            flag = 0
                                            For j = 0 To 3
                                                If check(m, 1) = arc_att(arc_at, j) Then flag = 1
                                            Next j
                                            If flag = 0 Then
                                                vec = check(m, 1)
                                                flag2 = check(m, 3)
                                            End If
                                        End If
                                    Next m
                                Next k
                            End If
                        End If
                        ' The chosen arc joins the region with 1 if it is walked first to last and
                        ' -1 otherwise; it loses one use, and each arc is added to the other's
                        ' arc_att, so neither is offered the other again from either side.
                        area(are, are_n(are), 0) = vec
                        If flag2 = 1 Then
                            area(are, are_n(are), 1) = 1
                        Else
                            area(are, are_n(are), 1) = -1
                        End If
                        arc_hp(vec) = arc_hp(vec) - 1
                        are_n(are) = are_n(are) + 1
                        arc_att(arc_at, att(arc_at)) = vec
                        att(arc_at) = att(arc_at) + 1
                        arc_att(vec, att(vec)) = arc_at
                        att(vec) = att(vec) + 1
                        ' The region closes once the chosen arc has either end on arc i's first
                        ' point, where the walk began; flag2 goes back to 1 for the next region.
                        If _arc(i, 1, 1) = _arc(vec, point(vec) - 1, 1) And _arc(i, 1, 2) = _arc(vec, point(vec) - 1, 2) Then
                            judge2 = 1
                            flag2 = 1
                        End If
                        If _arc(i, 1, 1) = _arc(vec, 1, 1) And _arc(i, 1, 2) = _arc(vec, 1, 2) Then
                            judge2 = 1
                            flag2 = 1
                        End If
                        arc_at = vec
                        che = 1
                    Loop
                End If
                ' clock(i) = 1 makes the next region started from arc i sweep the candidates the
                ' other way.
                clock(i) = 1
                If arc_hp(i) = 0 Then
                    i = i + 1
                End If
                ' hp, the neighbour count of Button1, is reused here to count arcs with uses left;
                ' when none remain, judge ends the outer loop.
                hp = 0
                For k = 1 To arc - 1
                    If arc_hp(k) > 0 Then
                        hp = hp + 1
                    End If
                Next k
                If hp = 0 Then judge = 1
                are = are + 1
            End If
        Loop
        judge = 0
        For i = 1 To are - 1
' Two equal arc numbers in a row mean the walk went out along an arc and straight back, so both
' entries are dropped and the scan of this region starts again. Example: arcs 3, 5, 5, 7 become 3,
' 7, each later member keeping its direction, and are_n falls from 5 to 3.
lab6:       For j = 1 To are_n(i) - 2
                If area(i, j, 0) = area(i, j + 1, 0) Then
                    are_n(i) = are_n(i) - 2
                    For k = j To are_n(i) - 1
                        area(i, k, 0) = area(i, k + 2, 0)
                        area(i, k, 1) = area(i, k + 2, 1)
                    Next k
                    GoTo lab6
                End If
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' Highlights a region: its arcs in 5-pixel red, then the previously chosen region (sel) drawn
    ''' over in 5-pixel white and again in 1-pixel blue, then the chosen region in red once more, so
    ''' arcs shared by both regions end up red. TextBox1 lists the region's arc numbers. When
    ''' nothing is selected or sel is 0, are_n(0) is 0 and the matching loops draw nothing.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        TextBox1.Text = "領域" + CStr(ListBox1.SelectedIndex + 1) + vbCrLf
        Dim g As System.Drawing.Graphics = PictureBox1.CreateGraphics()
        Dim ペン As New System.Drawing.Pen(System.Drawing.Color.Red, 5)
        '青
        Dim pen2 As New System.Drawing.Pen(System.Drawing.Color.Blue, 1)
        '白
        Dim whitePen As New Pen(Color.White, 5)
        For j = 1 To are_n(ListBox1.SelectedIndex + 1) - 1
            For i = 1 To point(area(ListBox1.SelectedIndex + 1, j, 0)) - 2
                g.DrawLine(ペン, _arc(area(ListBox1.SelectedIndex + 1, j, 0), i, 1), _arc(area(ListBox1.SelectedIndex + 1, j, 0), i, 2), _arc(area(ListBox1.SelectedIndex + 1, j, 0), i + 1, 1), _arc(area(ListBox1.SelectedIndex + 1, j, 0), i + 1, 2))
            Next i
        Next j
        For j = 1 To are_n(sel) - 1
            For i = 1 To point(area(sel, j, 0)) - 2
                g.DrawLine(whitePen, _arc(area(sel, j, 0), i, 1), _arc(area(sel, j, 0), i, 2), _arc(area(sel, j, 0), i + 1, 1), _arc(area(sel, j, 0), i + 1, 2))
            Next i
        Next j
        For j = 1 To are_n(sel) - 1
            For i = 1 To point(area(sel, j, 0)) - 2
                g.DrawLine(pen2, _arc(area(sel, j, 0), i, 1), _arc(area(sel, j, 0), i, 2), _arc(area(sel, j, 0), i + 1, 1), _arc(area(sel, j, 0), i + 1, 2))
            Next i
        Next j
        For j = 1 To are_n(ListBox1.SelectedIndex + 1) - 1
            For i = 1 To point(area(ListBox1.SelectedIndex + 1, j, 0)) - 2
                g.DrawLine(ペン, _arc(area(ListBox1.SelectedIndex + 1, j, 0), i, 1), _arc(area(ListBox1.SelectedIndex + 1, j, 0), i, 2), _arc(area(ListBox1.SelectedIndex + 1, j, 0), i + 1, 1), _arc(area(ListBox1.SelectedIndex + 1, j, 0), i + 1, 2))
            Next i
            TextBox1.Text = TextBox1.Text + "線" + CStr(area(ListBox1.SelectedIndex + 1, j, 0)) + vbCrLf
        Next j
        g.Dispose()
        ペン.Dispose()
        pen2.Dispose()
        whitePen.Dispose()
        sel = ListBox1.SelectedIndex + 1
    End Sub
    ''' <summary>
    ''' Luminance threshold: a value above it is white, a value equal to it or below it is black.
    ''' </summary>
    Private Const kido As Integer = 128
    ''' <summary>
    ''' Binary picture indexed (x, y), black 1 and white 0, one cell larger than the largest
    ''' accepted image in each direction so neighbour reads at x + 1 and y + 1 stay inside. Button5
    ''' whitens the pixels it walks.
    ''' </summary>
    Private mono(1240, 1024) As Integer
    ''' <summary>
    ''' Pixel class from Button1: 0 none, 1 end point, 2 bend with two neighbours, 3 junction of
    ''' three, 4 crossing of four, 5 bend with three or four neighbours, 6 junction of four or five
    ''' neighbours traced as three branches.
    ''' </summary>
    Private hp2(1240, 1024) As Integer
    Private b_tmp As Bitmap
    ''' <summary>
    ''' black and white are the cell values used in mono and p3; Button6 also uses -1 in p3 as a
    ''' mark for the current thinning pass.
    ''' </summary>
    Private Const black As Integer = 1
    Private Const white As Integer = 0
    ''' <summary>
    ''' Working bitmap the size of the opened image: Button6 repaints it in black and white and
    ''' thins it, Button1 colours feature points, Button5 paints walked pixels blue, and PictureBox1
    ''' shows it from Button6 on.
    ''' </summary>
    Private _bmp As Bitmap
    ''' <summary>
    ''' pa and pa2 keep ca and cr from before a pixel's pattern tests; pa = ca - 1 or pa2 = cr - 1
    ''' afterwards means exactly one row was added to that table.
    ''' </summary>
    Private pa As Integer
    Private pa2 As Integer
    Private pt As Integer
    ''' <summary>
    ''' Origin of the current straight run in Button5, the start point or the last class 2 bend; the
    ''' border guard measures from it.
    ''' </summary>
    Private x0 As Integer = 0
    Private y0 As Integer = 0
    ''' <summary>
    ''' x1, y1 and x2, y2 hold a junction that a walk reached after a single step, with c or d set
    ''' to 1; the next walk makes it black again at its second step.
    ''' </summary>
    Private x1 As Integer = 0
    Private y1 As Integer = 0
    Private x2 As Integer = 0
    Private y2 As Integer = 0
    ''' <summary>
    ''' Button11: becomes 1 when a candidate arc is already listed in arc_att of the current arc.
    ''' </summary>
    Private flag As Integer
    ''' <summary>
    ''' Button11: which end of arc_at is searched, 1 for its last point and -1 for its first; after
    ''' a candidate is taken it tells which end of that arc comes next.
    ''' </summary>
    Private flag2 As Integer = 1
    ''' <summary>
    ''' Button5: steps taken since the arc began.
    ''' </summary>
    Private a As Integer
    ''' <summary>
    ''' Button5: steps since (x0, y0); lab3 paints this many pixels back to white when undoing an
    ''' arc.
    ''' </summary>
    Private b As Integer
    ''' <summary>
    ''' c and d are 1 while x1, y1 and x2, y2 hold a junction still to be restored in mono.
    ''' </summary>
    Private c As Integer = 0
    Private d As Integer = 0
    ''' <summary>
    ''' Last choice in ListBox4 (an arc number) or in ListBox1 (a region number), whichever handler
    ''' ran last; each handler redraws it and then sets it.
    ''' </summary>
    Private sel As Integer = 0
    ''' <summary>
    ''' Loop counters shared by all handlers, not locals; Button11 keeps its current start arc in i
    ''' while its inner loops run over j, k and m.
    ''' </summary>
    Private i As Integer
    Private j As Integer
    Private k As Integer
    ''' <summary>
    ''' Button2 run counter: its body runs only while l is 1.
    ''' </summary>
    Private l As Integer = 1
    Private m As Integer
    Private n As Integer
    ''' <summary>
    ''' te, ca and cr are the next free rows of term, carb and cross; row 0 is not used, so the
    ''' counts are te - 1, ca - 1 and cr - 1.
    ''' </summary>
    Private te As Integer
    Private ca As Integer
    Private cr As Integer
    ''' <summary>
    ''' Neighbour count in Button1; Button11 reuses it to count arcs with uses left.
    ''' </summary>
    Private hp As Integer
    ''' <summary>
    ''' In Button5 the direction code 1 to 8 of the current step; in Button11 the arc chosen next.
    ''' </summary>
    Private vec As Integer
    Private x As Integer
    Private y As Integer
    ''' <summary>
    ''' Pattern code per pixel from Button1: 1 to 8 give an end point's neighbour; 9 to 24, 50 to 65
    ''' and 74, 76, 77, 79, 80, 82, 83, 85 are bends; 25 to 42, 66 to 73, 75, 78, 81 and 84 are
    ''' junctions. A cell is written only when a test matches.
    ''' </summary>
    Private fil(1240, 1024) As Integer
    ''' <summary>
    ''' End points: 1 x, 2 y, 3 neighbour direction code, 4 arcs still to start from it (1, then 0
    ''' once a walk starts or ends there).
    ''' </summary>
    Private term(1000, 4) As Integer
    ''' <summary>
    ''' Bends: 1 x, 2 y, 3 pattern code, looked up by coordinates in Button5 to fill field 3 of arc
    ''' points.
    ''' </summary>
    Private carb(5000, 3) As Integer
    ''' <summary>
    ''' Junctions: 1 x, 2 y, 3 pattern code, 4 branches not yet traced.
    ''' </summary>
    Private cross(2000, 4) As Integer
    ''' <summary>
    ''' _arc(arc, point, field): 1 x, 2 y, 3 bend code. Field 4 is used only at point 1: 1 for a
    ''' closed curve, 2 for an arc with a free end. At 1001 by 1001 by 5 Integers this
    ''' array and _arc2 take about 20 MB each, and area about 12 MB.
    ''' </summary>
    Private _arc(1000, 1000, 4) As Integer
    ''' <summary>
    ''' Reduced copy of _arc from Button2, same layout, with short zigzag points left out; field 4
    ''' is not filled.
    ''' </summary>
    Private _arc2(1000, 1000, 4) As Integer
    Private arc_cross(1000) As Integer
    ''' <summary>
    ''' Region members: area(r, n, 0) is the arc number and area(r, n, 1) is 1 when walked first to
    ''' last, -1 when walked last to first.
    ''' </summary>
    Private area(1000, 1000, 2) As Integer
    ''' <summary>
    ''' Next region number while Button11 runs; regions are 1 to are - 1 afterwards.
    ''' </summary>
    Private are As Integer
    ''' <summary>
    ''' are_n(r) is one past region r's last member; members are 1 to are_n(r) - 1.
    ''' </summary>
    Private are_n(1000) As Integer
    ''' <summary>
    ''' Current step of a Button5 walk: v(1) is the x step and v(2) the y step, each -1, 0 or 1.
    ''' </summary>
    Private v(4) As Integer
    ''' <summary>
    ''' Next arc number; traced arcs are 1 to arc - 1.
    ''' </summary>
    Private arc As Integer = 1
    Private arc_cr As Integer = 1
    ''' <summary>
    ''' Uses left per arc in Button11: 2 for an ordinary arc, 0 for a closed or free-end arc,
    ''' lowered each time the arc starts or joins a region.
    ''' </summary>
    Private arc_hp(1000) As Integer
    ''' <summary>
    ''' arc_att(a, n) lists the arcs already joined to arc a at some end, att(a) being the next free
    ''' column.
    ''' </summary>
    Private arc_att(10000, 10) As Integer
    ''' <summary>
    ''' Next free column of arc_att for each arc.
    ''' </summary>
    Private att(10000) As Integer
    ''' <summary>
    ''' Candidate arcs at one end during a Button11 walk: 1 the arc, 2 its direction code, 3 entry
    ''' end (1 first point, -1 last point).
    ''' </summary>
    Private check(4, 4) As Integer
    ''' <summary>
    ''' Next free row of check; 1 means no candidate was found.
    ''' </summary>
    Private che As Integer
    ''' <summary>
    ''' Arc whose end is being searched in the Button11 walk.
    ''' </summary>
    Private arc_at As Integer
    ''' <summary>
    ''' Direction code of arc_at at the end being searched, 0 to 7.
    ''' </summary>
    Private arc_vec As Integer = 0
    ''' <summary>
    ''' clock(i) is 0 until arc i has started a region and 1 afterwards; it selects the sweep
    ''' direction for candidates.
    ''' </summary>
    Private clock(1000) As Integer
    ''' <summary>
    ''' point(a) is one past arc a's last stored point; points are 1 to point(a) - 1.
    ''' </summary>
    Private point(1000) As Integer
    ''' <summary>
    ''' The same as point, for the reduced arcs in _arc2.
    ''' </summary>
    Private point2(1000) As Integer
End Class
