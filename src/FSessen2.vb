''' <summary>
''' Turns main-pipe diameter D, branch sizes A and B, a division count S and plate thickness t into
''' flat development data for a branch joint: the opening cut in the main pipe (主管) and the profile
''' of the branch (枝管). Button1 computes the geometry into shared globals (DD, Xax, Yay, XXH, YYH
''' and the X1/Y1/X2/Y2 segment arrays), writes a text report and a save record, and sets CC to 1.
''' Button3 calls CalCheck and stops while CC is 0, and otherwise replays the same globals as DXF
''' lines with ToolPass-offset work outlines. Label clicks hand a box's value to Calc through Index
''' and Cald, and the Activated handler writes the result back. KEIJYOU fills the same segment
''' arrays with a dimensioned sketch and shows it on Fk.
''' </summary>
Public Class FSessen2

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Works in a fixed order: sizes chosen by the radio buttons, the sampled branch curve, areas
    ''' and weights, drawing segments, then the two output files.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim i As Short
        Dim Cr1 As Double, a As Double, b As Double, c As Double
        Dim d As Double
        Dim Xo As Double, Yo As Double, OB As Double, xof As Double, X As Double, Z As Double
        Dim WIDE As Double, LENG As Double

        On Error GoTo ErrHand

        ' Area2 is accumulated in the trapezoid loop below, so it must start at zero on every run.
        Area1 = 0 : Area2 = 0 : Cr1 = 20

        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)

        ' XXH/YYH hold Sepa+1 sample points, indexes 0 to Sepa; the segment arrays get rows 0 to 3
        ' and columns 0 to Sepa*2+6, more than the Sepa+4 columns row 1 can fill.
        ReDim XXH(Sepa), YYH(Sepa)
        ReDim X1(3, Sepa * 2 + 6), X2(3, Sepa * 2 + 6), Y1(3, Sepa * 2 + 6), Y2(3, Sepa * 2 + 6)
        ReDim Xa(0), Ya(0)
        ReDim W(0), h(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 10 : h(0) = 10 : Startangle(0) = 0 : Sweepangle(0) = 0

        ' Outer-diameter mode shrinks sizes to the inside of the plate: D=500, t=10, A=200, B=100
        ' give CD=490, OD=500, a=184, b=84, OA=200. The Else branch grows them instead: CD=510,
        ' OD=520, a=204, b=104, OA=220.
        If RadioButton1.Checked = True Then
            CD = Val(TxtD.Text) - Thick
            Xo = Val(TxtD.Text)
            Yo = Thick
            Od = Val(TxtD.Text)
            a = Val(TxtA.Text) - Thick * 2# * 0.8
            Xo = Val(TxtA.Text)
            Yo = Thick
            OA = Val(TxtA.Text)
            b = Val(TxtB.Text) - Thick * 2# * 0.8
            Xo = Val(TxtB.Text)
            Yo = Thick
            OB = Val(TxtB.Text)
        Else
            CD = Val(TxtD.Text) + Thick
            Xo = Val(TxtD.Text)
            Yo = 0
            Od = Val(TxtD.Text) + Thick * 2#
            a = Val(TxtA.Text) + Thick * 2# * 0.2
            Xo = Val(TxtA.Text)
            Yo = 0
            OA = Val(TxtA.Text) + Thick * 2#
            b = Val(TxtB.Text) + Thick * 2# * 0.2
            Xo = Val(TxtB.Text)
            Yo = 0
            OB = Val(TxtB.Text) + Thick
        End If

        CR = Pie / 2

        If Cr1 < b / 2 / Math.Tan(CR) Then Cr1 = b / 2 / Math.Tan(CR)
        Cr1 = Cr1 * Math.Sin(CR) + b * Math.Cos(CR) / 2 + OD / 2
        ' xof splits the width a into Sepa equal steps; a=184 with Sepa=4 gives 46.
        xof = a / Sepa
        DD = CD * Pie

        ' The first point is pinned at height OD/2+20 rather than taken from the circle formula
        ' used in the loop.
        XXH(0) = 0# : YYH(0) = OD / 2# + 20

        ' Point i lies xof*i along; its height is OD/2+20 minus the circle height Z at offset X
        ' from the centre of a circle of radius OD/2. With CD=490, OD=500, xof=46, i=1 gives
        ' X=199, Z≈151.3, YYH(1)≈118.7. If |X| exceeds OD/2, Math.Sqrt returns NaN.
        For i = 1 To Sepa
            XXH(i) = xof * i
            X = CD / 2# - xof * i
            Z = Math.Sqrt((OD / 2#) ^ 2 - (X) ^ 2)
            YYH(i) = OD / 2# + 20 - Z
        Next i

        '---- 主管開口面積 ----
        '[注]主管の開口長さは、ドーナットの内径面で計算する

        Xax = Math.Acos((OD / 2 - OA) / (OD / 2)) * CD / 2   '開口部円弧長さ
        Yay = b                                 '板厚を除く高さ

        ' Xax is the arc, on diameter CD, of the angle whose cosine is (OD/2-OA)/(OD/2): OD=500,
        ' OA=200 give acos(0.2)≈1.369 rad × 245 ≈ 335.5. If OA exceeds OD the argument drops below
        ' -1, Acos yields NaN, and the check before the report catches it.
        Area1 = Xax * Yay

        ' WeigthCalc reads the shared Area and leaves its result in Weigth, so Area must be set
        ' before each call and Weigth copied out straight after: c gets the opening's weight, d
        ' the branch's.
        Area = Area1
        Call WeigthCalc()

        c = Weigth

        ' Trapezoid rule: each strip's width times the mean of its two end heights, so Area2 is
        ' the area between the sampled curve and y=0.
        For i = 0 To Sepa - 1
            Area2 = Area2 + (XXH(i + 1) - XXH(i)) * (YYH(i) + (YYH(i + 1) - YYH(i)) / 2)
        Next i

        Area = Area2
        Call WeigthCalc()

        d = Weigth

        '-- 枝管最大値の取得
        WIDE = XXH(0) : LENG = YYH(0)
        ' LENG ends as the tallest sample height, which sets the vertical scale below.
        For i = 0 To Sepa
            If XXH(i) > WIDE Then WIDE = XXH(i)
            If YYH(i) > LENG Then LENG = YYH(i)
        Next i

        ' Red is the larger of circumference/100 and height/100: DD≈1539.4 with LENG=270 gives
        ' Red≈15.4.
        LENGXX = DD
        REDX = DD / 100#
        WIDEXX = LENG
        REDY = LENG / 100#
        If REDX > REDY Then Red = REDX Else Red = REDY

        '---- 主管 ----
        II = 0
        ' Row 0 holds the main-pipe opening: its sides at DD/2±Xax/2 and the centre at DD/2, then
        ' the top, bottom and ends of the full DD-by-Yay band, every coordinate shifted by 1.
        X1(II, 0) = DD / 2# - Xax / 2# + 1
        Y1(II, 0) = 1
        X2(II, 0) = DD / 2# - Xax / 2# + 1
        Y2(II, 0) = Yay + 1
        X1(II, 1) = DD / 2# + Xax / 2# + 1
        Y1(II, 1) = 1
        X2(II, 1) = DD / 2# + Xax / 2# + 1
        Y2(II, 1) = Yay + 1
        X1(II, 2) = DD / 2# + 1
        Y1(II, 2) = 1
        X2(II, 2) = DD / 2# + 1
        Y2(II, 2) = Yay + 1
        X1(II, 3) = 1
        Y1(II, 3) = 1
        X2(II, 3) = DD + 1
        Y2(II, 3) = 1
        X1(II, 4) = 1
        Y1(II, 4) = Yay + 1
        X2(II, 4) = DD + 1
        Y2(II, 4) = Yay + 1
        X1(II, 5) = 1
        Y1(II, 5) = 1
        X2(II, 5) = 1
        Y2(II, 5) = Yay + 1
        X1(II, 6) = DD + 1
        Y1(II, 6) = 1
        X2(II, 6) = DD + 1
        Y2(II, 6) = Yay + 1

        '---- 枝管 ----
        II = 1
        ' Row 1 first gets one segment per strip of the branch curve, columns 0 to Sepa-1.
        For i = 0 To Sepa - 1
            X1(II, i) = XXH(i) + 1
            Y1(II, i) = YYH(i) + 1
            X2(II, i) = XXH(i + 1) + 1
            Y2(II, i) = YYH(i + 1) + 1
        Next i
        ' After the For loop i equals Sepa, so the two end verticals and the baseline land in
        ' columns Sepa to Sepa+2.
        X1(II, i) = XXH(0) + 1
        Y1(II, i) = 1
        X2(II, i) = XXH(0) + 1
        Y2(II, i) = YYH(0) + 1

        X1(II, i + 1) = XXH(Sepa) + 1
        Y1(II, i + 1) = 1
        X2(II, i + 1) = XXH(Sepa) + 1
        Y2(II, i + 1) = YYH(Sepa) + 1
        X1(II, i + 2) = XXH(0) + 1
        Y1(II, i + 2) = 1
        X2(II, i + 2) = XXH(Sepa) + 1
        Y2(II, i + 2) = 1

        '---- ノズル R 部 ----
        If a > OD / 2# Then
            ' Column Sepa+3 is filled only when a exceeds OD/2: a vertical mark 20 units tall.
            X1(II, i + 3) = OD / 2# + 1
            Y1(II, i + 3) = 1
            X2(II, i + 3) = OD / 2# + 1
            Y2(II, i + 3) = 21
        End If

        ArcCount = 0
        PicCount = 3
        LineCount = Sepa + 3

        ' A NaN opening area is reported as error 6 before any
        ' file is opened.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo ErrHand
        End If

        ' File number 1 holds the report here and SAVE.TMP below, so it must be closed in between.
        FileOpen(1, Pathf + "BANKIN.TMP", OpenMode.Output)

        PrintLine(1, TAB(20), "＊＊＊　ト管角丸展開データ　＊＊＊")
        PrintLine(1)

        ' Print leaves the line open, so the (外径)/(内径) suffix from PrintLine lands on the same
        ' line as the value.
        Print(1, TAB(20), "1.口径（主管）mm            D= " + TxtD.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径（枝管）mm            A= " + TxtA.Text)
        Print(1, TAB(20), "3.口径（枝管）mm            B= " + TxtB.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "6.口径分割数                S= " + TxtS.Text)
        PrintLine(1, TAB(20), "7.板厚 mm                   t= " + TxtT.Text)
        ' Areas are in mm² and divided by 100 for the cm² label; weights are divided by 1000 for
        ' the kg label.
        PrintLine(1, TAB(20), "・主管開口展開面積 cm2" & "  Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(c / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・枝管展開面積 cm2" & "      Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(d / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)

        PrintLine(1, TAB(20), "＊＊　主管データ　＊＊")
        PrintLine(1, TAB(20), "・円周長 (mm)                  " & Format(DD, "####0.0"))
        PrintLine(1, TAB(20), "・開口部円弧長さ (mm)          " & Format(Xax, "####0.0"))
        PrintLine(1)

        PrintLine(1, TAB(20), "＊＊　枝管データ　＊＊")
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) ", TAB(50), "Y (mm)")
        ' One row per sample point, 0 to Sepa, the same XXH/YYH values Button3 later draws.
        For i = 0 To Sepa
            Print(1, TAB(20), Str(i))
            PrintLine(1, TAB(30), Format(XXH(i), "####0.0"), TAB(50), Format(YYH(i), "####0.0"))
        Next
        FileClose(1)

        Call Print_C()

        ' Button3 checks CC; it becomes 1 only when a run gets this far without an error.
        CC = 1
        '---- 計算書用出力 ----
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        ' One value per line: form name, screen code, radio group code, the two radio states as
        ' 1/0, a hidden-item code, then D's text and, for A, B, S and t, an item code followed by
        ' the text.
        PrintLine(1, "FSessen2")
        PrintLine(1, 1)         '投入画面ｺｰﾄﾞ
        PrintLine(1, 5)         '口径基準ラジオボタンコード
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)     '主管外径ラジオボタンチェック状態
            PrintLine(1, 0)     '主管内径ラジオボタンチェック状態
        Else
            PrintLine(1, 0)     '主管外径ラジオボタンチェック状態
            PrintLine(1, 1)     '主管内径ラジオボタンチェック状態
        End If
        PrintLine(1, 0)    '非表示項目コード

        PrintLine(1, TxtD.Text)     '主管外径、主管内径表示内容
        PrintLine(1, 1)             'Aに対応するコード
        PrintLine(1, TxtA.Text)     'A表示内容
        PrintLine(1, 2)             'Bに対応するコード
        PrintLine(1, TxtB.Text)     'B表示内容
        PrintLine(1, 3)             'Sに対応する項目コード
        PrintLine(1, TxtS.Text)     'S表示内容
        PrintLine(1, 4)             'Tに対応する項目コード
        PrintLine(1, TxtT.Text)     'T表示内容
        FileClose(1)
        File_S = 1
        Exit Sub

ErrHand:
        ' Errors, including the NaN case above, are reported by number and focus returns to D.
        Call Err_Message(Err.Number)
        TxtD.Focus()

    End Sub

    ''' <summary>
    ''' Reads DD, Xax, Yay, XXH, YYH and Sepa as Button1 left them; the main pipe goes on layer 0-0,
    ''' the branch on 0-1, and each gets a ToolPass-offset outline through DXF_Line_p.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim i As Short
        On Error GoTo ErrHand

        ' Nothing is drawn unless DOut_Check leaves Flagp nonzero and CC is 1.
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then Call CalCheck() : Exit Sub

        ' Ac/Bc keep one slope and intercept per branch segment in row 1; HLENG/HWIDE keep the
        ' Sepa+1 outline corners in row 0.
        ReDim Ac(1, Sepa), Bc(1, Sepa)
        ReDim HLENG(0, Sepa), HWIDE(0, Sepa)

        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"

        '------------------- << 主管 >> -------------------

        X1t = DD / 2# - Xax / 2#     '線分１
        Y1t = 0
        X2t = DD / 2# + Xax / 2#
        Y2t = 0
        ' This and the next three lines draw the opening rectangle, Xax wide and Yay tall, centred
        ' at DD/2 on y=0, without Button1's +1 shift.
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD / 2# - Xax / 2#     '線分２
        Y1t = Yay
        X2t = DD / 2# + Xax / 2#
        Y2t = Yay
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD / 2# - Xax / 2#     '線分３
        Y1t = 0
        X2t = DD / 2# - Xax / 2#
        Y2t = Yay
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD / 2# + Xax / 2#     '線分４
        Y1t = 0
        X2t = DD / 2# + Xax / 2#
        Y2t = Yay
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD / 2#               '中心線(1)
        Y1t = -20
        X2t = DD / 2#
        Y2t = Yay + 20
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        ' The next four lines frame the whole circumference DD from y=-20 to Yay+20, a 20-unit
        ' margin around the opening.
        X1t = 0                 '中心線(2)
        Y1t = -20
        X2t = DD
        Y2t = -20
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 0                 '中心線(3)
        Y1t = Yay + 20
        X2t = DD
        Y2t = Yay + 20
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 0                 '中心線(4)
        Y1t = -20
        X2t = 0
        Y2t = Yay + 20
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD              '中心線(5)
        Y1t = -20
        X2t = DD
        Y2t = Yay + 20
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        '<< 主管作業領域線 >>

        X1t = -(ToolPass)                  '線分１
        Y1t = -(ToolPass) - 20
        X2t = DD + (ToolPass)
        Y2t = -(ToolPass) - 20
        ' This and the next three calls push the frame out by ToolPass on every side.
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = -(ToolPass)                  '線分２
        Y1t = Yay + ToolPass + 20
        X2t = DD + (ToolPass)
        Y2t = Yay + ToolPass + 20
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = -(ToolPass)                  '線分３
        Y1t = -ToolPass - 20
        X2t = -(ToolPass)
        Y2t = Yay + ToolPass + 20
        Call DXF_Line_p(Layer, X1t, Y1t + 1, X2t, Y2t)

        X1t = DD + (ToolPass)               '線分４
        Y1t = -ToolPass - 20
        X2t = DD + (ToolPass)
        Y2t = Yay + ToolPass + 20
        Call DXF_Line_p(Layer, X1t, Y1t + 1, X2t, Y2t)

        ' Inside the opening the outline is pulled in by ToolPass, leaving Xax-2*ToolPass by
        ' Yay-2*ToolPass.
        X1t = DD / 2# - Xax / 2# + ToolPass    '線分５
        Y1t = (ToolPass)
        X2t = DD / 2# - Xax / 2# + (ToolPass)
        Y2t = Yay - (ToolPass)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD / 2# + Xax / 2# - (ToolPass)    '線分６
        Y1t = (ToolPass)
        X2t = DD / 2# + Xax / 2# - (ToolPass)
        Y2t = Yay - (ToolPass)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD / 2# - Xax / 2# + (ToolPass)
        Y1t = ToolPass
        X2t = DD / 2# + Xax / 2# - ToolPass
        Y2t = ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD / 2# - Xax / 2# + (ToolPass) '線分１１
        Y1t = Yay - (ToolPass)
        X2t = DD / 2# + Xax / 2# - (ToolPass)
        Y2t = Yay - (ToolPass)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' With Outp=0 the main-pipe drawing is ended here and a new one started for the branch;
        ' otherwise both parts share one drawing, ended once below.
        If Outp = 0 Then

            Call DXF_End()

            '---- 中管のデータをＤＸＦファイルに作成 ----
            II = 1

            Call DXF_Kaishi()

        End If

        '-----------------------< 枝管加工線 >------------------------

        II = 1  '中管データ用カウンタ
        Layer = "0-1"
        '------------------- << 枝管加工線 >> -------------------
        For i = 0 To Sepa - 1
            X1t = XXH(i)
            Y1t = YYH(i)
            X2t = XXH(i + 1)
            Y2t = YYH(i + 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            ' The Aconst and Bconst left by DXF_Katamuki_1 are used below as slope and intercept,
            ' y = A*x + B.
            Call DXF_Katamuki_1(XXH(i), YYH(i), XXH(i + 1), YYH(i + 1))
            Ac(II, i) = Aconst
            Bc(II, i) = Bconst
        Next i

        X1t = XXH(0)         '線分１
        Y1t = 0
        X2t = XXH(0)
        Y2t = YYH(0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = XXH(Sepa)      '線分２
        Y1t = 0
        X2t = XXH(Sepa)
        Y2t = YYH(Sepa)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = XXH(0)         '線分３
        Y1t = 0
        X2t = XXH(Sepa)
        Y2t = 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        If OA > OD / 2# Then
            ' Dashed mark at x=CD/2, 20 units tall, drawn only when OA exceeds OD/2.
            X1t = CD / 2#       '中心線
            Y1t = 0
            X2t = CD / 2#
            Y2t = 20
            Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        End If

        '-------------< 枝管加工作業領域線 >----------------

        HLENG(0, 0) = -(ToolPass)
        ' The outline starts by extending the first segment's line to x=-ToolPass.
        HWIDE(0, 0) = Ac(II, 0) * HLENG(0, 0) + Bc(II, 0)

        For i = 0 To Sepa - 2
            ' Inner corner i+1 is where the lines of segments i and i+1 meet: A_i*x+B_i =
            ' A_(i+1)*x+B_(i+1) solves to this x.
            HLENG(0, i + 1) = (Bc(II, i + 1) - Bc(II, i)) / (Ac(II, i) - Ac(II, i + 1))
            HWIDE(0, i + 1) = Ac(II, i) * HLENG(0, i + 1) + Bc(II, i)
        Next i
        ' The last corner extends the final segment's line to XXH(Sepa)+ToolPass; index Sepa-1
        ' requires Sepa of at least 1.
        HLENG(0, Sepa) = XXH(Sepa) + (ToolPass)
        HWIDE(0, Sepa) = Ac(II, Sepa - 1) * HLENG(0, Sepa) + Bc(II, Sepa - 1)

        '線分１～６

        For i = 0 To Sepa - 1
            X1t = HLENG(0, i)
            Y1t = HWIDE(0, i)
            X2t = HLENG(0, i + 1)
            Y2t = HWIDE(0, i + 1)
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next i

        ' Two verticals and a line at y=-ToolPass close the outline.
        X1t = HLENG(0, 0)        '線分７
        Y1t = -(ToolPass)
        X2t = HLENG(0, 0)
        Y2t = HWIDE(0, 0)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = HLENG(0, Sepa)     '線分８
        Y1t = -(ToolPass)
        X2t = HLENG(0, Sepa)
        Y2t = HWIDE(0, Sepa)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = HLENG(0, 0)        '線分９
        Y1t = -(ToolPass)
        X2t = HLENG(0, Sepa)
        Y2t = -(ToolPass)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        Call DXF_End()

        Call DXFKakidashi()

        Exit Sub

ErrHand:
        Call Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' The help picture comes from Path; S and t start from the defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub FSessen2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path + "manual/sessen2.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Index takes the box's TabIndex and Cald its text so the Activated handler can put Calc's
        ' result back; the same pattern repeats for A, B, S and t.
        Index = TxtD.TabIndex : Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtA.TabIndex : Cald = TxtA.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtB.TabIndex : Cald = TxtB.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex : Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex : Cald = TxtT.Text
        Call Calc()
    End Sub

    Private Sub FSessen2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Cases 0-4 must equal the TabIndex values the label handlers store; case 5 sets both
        ' radio buttons from Cald and Caldr.
        Select Case Index
            Case 0
                TxtD.Text = Cald
                TxtD.Focus()
            Case 1
                TxtA.Text = Cald
                TxtA.Focus()
            Case 2
                TxtB.Text = Cald
                TxtB.Focus()
            Case 3
                TxtS.Text = Cald
                TxtS.Focus()
            Case 4
                TxtT.Text = Cald
                TxtT.Focus()
            Case 5
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        Cald = "0"
        ' 99 matches no case, so later activations leave the boxes alone.
        Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' The text goes to Go_Calc through Atai and whatever Atai holds afterwards replaces it.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai

        ' Scheck is tested after TxtS_Check. A zero, an empty box too, refocuses the box and
        ' restores TxtSg.
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub


    Private Sub TxtA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        ' Same Atai round trip as for S, without the zero check.
        Atai = TxtA.Text : Call Go_Calc() : TxtA.Text = Atai
    End Sub

    Private Sub TxtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text : Call Go_Calc() : TxtB.Text = Atai
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text : Call Go_Calc() : TxtD.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Call Go_Calc() : TxtT.Text = Atai
    End Sub

    Private Sub FSessen2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MouseMove handlers set an MFlag code (9 form, 2 input boxes, 1 labels, 5 picture) and
        ' show the Massage that Go_Massage returns.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtA_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Builds a scaled sketch, a circle of diameter D with a chord at height A, into the shared
    ''' arrays while Fk is hidden, then shows Fk again.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim d As Double, a As Double, b As Double

        Fk.Hide()

        d = Val(TxtD.Text)
        a = Val(TxtA.Text)

        ' Resizing to one arc and six segment columns discards Button1's data.
        ReDim X1(0, 5), X2(0, 5), Y1(0, 5), Y2(0, 5)
        ReDim Xa(0), Ya(0), W(0), h(0), Startangle(0), Sweepangle(0)

        ' Red is D*3/400 and b=125*Red: D=400 gives Red=3, b=375 and a circle centre at (375,
        ' 550).
        Red = d * 3 / 2 / 200#
        b = 125 * Red : Kaiten = 0 '回転角無し

        '----- データー設定(X1,Y1,X2,Y2) [角度:REd] -----

        Xa(0) = b - d / 2 : Ya(0) = 2 * b - d : W(0) = d : h(0) = d
        ' A full 360-degree arc in a D-by-D box whose bottom edge sits at y=2b-D.
        Startangle(0) = 0 : Sweepangle(0) = 360

        '--- 角丸 -- < Mark >-------------------------------(1)
        X1(0, 0) = b + Math.Sqrt((d / 2) ^ 2 - (d / 2 - a) ^ 2)
        ' The chord at height a above the bottom meets the right side at half-width
        ' sqrt(r²-(r-a)²), r=D/2: D=400, a=100 give x=b+173.2. a must lie between 0 and D for a
        ' real root.
        Y1(0, 0) = 2 * b - d + a
        X2(0, 0) = b + d
        Y2(0, 0) = Y1(0, 0)

        '--- 線 -- < Mark >-------------------------------(2)
        X1(0, 1) = b
        ' Line along the circle's bottom from the centre x to b+D.
        Y1(0, 1) = 2 * b - d
        X2(0, 1) = X2(0, 0)
        Y2(0, 1) = Y1(0, 1)

        '--- 線 -- < Mark >-------------------------------(3)
        X1(0, 2) = X2(0, 0)
        ' Vertical at x=b+D from the chord height down to the bottom, spanning a.
        Y1(0, 2) = Y2(0, 0)
        X2(0, 2) = X2(0, 1)
        Y2(0, 2) = Y2(0, 1)

        '--- 線 -- < Mark >-------------------------------(4)
        X1(0, 3) = b - d / 2
        ' Horizontal diameter through the centre.
        Y1(0, 3) = 2 * b - d / 2
        X2(0, 3) = b + d / 2
        Y2(0, 3) = Y1(0, 3)

        '--- 線分 高さ -- < Mark >-------------------------------(5)
        X1(0, 4) = b
        ' Vertical diameter from the top, 2b, to the bottom.
        Y1(0, 4) = 2 * b
        X2(0, 4) = X1(0, 4)
        Y2(0, 4) = 2 * b - d

        '--- 幅 線分 -- < Mark >-------------------------------(6)
        X1(0, 5) = X1(0, 1)
        ' Line halfway up a, from the centre x to b+D.
        Y1(0, 5) = Y1(0, 0) - a / 2
        X2(0, 5) = X2(0, 0)
        Y2(0, 5) = Y1(0, 5)

        'データの個数
        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 2
        DotCounts = 5

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
