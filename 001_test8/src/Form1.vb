' Lets the user draw polylines and circles on a picture box, edit them point by point, group them
' into labelled regions with three texts each, and save or load everything as a text file with one
' value per line. All shapes live in the fixed arrays Line and LineData, and all regions in Area
' and AreaData. Every handler reads and writes these shared fields directly. The integer DrawFlag
' is the state machine: a tool button moves it from 0 into the tool's first state,
' PictureBox1_MouseUp advances it on each click, and pressing the same button returns it to 0.
' Clicks on existing geometry go through DistanceCalculation to find the nearest stored point, and
' nearly every change ends in ReDraw or FreeSelect, which rebuild the whole bitmap at zoom factor
' S.
Imports System.Drawing.Drawing2D
Imports System.IO

Public Class Form1

    ''共通変数''
    Const PBW As Integer = 768
    Const PBH As Integer = 576

    ''' <summary>
    ''' Shapes occupy rows 1 to L of Line and LineData. Row 0 is never filled, so loops that run
    ''' down to 0 meet zero data whose style matches no case and draws nothing.
    ''' </summary>
    Dim L As Integer 'これまで描いていたものの数
    ''' <summary>
    ''' Line(shape, n) holds point n, counted from 1, of a polyline up to LineData(shape, 0); for a
    ''' circle only Line(shape, 1), its centre, is used.
    ''' </summary>
    Dim Line(300, 2000) As Point '全てのポインタ情報＋xy座標
    ''' <summary>
    ''' Columns per shape: 0 is the point count for a polyline or the radius for a circle, 1 is the
    ''' kind (1 polyline, 0 circle), 2 the style, 3 the pen width, 4 the selection flag that ReDraw
    ''' paints red. Style 1 is a solid pen, 2 a dotted pen and 3 a one-pixel pale line; for circles
    ''' 1 is an outline and 2 a filled disc.
    ''' </summary>
    Dim LineData(300, 5) As Integer
    ''' <summary>
    ''' Regions occupy rows 1 to A of Area and AreaData; CBContents lists them in ComboBox6 as 1 to
    ''' A.
    ''' </summary>
    Dim A As Integer  'これまで描いていた領域の数
    ''' <summary>
    ''' Area(region, member, 0) is a shape row, Area(region, member, 1) the direction in which
    ''' 音声入力_Click walked that shape: 1 or -1 in a chained region, 0 for a single line or circle
    ''' region.
    ''' </summary>
    Dim Area(150, 30, 1) As Integer
    ''' <summary>
    ''' Columns: 0 region kind (0 circle, 1 single line, 2 chain of shapes), 1 radius or width, or
    ''' for kind 2 the member count, 2 to 4 the texts from 音声１ to 音声３, 5 whether ReDraw prints text
    ''' 2, 6 and 7 where it prints it. Object lets numbers, strings and the check box Boolean sit
    ''' side by side.
    ''' </summary>
    Dim AreaData(150, 7) As Object
    ''' <summary>
    ''' States: 0 idle; 1 to 3 polyline; 4 circle; 5 to 7 select and restyle; 8 to 10 insert point;
    ''' 11 and 12 move point; 13 and 14 move line; 15 delete point; 16 and 17 put one point onto
    ''' another; 18 split; 19 and 20 join; 21 and 22 chained region; 23 and 24 line region; 25 and
    ''' 26 circle region. Each button that starts a tool does so only from 0.
    ''' </summary>
    Dim DrawFlag As Integer  'どの処理中かを表す'描画中......1 
    ''' <summary>
    ''' Set to 1 once MouseMove has drawn a rubber-band line, so the next move knows there is an
    ''' inverted line on screen to erase; MouseLeave sets it back to 0.
    ''' </summary>
    Dim Rubber As Integer   'ゴム線処理中か
    ''' <summary>
    ''' 2 or 4 after 倍率２ or 倍率４ is pressed; the next click in the picture box zooms to that factor
    ''' around the click instead of editing, then it returns to 0.
    ''' </summary>
    Dim ZoomFlag As Integer
    ''' <summary>
    ''' Current tab, 0 to 2; TabControl1_SelectedIndexChanged forces the tab back to match it.
    ''' </summary>
    Dim Mode As Integer
    ''' <summary>
    ''' Mouse position, in scaled picture box pixels, of the rubber-band line last drawn; X = -1
    ''' means none is on screen yet.
    ''' </summary>
    Dim ptEnd As Point ''線描画の仮終点座標
    ''' <summary>
    ''' Squared distance, in unscaled units, from the last click to the nearest stored point, set by
    ''' DistanceCalculation. The tools compare it with 80, so a click counts as a hit within about
    ''' 8.9 units of a point, which is about 17.9 screen pixels at S = 2.
    ''' </summary>
    Dim DisMin   ''三平方の定理
    ''' <summary>
    ''' Shape row of the nearest point found by DistanceCalculation.
    ''' </summary>
    Dim DML As Integer

    ''' <summary>
    ''' Index of that nearest point within shape DML; 1 for a circle, whose only point is its
    ''' centre.
    ''' </summary>
    Dim DMPt As Integer

    ''' <summary>
    ''' Shape remembered from the first click of a two-click tool (insert point, merge points,
    ''' join), compared with the DML of the second click.
    ''' </summary>
    Dim DML1


    ''' <summary>
    ''' Point index remembered with DML1, used to test whether the second click is a neighbour or
    ''' far enough away.
    ''' </summary>
    Dim DMPt1 As Integer
    ''' <summary>
    ''' Number of selected shapes; in the region tools it is also the used length of preArea.
    ''' FreeSelect sets it to 0.
    ''' </summary>
    Dim SofN As Integer
    ''' <summary>
    ''' How many entries of ColorPt ReDraw marks with the BlueBall icon, from 0 to 2.
    ''' </summary>
    Dim CPtofN As Integer
    Dim ColorPt(2) As Point
    ''' <summary>
    ''' Scratch buffer for the join cases that rebuild a polyline in a new order before copying it
    ''' back into Line.
    ''' </summary>
    Dim Pointstore(300) As Point
    ''' <summary>
    ''' Current zoom factor, 1, 2 or 4. Mouse positions are divided by it before they are stored or
    ''' compared, and ReDraw scales its drawing by it.
    ''' </summary>
    Dim S As Integer
    ''' <summary>
    ''' Zoom factor in force before the current zoom click, used to map that click from old to new
    ''' pixels.
    ''' </summary>
    Dim S2 As Integer
    Dim zoomPoint As Point

    ''' <summary>
    ''' Shape rows chosen for a region, in click order, at indices 1 to SofN; 音声入力_Click walks them
    ''' in this order.
    ''' </summary>
    Dim preArea(30) As Object

    ''' <summary>
    ''' Scratch sum and then mean of points, in unscaled units, used as a region's label position.
    ''' </summary>
    Dim Position As Point
    ''' <summary>
    ''' Last point added to Position, so a point repeated at a joint between two shapes is counted
    ''' once.
    ''' </summary>
    Dim Pos As Point
    ''' <summary>
    ''' Region row that 領域変更 and 領域削除 act on: set from ComboBox6, or to the region just made by the
    ''' chained-region branch.
    ''' </summary>
    Dim SA As Integer

    ''' <summary>
    ''' 0 clears the canvas to transparent so a background picture can show through, and 表示 sets 0
    ''' when it shows one; 1, set by 下絵 and when the picture is hidden, clears to white.
    ''' </summary>
    Dim PF As Integer
    ''' <summary>
    ''' Path of the bitmap chosen with 下絵; 表示 loads it as the picture box background.
    ''' </summary>
    Dim BaseIMG

    'カウント変数は下にまとめた

    ''初期化処理''
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Start empty, idle, on the creation tab and at 1x zoom. Several combos get a caption as
        ' item 0, and the handlers treat index 0 as a default: line style 1, widths 3, circle
        ' outline, radius 10.
        L = 0
        A = 0
        DrawFlag = 0
        Rubber = 0
        Mode = 0
        TabControl1.SelectTab(作成Tab)
        作成削除.BackColor = Color.DarkGray
        S = 1    '倍率は１倍にする

        線の種類.DropDownStyle = ComboBoxStyle.DropDownList
        線の太さ.DropDownStyle = ComboBoxStyle.DropDownList
        円の種類.DropDownStyle = ComboBoxStyle.DropDownList
        半径.DropDownStyle = ComboBoxStyle.DropDownList
        円の太さ.DropDownStyle = ComboBoxStyle.DropDownList
        ' DropDownList stops typed text, so SelectedIndex picks one of the listed items that the
        ' Select Case tables below map to values.
        ComboBox6.DropDownStyle = ComboBoxStyle.DropDownList
        幅選択.DropDownStyle = ComboBoxStyle.DropDownList

        ''コンボボックスへの登録''
        With 線の種類
            ' Item order matters: the index is stored as the style code (1 solid, 2 dotted, 3 pale
            ' one-pixel), and the selection tool sets SelectedIndex straight from LineData(.., 2).
            .Items.Add("線の種類")
            .Items.Add("実線")
            .Items.Add("点線")
            .Items.Add("見えない線")
        End With
        With 線の太さ
            ' Indexes 1 to 5 become pen widths 1, 2, 3, 5 and 10; the caption at index 0 gives 3.
            .Items.Add("線の太さ")
            .Items.Add("　１　")
            .Items.Add("　２　")
            .Items.Add("　３　")
            .Items.Add("　５　")
            .Items.Add(" １０ ")
        End With
        With 円の種類
            .Items.Add("円の種類")
            ' Index 1 gives an outline circle and 2 a filled one, the same codes LineData stores.
            .Items.Add("　○　")
            .Items.Add("　●　")
        End With
        With 円の太さ
            .Items.Add("円周の太さ")
            .Items.Add("　１　")
            .Items.Add("　２　")
            .Items.Add("　３　")
            .Items.Add("　５　")
            .Items.Add(" １０ ")
        End With
        With 半径
            ' Indexes 1 to 5 become radii 5 to 25; the caption gives 10.
            .Items.Add("円の半径")
            .Items.Add("　５　")
            .Items.Add(" １０ ")
            .Items.Add(" １５ ")
            .Items.Add(" ２０ ")
            .Items.Add(" ２５ ")
        End With
        With 幅選択
            ' 幅選択 has no caption, so index 0 is its first real value; the region tools swap its
            ' list between widths and radii.
            .Items.Add("　１　")
            .Items.Add("　２　")
            .Items.Add("　３　")
            .Items.Add("　５　")
            .Items.Add(" １０ ")
        End With
        ''コンボボックスへの初期値の登録
        線の種類.SelectedItem = "線の種類"
        線の太さ.SelectedItem = "線の太さ"
        円の種類.SelectedItem = "円の種類"
        円の太さ.SelectedItem = "円周の太さ"
        半径.SelectedItem = "円の半径"
        ' Region numbers are filled in later by CBContents, once regions exist.
        ComboBox6.Items.Clear()

        横.Maximum = PictureBox1.Size.Width
        縦.Maximum = PictureBox1.Size.Height

    End Sub

    '描画中のクリック処理＊＊＊重要＊＊＊
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp
        ' A pending zoom takes this click. S2 keeps the old factor and e.X * S / S2 turns the
        ' click into pixels of the new bitmap, less 200 so the point sits 200 pixels in from the
        ' view's top left. Example: at S = 1 a click at (300, 250) after 倍率２ gives (400, 300).
        If ZoomFlag = 2 Then
            S2 = S
            S = 2
            zoomPoint.X = e.X * S / S2 - 200
            zoomPoint.Y = e.Y * S / S2 - 200
            ' ReDraw must come before the scroll. It makes the PBW*S by PBH*S bitmap, and the
            ' AutoSize picture box grows to it. Without that the panel has no room to scroll to
            ' zoomPoint.
            ReDraw()
            Panel1.AutoScrollPosition = zoomPoint
            ZoomFlag = 0
            ' The background picture is only shown at 1x, so it is removed on zooming in; 表示 shows
            ' it again only when S is 1.
            PictureBox1.BackgroundImage = Nothing
            倍率２.BackColor = Color.Transparent
        ElseIf ZoomFlag = 4 Then
            S2 = S
            S = 4
            zoomPoint.X = e.X * S / S2 - 200
            zoomPoint.Y = e.Y * S / S2 - 200
            ReDraw()
            Panel1.AutoScrollPosition = zoomPoint
            ZoomFlag = 0
            PictureBox1.BackgroundImage = Nothing
            倍率４.BackColor = Color.Transparent
        Else
            ''折れ線＊＊＊重要＊＊＊
            If e.Button = System.Windows.Forms.MouseButtons.Left Then   ''左クリック
                ' Polyline tool: states 1, 2 and 3 take the first point, the second point and
                ' further points. Coordinates are divided by S and stored as Integer, which
                ' rounds: at S = 2 a click at x = 301 stores 150, since 150.5 rounds to even.
                Select Case DrawFlag
                    ''一点目の描画
                    Case 1
                        ' A new shape takes the next free row. Its style and width are fixed from
                        ' the combos now, and the combos stay disabled until the line ends so they
                        ' cannot disagree with it.
                        L = L + 1
                        LineData(L, 0) = 1 '//１つ目のアークは１という約束
                        LineData(L, 1) = 1 '//折れ線は１
                        Select Case 線の種類.SelectedIndex
                            Case 0
                                LineData(L, 2) = 1
                            Case 1
                                LineData(L, 2) = 1
                            Case 2
                                LineData(L, 2) = 2
                            Case 3
                                LineData(L, 2) = 3
                        End Select
                        Select Case 線の太さ.SelectedIndex
                            Case 0
                                LineData(L, 3) = 3
                            Case 1
                                LineData(L, 3) = 1
                            Case 2
                                LineData(L, 3) = 2
                            Case 3
                                LineData(L, 3) = 3
                            Case 4
                                LineData(L, 3) = 5
                            Case 5
                                LineData(L, 3) = 10
                        End Select
                        LineData(L, 4) = 0
                        Line(L, 1).X = e.X / S
                        Line(L, 1).Y = e.Y / S
                        ' -1 tells MouseMove there is no earlier rubber-band line to erase.
                        ptEnd.X = -1
                        ptEnd.Y = -1
                        DrawFlag = 2
                        線の種類.Enabled = False
                        線の太さ.Enabled = False
                    Case 2  ''二点目の描画
                        Line(L, 2).X = e.X / S
                        Line(L, 2).Y = e.Y / S
                        ' From here LineData(L, 0) is the live point count, which MouseMove also
                        ' uses to anchor the rubber band on the last point.
                        LineData(L, 0) = 2
                        ReDraw()
                        DrawFlag = 3
                    Case 3
                        ' Each further left click appends a point; the count is raised first so
                        ' that i is the new slot.
                        LineData(L, 0) += 1
                        i = LineData(L, 0)
                        Line(L, i).X = e.X / S
                        Line(L, i).Y = e.Y / S
                        ReDraw()
                End Select
            ElseIf e.Button = System.Windows.Forms.MouseButtons.Right Then    ''右クリック
                ' Right click finishes only from state 3 and adds one more point first, so a
                ' finished polyline has at least three points (left, left, right). 点削除 refuses to
                ' go below this, and 分割 keeps both halves at three or more.
                If DrawFlag = 3 Then
                    LineData(L, 0) += 1
                    i = LineData(L, 0)
                    Line(L, i).X = e.X / S
                    Line(L, i).Y = e.Y / S
                    ReDraw()
                    線の種類.Enabled = True
                    線の太さ.Enabled = True
                    ' Back to state 1, so the next left click starts a new polyline without
                    ' pressing 線 again.
                    DrawFlag = 1
                    i = 0
                    ptEnd.X = -1
                    ptEnd.Y = -1
                End If
            End If

            ''円環＊＊＊重要＊＊＊
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Circle tool: each left click in state 4 adds one circle centred on the click,
                ' sized and styled from the circle combos. For a circle LineData(.., 0) holds the
                ' radius, not a point count.
                If DrawFlag = 4 Then
                    L = L + 1
                    Select Case 半径.SelectedIndex
                        Case 0
                            LineData(L, 0) = 10
                        Case 1
                            LineData(L, 0) = 5
                        Case 2
                            LineData(L, 0) = 10
                        Case 3
                            LineData(L, 0) = 15
                        Case 4
                            LineData(L, 0) = 20
                        Case 5
                            LineData(L, 0) = 25
                    End Select
                    LineData(L, 1) = 0 ''円環は０
                    Select Case 円の種類.SelectedIndex
                        Case 0
                            ' The caption at index 0 and index 1 both give an outline; 2 gives a
                            ' filled disc.
                            LineData(L, 2) = 1
                        Case 1
                            LineData(L, 2) = 1
                        Case 2
                            LineData(L, 2) = 2
                    End Select
                    Select Case 円の太さ.SelectedIndex
                        Case 0
                            LineData(L, 3) = 3
                        Case 1
                            LineData(L, 3) = 1
                        Case 2
                            LineData(L, 3) = 2
                        Case 3
                            LineData(L, 3) = 3
                        Case 4
                            LineData(L, 3) = 5
                        Case 5
                            LineData(L, 3) = 10
                    End Select
                    LineData(L, 4) = 0
                    Line(L, 1).X = e.X / S
                    Line(L, 1).Y = e.Y / S
                    ReDraw()
                End If
            End If

            ''選択中のクリック選択中か
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Selection tool. The first hit selects one shape and fixes the kind for the rest
                ' of this selection: a polyline leads to state 6 with the circle combos disabled,
                ' a circle to state 7 with the line combos disabled. The combos are loaded with
                ' that shape's values so 作成の変更 starts from them.
                If DrawFlag = 5 Then
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    ' A miss jumps to L3, past the rest of the selection code; the sections after
                    ' it test other states, so the click changes nothing.
                    If DisMin > 80 Then ''選択中に選択されったときの処理だよ
                        GoTo L3
                    ElseIf DisMin <= 80 Then
                        LineData(DML, 4) = 1
                        If LineData(DML, 1) = 1 Then   ''折れ線なら
                            ''線操作モード
                            DrawFlag = 6
                            円の種類.Enabled = False
                            円の太さ.Enabled = False
                            半径.Enabled = False
                            線の種類.SelectedIndex = LineData(DML, 2)
                            ' Widths 1, 2, 3, 5 and 10 map back to combo indexes 1 to 5, the
                            ' inverse of the table used when creating.
                            Select Case LineData(DML, 3)
                                Case 1
                                    線の太さ.SelectedIndex = 1
                                Case 2
                                    線の太さ.SelectedIndex = 2
                                Case 3
                                    線の太さ.SelectedIndex = 3
                                Case 5
                                    線の太さ.SelectedIndex = 4
                                Case 10
                                    線の太さ.SelectedIndex = 5
                            End Select
                        Else ''円環なら
                            ''円環操作モード
                            DrawFlag = 7
                            線の種類.Enabled = False
                            線の太さ.Enabled = False
                            ' Radii 5 to 25 map back to 半径 indexes 1 to 5.
                            Select Case LineData(DML, 0)
                                Case 5
                                    半径.SelectedIndex = 1
                                Case 10
                                    半径.SelectedIndex = 2
                                Case 15
                                    半径.SelectedIndex = 3
                                Case 20
                                    半径.SelectedIndex = 4
                                Case 25
                                    半径.SelectedIndex = 5
                            End Select
                            円の種類.SelectedIndex = LineData(DML, 2)
                            Select Case LineData(DML, 3)
                                Case 1
                                    円の太さ.SelectedIndex = 1
                                Case 2
                                    円の太さ.SelectedIndex = 2
                                Case 3
                                    円の太さ.SelectedIndex = 3
                                Case 5
                                    円の太さ.SelectedIndex = 4
                                Case 10
                                    円の太さ.SelectedIndex = 5
                            End Select
                        End If
                        ReDraw()
                        ' SofN counts selected shapes from here; states 6 and 7 raise and lower
                        ' it.
                        SofN = 1
                    End If
                ElseIf DrawFlag = 6 Then
                    ''折れ線選択中の追加・弾くモード
                    DistanceCalculation(e.X, e.Y)
                    If DisMin > 80 Then
                        GoTo L3
                    ElseIf DisMin <= 80 And LineData(DML, 1) = 1 Then
                        If LineData(DML, 4) = 0 Then
                            LineData(DML, 4) = 1
                            SofN += 1
                        Else
                            LineData(DML, 4) = 0
                            SofN -= 1
                            If SofN <= 0 Then
                                DrawFlag = 5
                                円の種類.Enabled = True
                                円の太さ.Enabled = True
                                半径.Enabled = True
                            End If
                        End If
                        ReDraw()
                    End If
                ElseIf DrawFlag = 7 Then
                    ''円環選択中の追加・弾くモード
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    If DisMin > 80 Then
                        GoTo L3
                    ElseIf DisMin <= 80 And LineData(DML, 1) = 0 Then
                        If LineData(DML, 4) = 0 Then
                            LineData(DML, 4) = 1
                            SofN += 1
                        Else
                            LineData(DML, 4) = 0
                            SofN -= 1
                            If SofN <= 0 Then
                                DrawFlag = 5
                                線の種類.Enabled = True
                                線の太さ.Enabled = True
                            End If
                        End If
                        ReDraw()
                    End If
                End If
            End If
L3:
            ''点追加
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Insert point: state 8 picks a point on a polyline, state 9 must pick its
                ' neighbour (same shape, index one above or below), and the click in state 10
                ' gives the new point, placed between them. State 10 does not search again, so it
                ' uses the DML and DMPt left by the state 9 click.
                If DrawFlag = 8 Then
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    If DisMin > 80 Then
                        GoTo L4
                    ElseIf DisMin <= 80 And LineData(DML, 1) = 1 Then
                        ' ReDraw marks ColorPt(0), and later ColorPt(1), while CPtofN is 1 or 2.
                        CPtofN += 1
                        ColorPt(0) = Line(DML, DMPt)
                        DML1 = DML
                        DMPt1 = DMPt
                        DrawFlag = 9
                        ReDraw()
                    End If
                ElseIf DrawFlag = 9 Then
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    If DisMin <= 80 And DML = DML1 And (DMPt = DMPt1 + 1 Or DMPt = DMPt1 - 1) Then
                        CPtofN += 1
                        ColorPt(1) = Line(DML, DMPt)
                        DrawFlag = 10
                        ReDraw()
                    End If
                ElseIf DrawFlag = 10 Then
                    ' Raise the count, take the higher of the two indexes as the slot, and shift
                    ' that point and all after it up one. Example: four points with neighbours 2
                    ' and 3: the count becomes 5, points 4 and 3 move to 5 and 4, and the click
                    ' becomes point 3.
                    LineData(DML, 0) += 1
                    If DMPt < DMPt1 Then
                        DMPt = DMPt1
                    End If
                    For i = LineData(DML, 0) To DMPt Step -1
                        Line(DML, i + 1) = Line(DML, i)
                    Next
                    Line(DML, DMPt).X = e.X / S
                    Line(DML, DMPt).Y = e.Y / S
                    CPtofN = 0
                    ' Back to state 8, ready for another insertion.
                    DrawFlag = 8
                    ReDraw()
                End If
            End If
L4:
            '点移動＊＊＊重要＊＊＊
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Move point: state 11 picks the nearest point (a polyline vertex is marked, a
                ' circle is flagged as selected), and state 12 puts that point at the click. For a
                ' circle DMPt is 1, so its centre moves. This test is strictly below 80.
                If DrawFlag = 11 Then          '移動中..............
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理

                    If DisMin < 80 Then
                        If LineData(DML, 1) = 1 Then
                            CPtofN = CPtofN + 1
                            ColorPt(0) = Line(DML, DMPt)
                        ElseIf LineData(DML, 1) = 0 Then
                            LineData(DML, 4) = 1
                        End If
                        ReDraw()
                        DrawFlag = 12
                    End If
                ElseIf DrawFlag = 12 Then
                    ' DML and DMPt still hold the state 11 pick, as nothing searches in between.
                    Line(DML, DMPt).X = e.X / S
                    Line(DML, DMPt).Y = e.Y / S
                    FreeSelect()
                    DrawFlag = 11
                End If
            End If

            '線移動＊＊＊重要＊＊＊
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Move line: state 13 picks a vertex of a polyline, and state 14 shifts every
                ' point by one offset so that vertex lands on the click. Example: vertex (10, 10)
                ' and a click at (30, 15) at S = 1 give v = (20, 5), added to all points.
                If DrawFlag = 13 Then    '移動中..............''
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    If DisMin < 80 And LineData(DML, 1) = 1 Then
                        LineData(DML, 4) = 1
                        ReDraw()
                        DrawFlag = 14
                    End If
                ElseIf DrawFlag = 14 Then
                    Dim v As Drawing.Point
                    v.X = e.X / S - (Line(DML, DMPt).X)
                    v.Y = e.Y / S - (Line(DML, DMPt).Y)
                    For i = 1 To LineData(DML, 0)
                        Line(DML, i) = v + Line(DML, i)
                    Next
                    FreeSelect()
                    DrawFlag = 13
                End If
            End If

            '点削除
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Delete point, polylines only: after confirmation each point above DMPt moves
                ' down one and the count drops. Example: five points, delete 2: points 3, 4 and 5
                ' move to 2, 3 and 4, and the count becomes 4.
                If DrawFlag = 15 Then   '削除したい点を選択中
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    If DisMin <= 80 And LineData(DML, 1) = 1 Then

                        If LineData(DML, 0) <= 3 Then    '線の本数が小さいとき
                            ' Refused so the line keeps at least three points, the least the
                            ' polyline tool builds.
                            MsgBox("削除できない点です。")
                            GoTo L5
                        End If
                        CPtofN += 1
                        ColorPt(0) = Line(DML, DMPt)
                        ReDraw()
                        Dim Ans As Object
                        Ans = MsgBox("点を削除しますか？", MsgBoxStyle.YesNo)
                        If Ans = vbYes Then
                            i = DMPt
                            Do
                                Line(DML, i) = Line(DML, i + 1)
                                i = i + 1
                            Loop While i < LineData(DML, 0)
                            LineData(DML, 0) -= 1

                            FreeSelect()
                        Else
                            FreeSelect()
                        End If
                    End If
                End If
            End If

L5:
            '同一化＊＊＊重要＊＊＊これかなり重要
            'くっついている二つの点の片方を選択する
            'もう片方を選択してその点同士を同じ座標にする
            'その点が交わらないようにしないと
            '他の点の向きは考えなくていい
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Merge points: state 16 picks any point, a circle centre included, and state 17
                ' moves it onto a second point on another shape or at least three indexes away on
                ' the same one; example: first index 5 allows below 3 or above 7. Exactly equal
                ' ends are what 結合 and the chained region test for. ReDraw marks every polyline
                ' end in these states.
                If DrawFlag = 16 Then
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    If DisMin < 80 Then
                        DML1 = DML
                        DMPt1 = DMPt
                        CPtofN += 1
                        ColorPt(0) = Line(DML, DMPt)
                        DrawFlag = 17
                        ReDraw()
                    End If
                ElseIf DrawFlag = 17 Then
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    If DisMin < 80 And ((DML <> DML1) Or ((DMPt > DMPt1 + 2) Or DMPt < DMPt1 - 2)) Then
                        ''隣り合っていない点を選択
                        DrawFlag = 13
                        ' The first point takes the second's coordinates; the second point does
                        ' not move.
                        Line(DML1, DMPt1) = Line(DML, DMPt)  ''点同士を同じ座標に
                        DrawFlag = 16
                        FreeSelect()
                    End If
                End If
            End If

            '線分割＊＊＊重要＊＊＊
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Split: the chosen point needs at least two points on each side, so its index is
                ' 3 or more and at least 2 below the count.
                If DrawFlag = 18 Then    '側面選択中ON
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    If DisMin < 80 And LineData(DML, 1) = 1 And (LineData(DML, 0) - DMPt >= 2) And (DMPt - 1 >= 2) Then '自クリックのしそう箇所両端ある程度離す
                        LineData(DML, 4) = 1
                        ColorPt(0) = Line(DML, DMPt)
                        CPtofN = 1
                        ReDraw()
                        Dim Ans As Object
                        Ans = MsgBox("線を分割しますか？", MsgBoxStyle.YesNo)
                        If Ans = vbYes Then
                            ' The new shape L + 1 copies points DMPt to the end and the original
                            ' is cut to points 1 to DMPt, so the split point belongs to both.
                            ' Example: seven points split at 3: the original keeps 1 to 3, the new
                            ' shape gets 3 to 7 as five points, with the same style and width.
                            L = L + 1
                            i = 1
                            j = DMPt
                            Do
                                Line(L, i) = Line(DML, j)
                                i = i + 1
                                j = j + 1
                            Loop While j <= LineData(DML, 0)
                            LineData(DML, 0) = DMPt '減らしてほしい本数
                            LineData(L, 0) = i - 1 '残りの本数
                            LineData(L, 1) = 1 ''折れ線
                            LineData(L, 2) = LineData(DML, 2)
                            LineData(L, 3) = LineData(DML, 3)
                            LineData(L, 4) = 0
                            FreeSelect()
                            MsgBox("アークを分割しました")
                        ElseIf Ans = vbNo Then
                            FreeSelect()
                        End If
                    Else
                        ' Shown for any click that fails the test, including a miss or a click on
                        ' a circle.
                        MsgBox("分割できません")
                    End If
                End If
            End If

            '結合＊＊＊重要＊＊＊
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Join: state 19 picks the first polyline (DML1, drawn red) and state 20 the
                ' second. A miss or a circle leaves the state as it is.
                If DrawFlag = 19 Then
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    If DisMin > 80 Or LineData(DML, 1) <> 1 Then
                        GoTo L6
                    End If
                    DML1 = DML
                    LineData(DML1, 4) = 1
                    ReDraw()
                    DrawFlag = 20
                ElseIf DrawFlag = 20 Then
                    DistanceCalculation(e.X, e.Y)    ''三平方の定理
                    If DisMin > 80 Or LineData(DML, 1) <> 1 Then
                        GoTo L6
                    End If
                    ' The two polylines must differ and share an end with exactly equal
                    ' coordinates, or nothing is joined. After the swap DML1 is the lower index,
                    ' which survives. Either way it ends up with the first-clicked line's style and
                    ' width.
                    If DML1 <> DML Then
                        LineData(DML, 4) = 1
                        ReDraw()
                        Dim Ans As Object
                        Ans = MsgBox("点を結合しますか？", MsgBoxStyle.YesNo)
                        If Ans = vbYes And (Line(DML1, LineData(DML1, 0)) = Line(DML, 1) Or Line(DML1, LineData(DML1, 0)) = Line(DML, LineData(DML, 0)) Or Line(DML1, 1) = Line(DML, 1) Or Line(DML1, 1) = Line(DML, LineData(DML, 0))) Then
                            If DML < DML1 Then
                                i = DML
                                DML = DML1
                                DML1 = i
                                i = 0
                                LineData(DML1, 2) = LineData(DML, 2)
                                LineData(DML1, 3) = LineData(DML, 3)
                            End If
                            ' The kept line's end meets the other's start: the other's points from
                            ' 2 on are appended, skipping the shared point. Example: counts 3 and
                            ' 4 give 3 + 4 - 1 = 6 points.
                            If Line(DML1, LineData(DML1, 0)) = Line(DML, 1) Then   ''隣り合う点が点の終わり同士なら
                                i = LineData(DML1, 0) + 1
                                For j = 2 To LineData(DML, 0)
                                    Line(DML1, i) = Line(DML, j)
                                    i = i + 1
                                Next
                                LineData(DML1, 0) = LineData(DML1, 0) + LineData(DML, 0) - 1
                            ElseIf Line(DML1, LineData(DML1, 0)) = Line(DML, LineData(DML, 0)) Then  ''隣り合う点が一つ目と二つ目なら
                                j = LineData(DML, 0)
                                For i = LineData(DML1, 0) To LineData(DML1, 0) + LineData(DML, 0) - 1
                                    Line(DML1, i) = Line(DML, j)
                                    j = j - 1
                                Next
                                LineData(DML1, 0) = LineData(DML1, 0) + LineData(DML, 0) - 1
                            ElseIf Line(DML1, 1) = Line(DML, 1) Then   ''隣り合う点同士が一つ目なら
                                j = LineData(DML1, 0)
                                For i = 1 To LineData(DML1, 0)
                                    Pointstore(i) = Line(DML1, j)
                                    j = j - 1
                                Next
                                j = LineData(DML1, 0) + 1
                                For i = 2 To LineData(DML, 0)
                                    Pointstore(j) = Line(DML, i)
                                    j = j + 1
                                Next
                                LineData(DML1, 0) = LineData(DML1, 0) + LineData(DML, 0) - 1
                                For i = 1 To LineData(DML1, 0)
                                    Line(DML1, i) = Pointstore(i)
                                Next
                            ElseIf Line(DML1, 1) = Line(DML, LineData(DML, 0)) Then   ''隣り合う点同士が二つ目なら
                                For i = 1 To LineData(DML, 0)
                                    Pointstore(i) = Line(DML, i)
                                Next
                                For j = 2 To LineData(DML1, 0)
                                    Pointstore(i) = Line(DML1, j)
                                    i = i + 1
                                Next
                                LineData(DML1, 0) = LineData(DML1, 0) + LineData(DML, 0) - 1
                                For i = 1 To LineData(DML1, 0)
                                    Line(DML1, i) = Pointstore(i)
                                Next
                            End If
                            ' Row DML is removed by moving each later shape down one row,
                            ' including a copy of row L + 1 into row L, and L shrinks by one.
                            ' Column 4 is not copied; FreeSelect clears it for every row next.
                            For i = DML To L Step 1
                                If LineData(i + 1, 1) = 1 Then  ''全ての線を一つずつ前に
                                    For j = 1 To LineData(i + 1, 0)
                                        Line(i, j) = Line(i + 1, j)
                                    Next
                                ElseIf LineData(i + 1, 1) = 0 Then
                                    Line(i, 1) = Line(i + 1, 1)
                                End If
                                LineData(i, 0) = LineData(i + 1, 0)
                                LineData(i, 1) = LineData(i + 1, 1)
                                LineData(i, 2) = LineData(i + 1, 2)
                                LineData(i, 3) = LineData(i + 1, 3)
                            Next
                            L = L - 1
                            FreeSelect()
                            MsgBox("結合しました")
                        Else
                            ' No shared end, or the answer was No: back to state 19 to pick the
                            ' first line again.
                            MsgBox("選択し直してください")
                            DrawFlag = 19
                            FreeSelect()
                        End If
                    End If
                End If
            End If
L6:
            '領域作成
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Chained region picking: each hit toggles a shape of either kind in preArea.
                ' Adding appends at SofN + 1, keeping click order; removing finds the entry
                ' searching from the end and closes the gap. Example: 4, 7, 9 with 7 removed
                ' becomes 4, 9 and SofN 2.
                If DrawFlag = 21 Then
                    DistanceCalculation(e.X, e.Y) ''三平方の定理
                    If DisMin > 80 Then
                        GoTo L7
                    End If
                    If LineData(DML, 4) = 1 Then
                        LineData(DML, 4) = 0
                        For i = SofN To 0 Step -1 '末尾から探して
                            If preArea(i) = DML Then
                                Exit For
                            End If
                        Next
                        Do
                            preArea(i) = preArea(i + 1) '探したところから末尾まで移動
                            i = i + 1
                        Loop Until i > SofN
                        SofN -= 1
                        ReDraw()
                    Else
                        SofN += 1
                        preArea(SofN) = DML
                        LineData(DML, 4) = 1
                        ReDraw()

                    End If
                End If

            End If

L7:
            '線領域クリック
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Line region picking: a hit on a polyline replaces any earlier choice, so
                ' preArea(1) holds the single shape and SofN is 1.
                If DrawFlag = 23 Then
                    DistanceCalculation(e.X, e.Y) ''三平方の定理
                    If DisMin > 80 Then
                        GoTo L8
                    End If
                    If LineData(DML, 1) = 1 Then
                        FreeSelect()
                        preArea(1) = DML
                        SofN = 1
                        LineData(DML, 4) = 1
                        ReDraw()
                    End If
                End If

            End If

            '円領域クリック
            If e.Button = System.Windows.Forms.MouseButtons.Left Then
                ' Circle region picking, the same with a circle.
                If DrawFlag = 25 Then
                    DistanceCalculation(e.X, e.Y) ''三平方の定理
                    If DisMin > 80 Then
                        GoTo L8
                    End If
                    If LineData(DML, 1) = 0 Then
                        FreeSelect()
                        preArea(1) = DML
                        SofN = 1
                        LineData(DML, 4) = 1
                        ReDraw()
                    End If
                End If

            End If

L8:

        End If
    End Sub


    ''描き直し''
    ''
    Public Function ReDraw()
        ' Rebuilds the whole picture from the arrays on a fresh bitmap, so each call wipes
        ' anything drawn straight on screen, such as the rubber band. Rows are drawn from L down
        ' to 0, so lower rows paint over higher ones. Selected shapes are red (style 3 light
        ' salmon), others black (style 3 silver).
        Dim font As System.Drawing.Font
        Dim g1 As Graphics

        With PictureBox1
            ' The bitmap is PBW by PBH times S: 768 by 576 at S = 1, 1536 by 1152 at
            ' S = 2. Coordinates stay unscaled, and the ScaleTransform below does the zoom.
            If .Image IsNot Nothing Then .Image.Dispose()
            .Image = New Bitmap(PBW * S, PBH * S)
            g1 = Graphics.FromImage(.Image)
        End With

        Dim u As Icon
        Dim v As Icon
        ' Both icons are loaded from the program's folder on each call and disposed at the end;
        ' BlueBall marks ColorPt points and Blue2Ball marks polyline ends in the merge tool.
        v = New Icon(Path.Combine(Path.GetDirectoryName(GetType(Form1).Assembly.Location), "BlueBall.ico"))
        u = New Icon(Path.Combine(Path.GetDirectoryName(GetType(Form1).Assembly.Location), "Blue2Ball.ico"))

        ''オリジナルサイズより大きいものでも対応''
        g1.ScaleTransform(S, S)

        ' Transparent lets PictureBox1.BackgroundImage show when 表示 has turned it on; otherwise
        ' the canvas is white.
        If PF = 0 Then
            g1.Clear(Color.Transparent)
        Else
            g1.Clear(Color.White)
        End If

        For i = L To 0 Step -1
            Dim p As New Pen(Color.Black)
            If (LineData(i, 1)) = 1 Then
                '線描画
                For j = 1 To LineData(i, 0) - 1


                    ' Column 4 is tested as a truth value here, so any nonzero flag counts as
                    ' selected.
                    If LineData(i, 4) Then
                        p = New Pen(Color.Red)
                        Select Case LineData(i, 2)
                            Case 1
                                p.Width = LineData(i, 3)
                                g1.DrawLine(p, Line(i, j), Line(i, j + 1))
                            Case 2
                                p.DashStyle = DashStyle.Dot
                                p.Width = LineData(i, 3)
                                g1.DrawLine(p, Line(i, j), Line(i, j + 1))
                            Case 3
                                p = New Pen(Color.LightSalmon)
                                p.Width = 1
                                g1.DrawLine(p, Line(i, j), Line(i, j + 1))
                        End Select
                    Else
                        Select Case LineData(i, 2)
                            Case 1
                                p.Width = LineData(i, 3)
                                g1.DrawLine(p, Line(i, j), Line(i, j + 1))
                            Case 2
                                p.DashStyle = DashStyle.Dot
                                p.Width = LineData(i, 3)
                                g1.DrawLine(p, Line(i, j), Line(i, j + 1))
                            Case 3
                                p = New Pen(Color.Silver)
                                p.Width = 1
                                g1.DrawLine(p, Line(i, j), Line(i, j + 1))
                        End Select
                    End If
                Next
                '円環描画
            ElseIf (LineData(i, 1)) = 0 Then '円の描画
                If LineData(i, 4) = 1 Then
                    p = New Pen(Color.Red)
                    p.Width = LineData(i, 3)
                    Select Case LineData(i, 2)
                        Case 1
                            ' DrawEllipse takes a bounding box, so its top left is the centre less
                            ' the radius and its size twice the radius. Example: centre (100, 80)
                            ' and radius 10 give the box (90, 70, 20, 20).
                            g1.DrawEllipse(p, Line(i, 1).X - LineData(i, 0), Line(i, 1).Y - LineData(i, 0), 2 * LineData(i, 0), 2 * LineData(i, 0))
                        Case 2
                            g1.FillEllipse(Brushes.Red, Line(i, 1).X - LineData(i, 0), Line(i, 1).Y - LineData(i, 0), 2 * LineData(i, 0), 2 * LineData(i, 0))
                    End Select
                Else
                    p.Width = LineData(i, 3)
                    Select Case LineData(i, 2)

                        Case 1
                            g1.DrawEllipse(p, Line(i, 1).X - LineData(i, 0), Line(i, 1).Y - LineData(i, 0), 2 * LineData(i, 0), 2 * LineData(i, 0))
                        Case 2
                            g1.FillEllipse(Brushes.Black, Line(i, 1).X - LineData(i, 0), Line(i, 1).Y - LineData(i, 0), 2 * LineData(i, 0), 2 * LineData(i, 0))
                    End Select
                End If
            End If
            p.Dispose()
        Next

        ' In the merge tool each polyline's first and last point are marked, showing where ends
        ' can be made to meet.
        If DrawFlag = 16 Or DrawFlag = 17 Then
            For i = L To 0 Step -1
                If LineData(i, 1) = 1 Then
                    g1.DrawIcon(u, Line(i, 1).X - 3, Line(i, 1).Y - 3)
                    g1.DrawIcon(u, Line(i, LineData(i, 0)).X - 3, Line(i, LineData(i, 0)).Y - 3)
                End If
            Next
        End If

        ' Marks ColorPt(0) up to ColorPt(CPtofN - 1).
        i = 0
        Do While CPtofN <> i
            g1.DrawIcon(v, ColorPt(i).X - 3, ColorPt(i).Y - 3)
            i = i + 1
        Loop

        font = New System.Drawing.Font("ＭＳ Ｐゴシック", 14)

        ' Each region whose column 5 is true gets its first text in blue at (column 6, column 7).
        ' The Do ... Loop Until needs A > 0, since with A = 0 the counter would never equal A.
        If A > 0 Then
            i = 0
            Do
                i = i + 1
                If (AreaData(i, 5)) = True Then
                    g1.DrawString(AreaData(i, 2), font, Brushes.Blue, AreaData(i, 6), AreaData(i, 7))
                End If
            Loop Until i = A
        End If
        font.Dispose()
        u.Dispose()
        v.Dispose()
        g1.Dispose()

        Return j
    End Function

    ''全体選択されてる線のクリア''
    Public Function FreeSelect()
        ' Clears every selection flag, the selection count and the marked points, then redraws;
        ' tools call it to finish an action and return to their first state.
        For i = L To 0 Step -1
            LineData(i, 4) = 0
        Next
        SofN = 0
        CPtofN = 0

        ReDraw()
        Return i
    End Function

    ''三平方の定理''
    Public Function DistanceCalculation(ByVal X, ByVal Y)
        ' Checks every stored point of shapes 1 to L against the click, comparing squared
        ' distances so no square root is needed, and leaves the winner in DML and DMPt. Example:
        ' point (10, 10) and a click at (13, 14) at S = 1 give 9 + 16 = 25, a hit. It resets the
        ' shared counters i and j.
        Dim DisPer
        i = 0
        j = 0
        X = X / S
        Y = Y / S
        ' With L = 0 nothing is searched and DisMin keeps this large value, so every caller sees a
        ' miss. DisMin is untyped, which lets it hold a value beyond the Integer range.
        DisMin = 9999999999
        If L <> 0 Then
            Do
                j = j + 1
                ' Do ... Loop Until runs the body at least once. For shape j it visits Line(j, 1)
                ' up to Line(j, LineData(j, 0)), or only Line(j, 1), the centre, for a circle.
                Do
                    i = i + 1
                    DisPer = (Line(j, i).X - X) ^ 2 + (Line(j, i).Y - Y) ^ 2
                    ' Strictly greater keeps the first point found on a tie, that is, the lowest
                    ' shape row and index.
                    If DisMin > DisPer Then
                        DisMin = DisPer
                        DML = j
                        DMPt = i
                    End If
                Loop Until LineData(j, 0) = i Or LineData(j, 1) = 0
                i = 0
            Loop Until j = L

        End If
        Return DisMin
    End Function

    ''属性全体保持''
    Public Function Entry(ByVal A1)

        '幅の登録
        If AreaData(A1, 0) = 1 Then
            ' Copies the form controls into region A1. Line regions turn 幅選択 indexes 0 to 4 into
            ' widths 1, 2, 3, 5 and 10, circle regions into radii 5 to 25. A chained region's
            ' column 1 is left alone, since it holds the member count that saving, loading,
            ' deletion and ComboBox6 loop over.
            Select Case 幅選択.SelectedIndex


                Case 0
                    AreaData(A1, 1) = 1
                Case 1
                    AreaData(A1, 1) = 2
                Case 2
                    AreaData(A1, 1) = 3
                Case 3
                    AreaData(A1, 1) = 5
                Case 4
                    AreaData(A1, 1) = 10
            End Select
        End If
        If AreaData(A1, 0) = 0 Then
            Select Case 幅選択.SelectedIndex


                Case 0
                    AreaData(A1, 1) = 5
                Case 1
                    AreaData(A1, 1) = 10
                Case 2
                    AreaData(A1, 1) = 15
                Case 3
                    AreaData(A1, 1) = 20
                Case 4
                    AreaData(A1, 1) = 25
            End Select
        End If

        '音声の登録
        If 音声１.Modified = True Then
            ' Each text is stored only when its box's Modified flag is set; otherwise the region
            ' keeps the text it had.
            AreaData(A1, 2) = 音声１.Text
        End If
        If 音声２.Modified = True Then
            AreaData(A1, 3) = 音声２.Text
        End If
        If 音声３.Modified = True Then
            AreaData(A1, 4) = 音声３.Text
        End If

        ' Column 5 switches the label on or off, and 横 and 縦 give its position.
        AreaData(A1, 5) = CheckBox1.Checked
        AreaData(A1, 6) = 横.Value
        AreaData(A1, 7) = 縦.Value
        Return 0
    End Function


    ''テキストの後始末''
    Public Function TBClear()
        音声１.Text = ""
        音声１.Modified = False
        音声２.Text = ""
        音声２.Modified = False
        音声３.Text = ""
        音声３.Modified = False
        幅選択.SelectedIndex = 0
        横.Value = 0
        縦.Value = 0
        ' Clearing the boxes and their Modified flags means the next Entry stores no text unless
        ' the user types again.
        CheckBox1.Checked = False

        Return 0
    End Function


    ''コンボボックスの中身''
    Public Function CBContents()
        ' Refills ComboBox6 with the numbers 1 to A, so list index n is region n + 1, the mapping
        ' ComboBox6_SelectedIndexChanged relies on.
        With ComboBox6
            .Items.Clear()
            If A > 0 Then
                i = 0
                Do
                    i = i + 1
                    .Items.Add(i)
                Loop Until i = A
            End If
        End With
        Return 0
    End Function


    ''ゴム線描画''
    Private Sub DrawRubberLine(ByVal pt1 As Point, ByVal pt2 As Point)
        ' The anchor is a stored, unscaled point, so it is multiplied by S; the end is a raw mouse
        ' position and is used as it is. DrawReversibleLine works in screen coordinates, and
        ' drawing the same line again restores the screen, which is how the old line is erased.
        pt1.X = pt1.X * S
        pt1.Y = pt1.Y * S
        pt1 = PictureBox1.PointToScreen(pt1)
        pt2 = PictureBox1.PointToScreen(pt2)
        ControlPaint.DrawReversibleLine(pt1, pt2, Color.Transparent)
    End Sub


    ''PictureBox範囲外移動''
    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave
        ' ReDraw replaces the image and drops any rubber band, and Rubber = 0 stops the next move
        ' from drawing over that old line a second time.
        Rubber = 0
        ReDraw()
    End Sub


    ''マウス移動時の処理''
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' Only states 2 and 3, while a polyline is being drawn, react to mouse movement.
        If DrawFlag <= 1 Or DrawFlag >= 4 Or DrawFlag = 0 Then
            Exit Sub
        End If

        If DrawFlag = 2 Or DrawFlag = 3 Then  '来たのは二度目ならば
            ' The previous rubber band is erased by drawing it again, then a new one is drawn from
            ' the polyline's last stored point to the mouse.
            If Rubber = 1 Then   ''初回でなければ''
                If ptEnd.X <> -1 Then '最初の一度だけパス''
                    DrawRubberLine(Line(L, LineData(L, 0)), ptEnd)    ''消してね''
                End If
            End If
            ptEnd.X = e.X '点を追加''
            ptEnd.Y = e.Y
            DrawRubberLine(Line(L, LineData(L, 0)), ptEnd)    ''書くよ
            Rubber = 1
        End If

    End Sub


    ''作成削除.タブ選択時''
    Private Sub 作成削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 作成削除.Click
        ' Mode buttons work only when no tool is active. Mode is set before SelectTab, since the
        ' tab change handler snaps the tab back to Mode.
        If DrawFlag = 0 And Mode <> 0 Then       ''編集中は押せないようにする
            Mode = 0
            TabControl1.SelectTab(図編集Tab)
            TabControl1.SelectTab(作成Tab)
            作成削除.BackColor = Color.DarkGray
            図編集.BackColor = Color.Transparent
            領域編集.BackColor = Color.Transparent
        End If
    End Sub

    ''図編集.タブ選択時''
    Private Sub 図編集_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 図編集.Click

        If DrawFlag = 0 And Mode <> 1 Then       ''編集中は押せないようにする
            Mode = 1
            TabControl1.SelectTab(作成Tab)
            TabControl1.SelectTab(図編集Tab)
            作成削除.BackColor = Color.Transparent
            図編集.BackColor = Color.DarkGray
            領域編集.BackColor = Color.Transparent
        End If
    End Sub

    Private Sub 領域編集_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 領域編集.Click
        If DrawFlag = 0 And Mode <> 2 Then       ''編集中は押せないようにする
            Mode = 2
            TabControl1.SelectTab(図編集Tab)
            TabControl1.SelectTab(領域編集Tab)
            作成削除.BackColor = Color.Transparent
            図編集.BackColor = Color.Transparent
            領域編集.BackColor = Color.DarkGray
        End If
        ' CBContents runs on every press, even when this mode is already current, so the list is
        ' refreshed from A.
        CBContents()
    End Sub

    Private Sub 下絵_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 下絵.Click
        ' Only records the path and sets PF to 1; 表示 loads and shows the picture.
        Dim openFileDialog1 As New OpenFileDialog()
        openFileDialog1.Filter = "ビットマップイメージ(*.bmp)|*.bmp"
        openFileDialog1.Title = "開くファイルを選択してください"
        openFileDialog1.RestoreDirectory = True
        If openFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        BaseIMG = openFileDialog1.FileName
        PF = 1
    End Sub


    ''セーブ''
    Private Sub 保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 保存.Click
        ' Writes one value per line in the system default encoding: L and A, five LineData columns
        ' per shape, each polyline's points as X and Y lines (one centre for a circle), eight
        ' AreaData columns per region, then members as shape and direction lines, one pair for
        ' kinds 0 and 1 and AreaData(i, 1) pairs for a chain. 開く_Click reads this same order, so
        ' both change together.
        If DrawFlag = 0 Then
            Dim mySR As DialogResult
            Dim saveFileDialog1 As New SaveFileDialog()

            saveFileDialog1.Filter = _
               "Textファイル(*.text;*.txt)|*.text;*.txt"

            mySR = saveFileDialog1.ShowDialog()
            If mySR = DialogResult.OK Then

                Dim fs As Stream
                fs = saveFileDialog1.OpenFile()

                Dim sw As New StreamWriter(fs, System.Text.Encoding.Default)

                sw.Write(L)
                sw.Write(vbCrLf)
                sw.Write(A)
                sw.Write(vbCrLf)


                ' Regions are written only inside this block, so with no shapes the file ends
                ' after the two counts.
                If L <> 0 Then

                    For i = 1 To L
                        sw.Write(LineData(i, 0))
                        sw.Write(vbCrLf)
                        sw.Write(LineData(i, 1))
                        sw.Write(vbCrLf)
                        sw.Write(LineData(i, 2))
                        sw.Write(vbCrLf)
                        sw.Write(LineData(i, 3))
                        sw.Write(vbCrLf)
                        sw.Write(LineData(i, 4))
                        sw.Write(vbCrLf)
                    Next

                    For i = 1 To L
                        If LineData(i, 1) = 1 Then
                            For j = 1 To LineData(i, 0)
                                sw.Write(Line(i, j).X)
                                sw.Write(vbCrLf)
                                sw.Write(Line(i, j).Y)
                                sw.Write(vbCrLf)
                            Next
                        Else
                            sw.Write(Line(i, 1).X)
                            sw.Write(vbCrLf)
                            sw.Write(Line(i, 1).Y)
                            sw.Write(vbCrLf)
                        End If
                    Next

                    If A <> 0 Then

                        For i = 1 To A
                            sw.Write(AreaData(i, 0))
                            sw.Write(vbCrLf)
                            sw.Write(AreaData(i, 1))
                            sw.Write(vbCrLf)
                            sw.Write(AreaData(i, 2))
                            sw.Write(vbCrLf)
                            sw.Write(AreaData(i, 3))
                            sw.Write(vbCrLf)
                            sw.Write(AreaData(i, 4))
                            sw.Write(vbCrLf)
                            sw.Write(AreaData(i, 5))
                            sw.Write(vbCrLf)
                            sw.Write(AreaData(i, 6))
                            sw.Write(vbCrLf)
                            sw.Write(AreaData(i, 7))
                            sw.Write(vbCrLf)
                        Next

                        For i = 1 To A
                            If AreaData(i, 0) = 0 Then
                                sw.Write(Area(i, 1, 0))
                                sw.Write(vbCrLf)
                                sw.Write(Area(i, 1, 1)) '描画開始点
                                sw.Write(vbCrLf)
                            ElseIf AreaData(i, 0) = 1 Then
                                sw.Write(Area(i, 1, 0)) '描画点を示す添字
                                sw.Write(vbCrLf)
                                sw.Write(Area(i, 1, 1))
                                sw.Write(vbCrLf)
                            ElseIf AreaData(i, 0) = 2 Then
                                For j = 1 To AreaData(i, 1)
                                    sw.Write(Area(i, j, 0))
                                    sw.Write(vbCrLf)
                                    sw.Write(Area(i, j, 1))
                                    sw.Write(vbCrLf)
                                Next
                            End If
                        Next
                    End If

                End If
                sw.Close()
            End If
        End If
    End Sub


    ''ロード''
    Private Sub 開く_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 開く.Click

        ' Reads the layout that 保存_Click writes into the same arrays, relying on VB's implicit
        ' conversion of each line's text to the element type; region fields, being Object, keep
        ' the text as read.
        If DrawFlag = 0 Then
            Dim myStream As Stream
            Dim openFileDialog1 As New OpenFileDialog()

            openFileDialog1.Filter = _
            "Textファイル(*.text;*.txt)|*.text;*.txt"
            openFileDialog1.Title = "開くファイルを選択してください"

            openFileDialog1.RestoreDirectory = True


            If openFileDialog1.ShowDialog() = DialogResult.OK Then
                myStream = openFileDialog1.OpenFile()

                If (myStream IsNot Nothing) Then
                    Dim sr As New StreamReader(myStream, System.Text.Encoding.Default)

                    L = sr.ReadLine
                    A = sr.ReadLine

                    ' Rows after L and regions after A keep whatever they held before; only the
                    ' counts decide what is live.
                    For i = 1 To L
                        LineData(i, 0) = sr.ReadLine
                        LineData(i, 1) = sr.ReadLine
                        LineData(i, 2) = sr.ReadLine
                        LineData(i, 3) = sr.ReadLine
                        LineData(i, 4) = sr.ReadLine
                    Next

                    For i = 1 To L
                        If LineData(i, 1) = 1 Then
                            For j = 1 To LineData(i, 0)
                                Line(i, j).X = sr.ReadLine
                                Line(i, j).Y = sr.ReadLine
                            Next
                        Else
                            Line(i, 1).X = sr.ReadLine
                            Line(i, 1).Y = sr.ReadLine
                        End If
                    Next


                    If A <> 0 Then

                        For i = 1 To A
                            AreaData(i, 0) = sr.ReadLine
                            AreaData(i, 1) = sr.ReadLine
                            AreaData(i, 2) = sr.ReadLine
                            AreaData(i, 3) = sr.ReadLine
                            AreaData(i, 4) = sr.ReadLine
                            AreaData(i, 5) = sr.ReadLine
                            AreaData(i, 6) = sr.ReadLine
                            AreaData(i, 7) = sr.ReadLine
                        Next

                        For i = 1 To A
                            If AreaData(i, 0) = 0 Then
                                Area(i, 1, 0) = sr.ReadLine

                                Area(i, 1, 1) = sr.ReadLine '描画開始点

                            ElseIf AreaData(i, 0) = 1 Then
                                Area(i, 1, 0) = sr.ReadLine '描画点を示す添字

                                Area(i, 1, 1) = sr.ReadLine

                            ElseIf AreaData(i, 0) = 2 Then
                                For j = 1 To AreaData(i, 1)
                                    Area(i, j, 0) = sr.ReadLine
                                    Area(i, j, 1) = sr.ReadLine
                                Next
                            End If
                        Next
                    End If
                    sr.Close()
                    ReDraw()
                End If
            End If
        End If
    End Sub


    ''表示スクリーン用.画像表示''
    Private Sub 表示_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 表示.Click
        ' Shows the chosen background at 1x zoom when 下絵 has set one (PF = 1); at other zooms such
        ' a press does nothing. If a picture is showing, the press hides it and sets PF to 1 so
        ' the canvas clears to white.
        If PF = 1 And BaseIMG <> "" Then '下絵表示ONの時
            If S = 1 Then
                PF = 0
                PictureBox1.BackgroundImage = System.Drawing.Image.FromFile(BaseIMG)
                表示.BackColor = Color.DarkGray
                ReDraw()
            End If
        Else
            PF = 1

            ReDraw()

            PictureBox1.BackgroundImage = Nothing
            表示.BackColor = Color.Transparent
        End If
    End Sub


    ''スクリーン倍率ズーム1,2,4倍''
    Private Sub 倍率１_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 倍率１.Click
        ' Back to 1x at once, without waiting for a click.
        S = 1
        ReDraw()
    End Sub

    Private Sub 倍率２_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 倍率２.Click
        ' Only arms the zoom; PictureBox1_MouseUp applies it on the next click, around that point.
        ZoomFlag = 2
        倍率２.BackColor = Color.DarkGray
    End Sub

    Private Sub 倍率４_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 倍率４.Click
        ZoomFlag = 4
        倍率４.BackColor = Color.DarkGray
    End Sub


    ''描画ボタン''
    ''線ボタンクリック
    Private Sub 線_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 線.Click
        ' Toggles the polyline tool between idle and state 1; states 2 and 3 end only by right
        ' click, so the button beeps there.
        If DrawFlag = 0 Then
            DrawFlag = 1
            線.BackColor = Color.DarkGray
        ElseIf DrawFlag = 1 Then
            DrawFlag = 0
            線.BackColor = Color.Transparent
        Else
            Beep()
        End If
    End Sub

    ''円環ボタンクリック
    Private Sub 円_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 円.Click

        ' Toggles the circle tool between idle and state 4.
        If DrawFlag = 0 Then
            DrawFlag = 4
            円.BackColor = Color.DarkGray
        ElseIf DrawFlag = 4 Then
            DrawFlag = 0
            円.BackColor = Color.Transparent
        Else
            Beep()
        End If
    End Sub


    ''選択ボタン''
    Private Sub 選択_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 選択.Click

        ' Needs at least one shape. Leaving from any selection state clears the selection and
        ' re-enables each style combo that states 6 and 7 disabled.
        If DrawFlag = 0 And L > 0 Then
            '選択をするモード
            DrawFlag = 5
            選択.BackColor = Color.DarkGray
        ElseIf DrawFlag = 5 Or DrawFlag = 6 Or DrawFlag = 7 Then
            DrawFlag = 0
            FreeSelect()
            選択.BackColor = Color.Transparent
            線の種類.Enabled = True
            線の太さ.Enabled = True
            円の種類.Enabled = True
            円の太さ.Enabled = True
            半径.Enabled = True
        Else
            Beep()
        End If
    End Sub

    ''作成を変更ボタン''
    Private Sub 作成の変更_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 作成の変更.Click
        ' Applies the current combos to each selected shape of the kind being edited, with the
        ' same index tables as creation, then clears the selection and returns to state 5. The
        ' combos are enabled again in every case, the beep included.
        If DrawFlag = 6 Then
            For i = L To 0 Step -1
                If LineData(i, 1) = 1 Then               '折れ線の時
                    If LineData(i, 4) Then
                        Select Case 線の種類.SelectedIndex
                            Case 0
                                LineData(i, 2) = 1
                            Case 1
                                LineData(i, 2) = 1
                            Case 2
                                LineData(i, 2) = 2
                            Case 3
                                LineData(i, 2) = 3
                        End Select
                        Select Case 線の太さ.SelectedIndex
                            Case 0
                                LineData(i, 3) = 3
                            Case 1
                                LineData(i, 3) = 1
                            Case 2
                                LineData(i, 3) = 2
                            Case 3
                                LineData(i, 3) = 3
                            Case 4
                                LineData(i, 3) = 5
                            Case 5
                                LineData(i, 3) = 10
                        End Select
                    End If
                End If
            Next
            FreeSelect()
            ReDraw()
            DrawFlag = 5            ''選択モードに戻る
        ElseIf DrawFlag = 7 Then
            For i = L To 0 Step -1
                If LineData(i, 1) = 0 Then               '円の時
                    If LineData(i, 4) Then
                        Select Case 半径.SelectedIndex
                            Case 0
                                LineData(i, 0) = 10
                            Case 1
                                LineData(i, 0) = 5
                            Case 2
                                LineData(i, 0) = 10
                            Case 3
                                LineData(i, 0) = 15
                            Case 4
                                LineData(i, 0) = 20
                            Case 5
                                LineData(i, 0) = 25
                        End Select
                        ' Circle style is the combo index: 1 outline, 2 filled. The header item
                        ' gives 1, as drawing does.
                        LineData(i, 2) = If(円の種類.SelectedIndex = 0, 1, 円の種類.SelectedIndex)
                        Select Case 円の太さ.SelectedIndex
                            Case 0
                                LineData(i, 3) = 3
                            Case 1
                                LineData(i, 3) = 1
                            Case 2
                                LineData(i, 3) = 2
                            Case 3
                                LineData(i, 3) = 3
                            Case 4
                                LineData(i, 3) = 5
                            Case 5
                                LineData(i, 3) = 10
                        End Select
                    End If
                End If
            Next
            FreeSelect()
            ReDraw()
            DrawFlag = 5            ''選択モードに戻る
        Else
            Beep()
        End If
        円の種類.Enabled = True
        円の太さ.Enabled = True
        半径.Enabled = True
        線の種類.Enabled = True
        線の太さ.Enabled = True
    End Sub

    ''作成を削除ボタン''
    Private Sub 作成の削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 作成の削除.Click
        ' Deletes only when exactly one shape is selected: its row is found, each later row moves
        ' down one, including row L + 1 into row L, and L drops by SofN, which is 1 here.
        If DrawFlag = 6 Or DrawFlag = 7 Then
            ''線操作モードまたは円環操作モード
            If SofN = 1 Then            ''一つだけ選択されていたら
                Dim Ans As Object
                Ans = MsgBox("アークを削除しますか？", MsgBoxStyle.YesNo)
                If Ans = vbYes Then
                    For i = 1 To L
                        If LineData(i, 4) <> 0 Then
                            ' After the shift row i holds the next shape, whose column 4 is 0 when
                            ' only one was selected, so the outer loop finds nothing more.
                            For k = i To L
                                If LineData(k + 1, 1) = 1 Then
                                    For j = 1 To LineData(k + 1, 0)
                                        Line(k, j) = Line(k + 1, j)
                                    Next
                                Else
                                    Line(k, 1) = Line(k + 1, 1)
                                End If
                                LineData(k, 0) = LineData(k + 1, 0)
                                LineData(k, 1) = LineData(k + 1, 1)
                                LineData(k, 2) = LineData(k + 1, 2)
                                LineData(k, 3) = LineData(k + 1, 3)
                                LineData(k, 4) = LineData(k + 1, 4)
                            Next
                        End If
                    Next
                    L = L - SofN
                    FreeSelect()
                    DrawFlag = 5           ''選択モードに戻る
                    円の種類.Enabled = True
                    円の太さ.Enabled = True
                    半径.Enabled = True
                    線の種類.Enabled = True
                    線の太さ.Enabled = True
                End If
            ElseIf SofN = 0 Then
                MsgBox("ひとつ選択してください")
            Else
                MsgBox("削除できるのは１つだけです")
            End If
        Else
            Beep()
        End If
    End Sub

    ''点を追加ボタン''
    Private Sub 点追加_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 点追加.Click
        ' The edit tools need at least one shape (結合 and 領域 need two); pressing the same button
        ' from any of the tool's states returns to idle and clears selections.
        If DrawFlag = 0 And L > 0 Then
            DrawFlag = 8
            点追加.BackColor = Color.DarkGray
        ElseIf DrawFlag = 8 Or DrawFlag = 9 Or DrawFlag = 10 Then
            DrawFlag = 0
            FreeSelect()
            点追加.BackColor = Color.Transparent
        Else
            Beep()
        End If
    End Sub

    ''点円を移動ボタン''
    Private Sub 点移動_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 点移動.Click
        If DrawFlag = 0 And L > 0 Then
            DrawFlag = 11
            点移動.BackColor = Color.DarkGray
        ElseIf DrawFlag = 11 Or DrawFlag = 12 Then
            DrawFlag = 0
            FreeSelect()
            点移動.BackColor = Color.Transparent
        Else
            Beep()
        End If
    End Sub

    ''線を移動ボタン''
    Private Sub 線移動_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 線移動.Click
        If DrawFlag = 0 And L > 0 Then
            DrawFlag = 13
            線移動.BackColor = Color.DarkGray
        ElseIf DrawFlag = 13 Or DrawFlag = 14 Then
            DrawFlag = 0
            FreeSelect()
            線移動.BackColor = Color.Transparent
        Else
            Beep()
        End If
    End Sub

    ''点削除ボタン''
    Private Sub 点削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 点削除.Click
        If DrawFlag = 0 And L > 0 Then
            DrawFlag = 15
            点削除.BackColor = Color.DarkGray
        ElseIf DrawFlag = 15 Then
            DrawFlag = 0
            FreeSelect()
            点削除.BackColor = Color.Transparent
        Else
            Beep()
        End If
    End Sub

    ''同一化ボタン''
    Private Sub 同一化_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 同一化.Click

        If DrawFlag = 0 And L > 0 Then
            DrawFlag = 16
            同一化.BackColor = Color.DarkGray
            ReDraw()
        ElseIf DrawFlag = 16 Or DrawFlag = 17 Then
            DrawFlag = 0
            FreeSelect()
            同一化.BackColor = Color.Transparent
        Else
            Beep()
        End If
    End Sub


    ''線分割ボタン''
    Private Sub 分割_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 分割.Click
        If DrawFlag = 0 And L > 0 Then
            DrawFlag = 18
            分割.BackColor = Color.DarkGray
        ElseIf DrawFlag = 18 Then
            DrawFlag = 0
            FreeSelect()
            分割.BackColor = Color.Transparent

        Else
            Beep()
        End If
    End Sub


    ''結合ボタン''
    Private Sub 結合_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 結合.Click

        If DrawFlag = 0 And L >= 2 Then
            DrawFlag = 19
            結合.BackColor = Color.DarkGray
        ElseIf DrawFlag = 19 Or DrawFlag = 20 Then
            DrawFlag = 0
            FreeSelect()
            結合.BackColor = Color.Transparent
        Else
            Beep()
        End If

    End Sub


    ''領域ボタン''
    ''選択して状態
    Private Sub 領域_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 領域.Click
        ' Region list, check box and width are disabled while members are picked, so no region
        ' fields change mid-selection. The else branch, reached while a region's text is pending,
        ' beeps and puts the cursor in 音声１.
        If DrawFlag = 0 And L >= 2 Then
            DrawFlag = 21
            ComboBox6.Enabled = False
            CheckBox1.Enabled = False
            幅選択.Enabled = False
            FreeSelect()
            領域.BackColor = Color.DarkGray
        ElseIf DrawFlag = 21 Then
            DrawFlag = 0
            FreeSelect()
            領域.BackColor = Color.Transparent
            幅選択.Enabled = True
            ComboBox6.Enabled = True
            CBContents()
        Else
            Beep()
            音声１.Select()
            音声１.SelectAll()
        End If
    End Sub

    '線領域
    Private Sub 線領域_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 線領域.Click
        If DrawFlag = 0 And L >= 1 Then
            DrawFlag = 23
            ComboBox6.Enabled = False
            CheckBox1.Enabled = False
            ' 幅選択 gets the width list so 音声入力 can set index 0 to 4 from the line's width.
            With 幅選択
                .Items.Clear()
                .Items.Add("　１　")
                .Items.Add("　２　")
                .Items.Add("　３　")
                .Items.Add("　５　")
                .Items.Add(" １０ ")
            End With
            Label4.Text = "幅"
            線領域.BackColor = Color.DarkGray
            FreeSelect()
        ElseIf DrawFlag = 23 Then
            DrawFlag = 0
            FreeSelect()
            線領域.BackColor = Color.Transparent
            ComboBox6.Enabled = True
            CBContents()
        Else
            Beep()
            音声１.Select()
            音声１.SelectAll()

        End If


    End Sub

    '円領域
    Private Sub 円領域_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 円領域.Click
        If DrawFlag = 0 And L >= 1 Then
            DrawFlag = 25
            ' 幅選択 gets the radius list so 音声入力 can set index 0 to 4 from the circle's radius.
            With 幅選択
                .Items.Clear()
                .Items.Add("　５　")
                .Items.Add(" １０ ")
                .Items.Add(" １５ ")
                .Items.Add(" ２０ ")
                .Items.Add(" ２５ ")
            End With
            Label4.Text = "半径"
            ComboBox6.Enabled = False
            CheckBox1.Enabled = False
            FreeSelect()
            円領域.BackColor = Color.DarkGray
        ElseIf DrawFlag = 25 Then
            DrawFlag = 0
            FreeSelect()
            円領域.BackColor = Color.Transparent
            ComboBox6.Enabled = True
            CBContents()
            ' On leaving, the width list comes back, as the other region tools expect.
            With 幅選択
                .Items.Clear()
                .Items.Add("　１　")
                .Items.Add("　２　")
                .Items.Add("　３　")
                .Items.Add("　５　")
                .Items.Add(" １０ ")
            End With
            Label4.Text = "幅"
        Else
            Beep()
            音声１.Select()
            音声１.SelectAll()

        End If
    End Sub


    ''音声入力''
    '三つ連続''

    Private Sub 音声入力_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 音声入力.Click
        ' One button serving three pairs of states: in 21, 23 and 25 it builds a region from the
        ' selection and waits in 22, 24 or 26 for text; pressed again after the user has typed in
        ' 音声１, it stores the region with Entry and returns to picking. Any other case beeps.
        If DrawFlag = 21 And SofN Then  ''領域選択後の音声入力ボタン''
            Dim areakai As Point
            Dim CalPt(60) As Point
            Dim InforArea(30, 1) As Object


            ' CalPt(2n - 1) and CalPt(2n) are the first and last point of the n-th selected shape.
            i = 1
            For j = 1 To SofN ''選択された数(点のカウント計算にそう）
                CalPt(i) = Line(preArea(j), 1)
                i = i + 1
                CalPt(i) = Line(preArea(j), LineData(preArea(j), 0))
                i = i + 1
            Next
            ' The walk starts from the end of the first shape, which is cleared to (0, 0) so it is
            ' not matched again; the far end of each shape entered later is cleared the same way.
            areakai = CalPt(2)
            CalPt(2).X = 0
            CalPt(2).Y = 0


            j = 1
            InforArea(j, 0) = preArea(1)
            InforArea(j, 1) = 1

            ' A match moves to the other end of the shape found: at an even index (that shape's
            ' end) the shape is entered backwards and recorded as -1, at an odd index forwards as
            ' 1, and i = 0 restarts the scan. Reaching CalPt(1), the first shape's start, closes
            ' the loop.
            For i = 1 To 2 * SofN
                If areakai = CalPt(i) Then
                    If i = 1 Then

                        j = j + 1
                        Exit For
                    End If
                    If i Mod 2 = 0 Then
                        j = j + 1
                        InforArea(j, 1) = -1
                        InforArea(j, 0) = preArea(i / 2)
                        areakai = CalPt(i - 1)
                        CalPt(i - 1).X = 0
                        CalPt(i - 1).Y = 0

                    ElseIf i Mod 2 = 1 Then
                        j = j + 1
                        InforArea(j, 1) = 1
                        InforArea(j, 0) = preArea((i + 1) / 2)
                        areakai = CalPt(i + 1)
                        CalPt(i + 1).X = 0
                        CalPt(i + 1).Y = 0

                    End If
                    i = 0
                End If
            Next

            ' Success needs each selected shape used and the loop closed, giving j = SofN + 1.
            ' Example: shape 1 runs A to B, shape 2 C to B, shape 3 C to A. B is found at 4 (shape
            ' 2, -1), then C at 5 (shape 3, 1), then A at 1, so j = 4 = 3 + 1.
            If j <> SofN + 1 Then

                MessageBox.Show("領域化できません。再度選択してください。")

            Else
                音声入力.BackColor = Color.Tomato
                音声入力.Text = "登録"         '登録中ONの時に連続領域化抑止
                ' SA is set so 領域変更 and 領域削除 act on this new region until ComboBox6 picks another.
                A = A + 1
                SA = A
                For i = 1 To SofN
                    Area(A, i, 0) = InforArea(i, 0)
                    Area(A, i, 1) = InforArea(i, 1)
                Next
                AreaData(A, 0) = 2
                AreaData(A, 1) = SofN
                ' Position and k are fields that other handlers change too (削除 and 領域削除 loop
                ' with k, a circle region sets Position), so the sum starts them at zero.
                Position = New Point(0, 0)
                k = 0
                ' The label goes at the mean of the chain's points, walking -1 members from first
                ' to last point and 1 members from last to first; a point equal to the one added
                ' before (Pos) is skipped, so a shared joint counts once. Member 0 of Area is
                ' never filled, so its direction matches neither branch.
                For i = 0 To SofN
                    If Area(A, i, 1) = -1 Then
                        For j = 1 To LineData(Area(A, i, 0), 0)
                            If Pos <> Line(Area(A, i, 0), j) Then
                                Position.X += Line(Area(A, i, 0), j).X
                                Position.Y += Line(Area(A, i, 0), j).Y
                                Pos = Line(Area(A, i, 0), j)
                                k = k + 1
                            End If
                        Next
                    ElseIf Area(A, i, 1) = 1 Then
                        For j = LineData(Area(A, i, 0), 0) To 1 Step -1


                            If Pos <> Line(Area(A, i, 0), j) Then
                                Position.X += Line(Area(A, i, 0), j).X
                                Position.Y += Line(Area(A, i, 0), j).Y
                                Pos = Line(Area(A, i, 0), j)
                                k = k + 1
                            End If

                        Next
                    End If
                Next
                ' The Integer fields of Point round the mean: a sum of 31 over k = 2 stores 16, as
                ' 15.5 rounds to even.
                Position.X = Position.X / k
                Position.Y = Position.Y / k
                AreaData(A, 5) = 1
                AreaData(A, 6) = Position.X
                AreaData(A, 7) = Position.Y
                ' Position and k are cleared again once the label is stored.
                Position.X = 0
                Position.Y = 0
                k = 0


                CheckBox1.Enabled = True

                横.Value = AreaData(A, 6)
                縦.Value = AreaData(A, 7)

                ' Column 5 is 1 here, so the box starts checked and the label is shown.
                CheckBox1.Checked = AreaData(A, 5)
                音声１.Select()
                音声１.Text = "第一音声を入力してください。"
                音声１.Modified = False
                音声１.SelectAll()

                ' 音声１ holds a prompt with Modified cleared, so the next press only goes on once
                ' the user has typed in it.
                DrawFlag = 22
            End If

        ElseIf DrawFlag = 22 And 音声１.Modified Then  ''音声入力後の音声入力ボタン
            ' Entry stores the texts, label switch and position; TBClear then empties the boxes
            ' for the next region.
            Call Entry(A)
            DrawFlag = 21
            ComboBox6.Enabled = True

            音声入力.BackColor = Color.Transparent
            音声入力.Text = "音声入力"
            CheckBox1.Enabled = False
            FreeSelect()
            TBClear()

        ElseIf DrawFlag = 23 And SofN = 1 Then

            音声入力.BackColor = Color.Tomato
            音声入力.Text = "登録"         '登録中ONの時に連続領域化抑止
            ' The label goes at the mean of all points of the line. Example: (0,0), (10,0) and
            ' (20,30) sum to (30,30), and dividing by k = 3 gives (10,10). Both start at zero, as in
            ' the chained-region branch.
            Position = New Point(0, 0)
            k = 0
            For i = 1 To LineData(preArea(1), 0)
                Position += Line(preArea(1), i)
                k = k + 1
            Next
            Position.X = Position.X / k
            Position.Y = Position.Y / k

            A = A + 1
            Area(A, 1, 0) = preArea(1)
            Area(A, 1, 1) = 0
            AreaData(A, 0) = 1
            ' The region's width starts as the line's pen width, shown through 幅選択 (1, 2, 3, 5, 10
            ' as indexes 0 to 4) so Entry can read it back.
            AreaData(A, 1) = LineData(Area(A, 1, 0), 3)
            AreaData(A, 5) = 1
            AreaData(A, 6) = Position.X
            AreaData(A, 7) = Position.Y

            CheckBox1.Enabled = True
            横.Value = AreaData(A, 6)
            縦.Value = AreaData(A, 7)
            CheckBox1.Checked = AreaData(A, 5)


            ' Position and k are cleared again, as in the chained-region branch.
            Position.X = 0
            Position.Y = 0
            k = 0

            Select Case AreaData(A, 1)
                Case 1
                    幅選択.SelectedIndex = 0
                Case 2
                    幅選択.SelectedIndex = 1
                Case 3
                    幅選択.SelectedIndex = 2
                Case 5
                    幅選択.SelectedIndex = 3
                Case 10
                    幅選択.SelectedIndex = 4
            End Select

            音声１.Select()
            音声１.Text = "第一音声を入力してください。"
            音声１.Modified = False
            音声１.SelectAll()
            DrawFlag = 24

        ElseIf DrawFlag = 24 And 音声１.Modified Then

            DrawFlag = 23
            Call Entry(A)

            音声入力.BackColor = Color.Transparent
            音声入力.Text = "音声入力"
            CheckBox1.Enabled = False
            FreeSelect()
            TBClear()


        ElseIf DrawFlag = 25 And SofN = 1 Then
            音声入力.BackColor = Color.Tomato
            音声入力.Text = "登録"         '登録中ONの時に連続領域化抑止
            ' A circle region's label starts at the circle's centre, and its size is the circle's
            ' radius.
            Position = Line(preArea(1), 1)
            A = A + 1
            Area(A, 1, 0) = preArea(1)      ''線の中に選択された線の添字''
            Area(A, 1, 1) = 0
            AreaData(A, 0) = 0        ''円環を示す０''
            AreaData(A, 1) = LineData(Area(A, 1, 0), 0)      ''円の半径''
            AreaData(A, 5) = 1
            AreaData(A, 6) = Position.X
            AreaData(A, 7) = Position.Y

            CheckBox1.Enabled = True
            横.Value = AreaData(A, 6)
            縦.Value = AreaData(A, 7)
            CheckBox1.Checked = AreaData(A, 5)

            ' Radii 5 to 25 map to 幅選択 indexes 0 to 4, the list 円領域 put there.
            Select Case AreaData(A, 1)
                Case 5
                    幅選択.SelectedIndex = 0
                Case 10
                    幅選択.SelectedIndex = 1
                Case 15
                    幅選択.SelectedIndex = 2
                Case 20
                    幅選択.SelectedIndex = 3
                Case 25
                    幅選択.SelectedIndex = 4
            End Select

            音声１.Select()
            音声１.Text = "第一音声を入力してください。"
            音声１.Modified = False
            音声１.SelectAll()

            DrawFlag = 26

        ElseIf DrawFlag = 26 And 音声１.Modified Then
            DrawFlag = 25
            Call Entry(A)

            音声入力.BackColor = Color.Transparent
            音声入力.Text = "音声入力"
            CheckBox1.Enabled = False
            FreeSelect()
            TBClear()
        Else
            Beep()
        End If


    End Sub


    ''領域の変更''
    Private Sub 領域変更_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 領域変更.Click
        ' Stores the controls into region SA, the one last picked in ComboBox6 or last built as a
        ' chain.
        Call Entry(SA)
        FreeSelect()
    End Sub

    ''領域削除''
    Private Sub 領域削除_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 領域削除.Click

        ' Removes region SA by moving each later region down one row, including row A + 1 into row
        ' A, then shrinking A. Members are copied as one pair for kinds 0 and 1 and as AreaData(k
        ' + 1, 1) pairs for a chain.
        Dim Ans As Object
        Ans = MsgBox("領域を削除しますか？", MsgBoxStyle.YesNo)
        If Ans = vbYes And A > 0 Then
            For k = SA To A  ''消える領域が一つ前になる
                If AreaData(k + 1, 0) = 1 Or AreaData(k + 1, 0) = 0 Then ''後ろから一個ずつ前へ
                    Area(k, 1, 0) = Area(k + 1, 1, 0)
                    Area(k, 1, 1) = Area(k + 1, 1, 1)
                Else
                    For j = 1 To (AreaData(k + 1, 1))
                        Area(k, j, 1) = Area(k + 1, j, 1)
                        Area(k, j, 0) = Area(k + 1, j, 0)
                    Next
                End If
                AreaData(k, 0) = AreaData(k + 1, 0)
                AreaData(k, 1) = AreaData(k + 1, 1)
                AreaData(k, 2) = AreaData(k + 1, 2)
                AreaData(k, 3) = AreaData(k + 1, 3)
                AreaData(k, 4) = AreaData(k + 1, 4)
                AreaData(k, 5) = AreaData(k + 1, 5)
                AreaData(k, 6) = AreaData(k + 1, 6)
                AreaData(k, 7) = AreaData(k + 1, 7)
            Next
            A = A - 1


            FreeSelect()
            CBContents()
        End If

    End Sub

    '音声入力''
    Private Sub 音声１_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles 音声１.KeyPress
        ' Enter moves on to 音声２ only after the user has typed in 音声１, leaving a selected prompt
        ' there so typing replaces it.
        If e.KeyChar = ChrW(Keys.Enter) Then
            If 音声１.Modified Then
                音声２.Select()             ''次のテキストにフォーカスをもたせる
                音声２.Text = "第二音声を入力してください。"
                音声２.SelectAll()
            End If
        End If
    End Sub

    Private Sub 音声２_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles 音声２.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            If 音声２.Modified Then
                音声３.Select()             ''次のテキストにフォーカスをもたせる
                音声３.Text = "第三音声を入力してください。"
                音声３.SelectAll()
            End If
        End If
    End Sub


    ''音声変更コンボボックス''
    Private Sub ComboBox6_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox6.SelectedIndexChanged
        ' Loads region SA into the controls for editing; list index n is region n + 1. 幅選択 is
        ' refilled with radii or widths to match the region kind and its value mapped back to an
        ' index; for a chain it is disabled, since column 1 is the member count. Member shapes are
        ' flagged so ReDraw shows them red.
        CheckBox1.Enabled = True
        FreeSelect()

        SA = ComboBox6.SelectedIndex
        SA = SA + 1
        音声１.Text = AreaData(SA, 2)
        音声２.Text = AreaData(SA, 3)
        音声３.Text = AreaData(SA, 4)
        CheckBox1.Checked = AreaData(SA, 5)
        横.Value = AreaData(SA, 6)
        縦.Value = AreaData(SA, 7)

        If AreaData(SA, 0) = 0 Then
            幅選択.Enabled = True
            With 幅選択
                .Items.Clear()
                .Items.Add("　５　")
                .Items.Add(" １０ ")
                .Items.Add(" １５ ")
                .Items.Add(" ２０ ")
                .Items.Add(" ２５ ")
            End With
            Label4.Text = "半径"
            Select Case AreaData(SA, 1)
                Case 5
                    幅選択.SelectedIndex = 0
                Case 10
                    幅選択.SelectedIndex = 1
                Case 15
                    幅選択.SelectedIndex = 2
                Case 20
                    幅選択.SelectedIndex = 3
                Case 25
                    幅選択.SelectedIndex = 4
            End Select
            LineData(Area(SA, 1, 0), 4) = 1
        ElseIf AreaData(SA, 0) = 1 Then
            幅選択.Enabled = True
            With 幅選択
                .Items.Clear()
                .Items.Add("　１　")
                .Items.Add("　２　")
                .Items.Add("　３　")
                .Items.Add("　５　")
                .Items.Add(" １０ ")
            End With
            Label4.Text = "幅"
            Select Case AreaData(SA, 1)
                Case 1
                    幅選択.SelectedIndex = 0
                Case 2
                    幅選択.SelectedIndex = 1
                Case 3
                    幅選択.SelectedIndex = 2
                Case 5
                    幅選択.SelectedIndex = 3
                Case 10
                    幅選択.SelectedIndex = 4
            End Select
            LineData(Area(SA, 1, 0), 4) = 1
        ElseIf AreaData(SA, 0) = 2 Then
            幅選択.Enabled = False
            For i = 1 To AreaData(SA, 1)
                LineData(Area(SA, i, 0), 4) = 1
            Next
        End If
        ReDraw()
    End Sub

    ''新規作成時のタブ切り替えを無効化''
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The tab snaps back to the one for Mode, so tab headers cannot change the mode. Only the
        ' three mode buttons set Mode.
        If Mode = 0 Then
            TabControl1.SelectTab(作成Tab)
        ElseIf Mode = 1 Then
            TabControl1.SelectTab(図編集Tab)
        ElseIf Mode = 2 Then
            TabControl1.SelectTab(領域編集Tab)
        End If
    End Sub
    ''' <summary>
    ''' Loop counters shared by the whole form. ReDraw, FreeSelect and DistanceCalculation overwrite
    ''' i and j, and CBContents overwrites i, so no caller can keep a value in them across such a
    ''' call.
    ''' </summary>
    Dim i As Integer
    Dim j As Integer
    Dim k As Integer


End Class
