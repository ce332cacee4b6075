''' <summary>
''' Unrolls, by triangulation, the surface joining a circle of diameter D1 at the origin to a circle
''' of diameter D2 that is shifted by half the centre distance X and raised by height H, after both
''' diameters are adjusted by the plate thickness. Button1_Click lays the triangles flat as points
''' in XX/YY, adds a cut line, sums the developed Area, writes a report to BANKIN.TMP and the inputs
''' to SAVE.TMP, and only then sets CC to 1. Button3_Click refuses to export while CC is 0;
''' otherwise it writes the same points as DXF, plus an outline rebuilt from line intersections.
''' Label clicks pass a box's text to Calc through Index and Cald, FFutama1_Activated writes the
''' answer back, and the LostFocus handlers pass each entry through Go_Calc via Atai. Mouse moves
''' set MFlag for the help text, and clicking the picture draws an elevation sketch into Fk through
''' KEIJYOU.
''' </summary>
Public Class FFutama1

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole development in a fixed order: circles, triangle strip, cut points, area
    ''' correction, scaling, segment lists, then the two files. Inputs go through Val, so text that
    ''' is not a number counts as 0. Any runtime error, or a NaN Area, jumps to Err.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        'エラー処理
        On Error GoTo Err

        ' CC serves as the "calculated" flag that Button3 reads and also as a scratch counter
        ' below. Clearing it here means a run that fails before the report is written blocks DXF
        ' export, even after an earlier success.
        Area = 0
        CC = 0
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)

        Dim D1 As Double
        Dim D2 As Double
        Dim L1 As Double
        Dim L2 As Double
        Dim Hx As Double
        Dim Angle As Double

        'D1,D2(外径)
        If RadioButton1.Checked = True Then
            ' With RadioButton1 checked (printed as 外径 in the report) the thickness is subtracted,
            ' otherwise it is added. Example: D1 text 100 and t = 2 give 98 or 102.
            D1 = Val(Me.TxtD1.Text) - Thick
            D2 = Val(Me.TxtD2.Text) - Thick
        Else
            D1 = Val(Me.TxtD1.Text) + Thick
            D2 = Val(Me.TxtD2.Text) + Thick
        End If

        '中心距離 
        '総円弧長1,2(内側、中心、外側)
        L1 = D1 * 3.14159265358979 / Sepa
        ' L1 and L2 are the arc length per division, π·D/Sepa; for example D1 = 98 and Sepa = 12
        ' give L1 ≈ 25.66. Hx puts the second circle's centre at half the centre distance.
        L2 = D2 * 3.14159265358979 / Sepa
        Hx = Val(TxtX.Text) / 2

        '円の分割角度
        Angle = 6.28318530717958 / Sepa

        'ステップ角
        Dim J As Short
        Dim I As Short
        Dim StepAngle As Double
        Dim S1 As Double
        Dim S2 As Double
        Dim JX As Double
        Dim JY As Double
        Dim Xc As Double
        Dim Yc As Double
        Dim Xd As Double
        Dim Yd As Double
        Dim A As Double
        Dim B As Double
        Dim C As Double

        ' Bounds follow from Sepa. A3 and A2 use 2·Sepa+1 entries. A1 is filled only at even
        ' indices up to Sepa/2. Xza/Yza hold Sepa+1 points per circle, so point Sepa lands at the
        ' same angle as point 0. XX/YY hold the 2·Sepa+3 strip points plus the cut-line points.
        Dim A2(Sepa * 2) As Double
        Dim A3(Sepa * 2 + 1) As Double
        Dim A1(Sepa / 2) As Double
        ReDim Xza(1, Sepa + 1)
        ReDim Yza(1, Sepa + 1)
        ReDim XX(0, (2.5 * Sepa) + 4)
        ReDim YY(0, (2.5 * Sepa) + 4)
        ReDim Ac(0, Sepa * 2 + 1)
        ReDim Bc(0, Sepa * 2 + 1)
        ReDim HXX(0, Sepa * 2 + 2)
        ReDim HYY(0, Sepa * 2 + 2)

        ''''ﾃﾞｰﾀの初期化
        ReDim X1(0, (Sepa * 4) + (Sepa / 2) + 8)
        ' The segment arrays are sized to Sepa*4+Sepa/2+8, the same value stored later in
        ' LineCount.
        ReDim Y1(0, (Sepa * 4) + (Sepa / 2) + 8)
        ReDim X2(0, (Sepa * 4) + (Sepa / 2) + 8)
        ReDim Y2(0, (Sepa * 4) + (Sepa / 2) + 8)
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        ' A single arc entry with zero sweep; ArcCount is set to 0 further down.
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        ' Circle D1 is centred at the origin, with points at J·Angle where Angle = 2π/Sepa. The
        ' next loop places circle D2 centred at (Hx, 0).
        For J = 0 To Sepa Step 1
            Xza(0, J) = D1 / 2 * Math.Cos(J * Angle)
            Yza(0, J) = D1 / 2 * Math.Sin(J * Angle)
        Next J

        For J = 0 To Sepa Step 1
            Xza(1, J) = D2 / 2 * Math.Cos(J * Angle) + Hx
            Yza(1, J) = D2 / 2 * Math.Sin(J * Angle)
        Next J

        '勾配を考慮して分割円弧長(斜め)L2(J)を求める
        For J = 0 To Sepa Step 1
            ' Even entries of A3 are plan distances between point J of one circle and point J of
            ' the other. Odd entries run from point J of circle 0 to point J+1 of circle 1.
            ' Example with D1 = D2 = 100 and X = 200: A3(0) = 150 − 50 = 100.
            A3((J * 2)) = Math.Sqrt((Xza(1, J) - Xza(0, J)) ^ 2 + (Yza(1, J) - Yza(0, J)) ^ 2)
            ' The last point has no J+1, so only even slot 2·Sepa is filled on that pass.
            If J < Sepa Then
                A3((J * 2) + 1) = Math.Sqrt((Xza(1, J + 1) - Xza(0, J)) ^ 2 + (Yza(1, J + 1) - Yza(0, J)) ^ 2)
            End If
        Next J

        '勾配長さ(分割円弧長)求める
        For J = 0 To Sepa * 2 Step 1
            ' Adds the height to each plan distance to get its true length: A3(0) = 100 with Hight
            ' = 75 gives A2(0) = 125.
            A2(J) = Math.Sqrt((A3(J)) ^ 2 + Hight ^ 2)
        Next J

        'ステップ角度を蛇腹表面の傾きを考慮して求める
        For J = 0 To Sepa / 2 Step 2
            ' First scales the plan distance by (Hx − x0)/(x1 − x0), keeping only the part between
            ' circle 0 and the plane x = Hx. The next loop turns this into true length with A2/A3.
            ' In the example: 100/100·(100 − 50) = 50, then 125·50/100 = 62.5. Only even J up to
            ' Sepa/2 are set, so odd entries of A1 stay 0.
            A1(J) = A3(J) / (Xza(1, J \ 2) - Xza(0, J \ 2)) * (Hx - Xza(0, J \ 2))
        Next J

        For J = 0 To Sepa / 2 Step 2
            A1(J) = A2(J) * A1(J) / A3(J)
        Next J

        ''''''''座標取得''''''''''''''''''''''''''''

        XX(0, 0) = 0
        ' Points 0 and 2 both sit at the origin and point 1 sits at (A2(0), 0), so the first cut
        ' point below needs only an X value.
        YY(0, 0) = 0

        XX(0, 1) = A2(0)
        YY(0, 1) = 0


        ' Zahyou_Keisan1/2 return through Ans1–Ans4, which are used here as the new point's X and
        ' Y, the step angle for the next call, and an area increment. The first call starts from
        ' step angle 0 at the origin.
        Call Zahyou_Keisan2(A2(0), A2(1), L2, 0, 0, 0)

        StepAngle = Ans3
        Area = Ans4

        XX(0, 2) = 0
        YY(0, 2) = 0
        XX(0, 3) = Ans1
        YY(0, 3) = Ans2

        '内側
        For J = 1 To Sepa * 2 Step 2

            ' Each pass adds two points. The call given L1 writes index J+3, which is even; the
            ' call given L2 writes index J+4, which is odd. So even-indexed points from 2 upward
            ' come from L1 calls and odd ones from L2 calls. StepAngle must pass from each call to
            ' the next in exactly this order.
            Call Zahyou_Keisan1(A2(J), A2(J + 1), L1, StepAngle, XX(0, J + 2), YY(0, J + 2))
            StepAngle = Ans3
            Area = Area + Ans4
            XX(0, J + 3) = Ans1
            YY(0, J + 3) = Ans2

            '外側
            If J < Sepa * 2 - 1 Then
                '外側
                Call Zahyou_Keisan2(A2(J + 1), A2(J + 2), L2, StepAngle, XX(0, J + 3), YY(0, J + 3))
                ' This call is skipped on the last pass, so the strip ends at index 2·Sepa+2,
                ' written by the L1 call.
                StepAngle = Ans3
                Area = Area + Ans4
                XX(0, J + 4) = Ans1
                YY(0, J + 4) = Ans2
            End If
        Next J

        ' The first cut point is A1(0) along the X axis from the origin: 62.5 in the example.
        XX(0, Sepa * 2 + 3) = XX(0, 0) + A1(0)
        YY(0, Sepa * 2 + 3) = 0

        For J = 1 To Sepa / 4

            ' Each further cut point moves from point J·2+2 toward point J·2+1 by the fraction
            ' A1(J·2)/A2(J·2) of that segment, for J = 1 to Sepa/4.
            XX(0, Sepa * 2 + 3 + J) = XX(0, (J * 2) + 2) + ((XX(0, (J * 2) + 1) - XX(0, (J * 2) + 2)) / A2(J * 2)) * A1(J * 2)
            YY(0, Sepa * 2 + 3 + J) = YY(0, (J * 2) + 2) + ((YY(0, (J * 2) + 1) - YY(0, (J * 2) + 2)) / A2(J * 2)) * A1(J * 2)

        Next J

        CC = 0

        ' J counts down from Sepa to 3·Sepa/4 while CC counts up from 0. This reuses the first
        ' quarter's A1 values in mirror order, and the results follow straight on from index
        ' 2·Sepa+Sepa/4+4.
        For J = Sepa To Sepa / 4 * 3 Step -1

            XX(0, Sepa * 2 + Sepa / 4 + 4 + CC) = XX(0, (J * 2) + 2) + ((XX(0, (J * 2) + 1) - XX(0, (J * 2) + 2)) / A2(J * 2)) * A1(CC * 2)
            YY(0, Sepa * 2 + Sepa / 4 + 4 + CC) = YY(0, (J * 2) + 2) + ((YY(0, (J * 2) + 1) - YY(0, (J * 2) + 2)) / A2(J * 2)) * A1(CC * 2)
            CC = CC + 1

        Next J
        ' CC is cleared again so that it stays 0 until the run completes.
        CC = 0

        '展開面積

        For J = 2 To Sepa / 2 Step 2

            ' For each even J up to Sepa/2, point C lies on segment J+2→J+1 and point D on segment
            ' J→J−1, both placed by A1 as above. The two triangles (J−1, D, C) and (J+1, C, J−1)
            ' fill the region between the cut segment D–C and the edge J−1→J+1, and that region is
            ' taken off Area.
            JX = (XX(0, J + 1) - XX(0, J + 2))  '分割円弧長に対する　座標変化量X
            JY = (YY(0, J + 1) - YY(0, J + 2))  '分割円弧長に対する　座標変化量Y

            S1 = (XX(0, J - 1) - XX(0, J))
            S2 = (YY(0, J - 1) - YY(0, J))
            Xc = XX(0, J + 2) + A1(J) * JX / A2(J)
            Yc = YY(0, J + 2) + A1(J) * JY / A2(J)
            Xd = XX(0, J) + A1(J - 2) * S1 / A2(J - 2)
            Yd = YY(0, J) + A1(J - 2) * S2 / A2(J - 2)
            A = Math.Sqrt((XX(0, J - 1) - Xd) ^ 2 + (YY(0, J - 1) - Yd) ^ 2)
            B = Math.Sqrt((Xc - Xd) ^ 2 + (Yc - Yd) ^ 2)
            C = Math.Sqrt((XX(0, J - 1) - Xc) ^ 2 + (YY(0, J - 1) - Yc) ^ 2)
            ' Heron's formula: S is the half-perimeter and the area is √(S(S−A)(S−B)(S−C)),
            ' doubled before it is subtracted. A 3-4-5 triangle gives S = 6 and area 6, so Area
            ' drops by 12. If rounding makes the product negative, the root is NaN, which the
            ' check before the report catches.
            S = (A + B + C) / 2
            Area = Area - Math.Sqrt(S * (S - A) * (S - B) * (S - C)) * 2

            A = Math.Sqrt((XX(0, J + 1) - Xc) ^ 2 + (YY(0, J + 1) - Yc) ^ 2)
            B = Math.Sqrt((XX(0, J + 1) - XX(0, J - 1)) ^ 2 + (YY(0, J + 1) - YY(0, J - 1)) ^ 2)
            C = Math.Sqrt((XX(0, J - 1) - Xc) ^ 2 + (YY(0, J - 1) - Yc) ^ 2)
            S = (A + B + C) / 2
            Area = Area - Math.Sqrt(S * (S - A) * (S - B) * (S - C)) * 2

        Next J

        ' Area is final here, before WeigthCalc runs; Weigth is printed in the report.
        Call WeigthCalc()
        '縮尺計算

        XMAX = 0
        ' Only the strip points 0 to 2·Sepa+2 are scanned. XMIN and YMIN start at 2000 and 1000,
        ' so points that all lie beyond those values leave the starting values unchanged.
        YMAX = 0
        XMIN = 2000
        YMIN = 1000

        For I = 0 To Sepa * 2 + 2 Step 1
            If XX(0, I) > XMAX Then XMAX = XX(0, I)
            If YY(0, I) > YMAX Then YMAX = YY(0, I)

            If XX(0, I) < XMIN Then XMIN = XX(0, I)
            If YY(0, I) < YMIN Then YMIN = YY(0, I)
        Next I

        ' A margin of 5 is added to each extent, and the shift below moves the minimum to 5.
        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5

        'データの原点補正

        For I = 0 To Sepa * 2 + Sepa / 2 + 4 Step 1
            ' This shift covers the cut points as well, so the strip and the cut line keep their
            ' relative positions.
            XX(0, I) = XX(0, I) - XMIN + 5
            YY(0, I) = YY(0, I) - YMIN + 5
        Next I

        ' Red is the larger extent divided by 100; for example, 400 × 200 gives Red = 4.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100

        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If


        'プロット（直線用データの設定）
        X1(0, 0) = XX(0, 0)
        ' Segments 0–2 are the first triangle: 0→1, 2→3 and 1→3.
        Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 1)
        Y2(0, 0) = YY(0, 1)


        X1(0, 1) = XX(0, 2)
        Y1(0, 1) = YY(0, 2)
        X2(0, 1) = XX(0, 3)
        Y2(0, 1) = YY(0, 3)


        X1(0, 2) = XX(0, 1)
        Y1(0, 2) = YY(0, 1)
        X2(0, 2) = XX(0, 3)
        Y2(0, 2) = YY(0, 3)

        'Line Data

        For I = 1 To Sepa * 2 Step 2

            ' On each pass, segment I+2 joins odd point I+2 to even point I+3, and segment I+3
            ' joins the even points I+1 and I+3. The block offset by 2·Sepa+4 holds I+3→I+4 and
            ' the odd-to-odd edge I+2→I+4; it is skipped on the last pass, like the L2 call.
            X1(0, I + 2) = XX(0, I + 2)
            Y1(0, I + 2) = YY(0, I + 2)
            X2(0, I + 2) = XX(0, I + 3)
            Y2(0, I + 2) = YY(0, I + 3)

            X1(0, I + 3) = XX(0, I + 1)
            Y1(0, I + 3) = YY(0, I + 1)
            X2(0, I + 3) = XX(0, I + 3)
            Y2(0, I + 3) = YY(0, I + 3)

            '横
            If I < Sepa * 2 - 1 Then

                X1(0, Sepa * 2 + I + 4) = XX(0, I + 3)
                Y1(0, Sepa * 2 + I + 4) = YY(0, I + 3)

                X2(0, Sepa * 2 + I + 4) = XX(0, I + 4)
                Y2(0, Sepa * 2 + I + 4) = YY(0, I + 4)

                X1(0, Sepa * 2 + I + 5) = XX(0, I + 2)
                Y1(0, Sepa * 2 + I + 5) = YY(0, I + 2)

                X2(0, Sepa * 2 + I + 5) = XX(0, I + 4)
                Y2(0, Sepa * 2 + I + 5) = YY(0, I + 4)

            End If

        Next I

        'Line Data

        For I = Sepa * 2 + 3 To Sepa * 2 + Sepa / 4 + 2

            ' The cut-line segments start at index 4·Sepa+8. The two runs join points I→I+1 inside
            ' each run only, so no segment links the end of the first run to the start of the
            ' second.
            X1(0, Sepa * 2 + I + 5) = XX(0, I)          'Dot
            Y1(0, Sepa * 2 + I + 5) = YY(0, I)

            X2(0, Sepa * 2 + I + 5) = XX(0, I + 1)      'Dot
            Y2(0, Sepa * 2 + I + 5) = YY(0, I + 1)

        Next I

        For I = Sepa * 2 + Sepa / 4 + 4 To Sepa * 2 + Sepa / 2 + 3

            X1(0, Sepa * 2 + I + 5) = XX(0, I)          'Dot
            Y1(0, Sepa * 2 + I + 5) = YY(0, I)

            X2(0, Sepa * 2 + I + 5) = XX(0, I + 1)      'Dot
            Y2(0, Sepa * 2 + I + 5) = YY(0, I + 1)

        Next I

        '------------------------------------------------------
        '本体展開の場合

        '展開線数
        ArcCount = 0
        PicCount = 0
        ' LineCount equals the upper bound given to X1..Y2 above.
        LineCount = Sepa * 4 + Sepa / 2 + 8
        ''''ﾃﾞｰﾀの初期化終わり

        '計算結果のファイル書き込み 
        If Double.IsNaN(Area) Then
            ' A NaN Area is raised as error number 6 and handled like any runtime error, before
            ' either file is opened.
            Err.Number = 6
            GoTo Err
        End If

        ' File number 1 serves both outputs, so it has to be closed before SAVE.TMP reuses it.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)

        PrintLine(1, TAB(20), "＊＊＊　二又管_1 展開データ　＊＊＊")
        PrintLine(1)

        '１.口径（外径）
        Print(1, TAB(20), "1.口径  mm                 D1= " & TxtD1.Text)
        ' Print does not end the line, so the diameter kind lands on the same line as D1.
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If

        '2.口径（外径）
        PrintLine(1, TAB(20), "2.口径  mm                 D2= " & TxtD2.Text)

        '3.高さ
        PrintLine(1, TAB(20), "3.高さ  mm                  H= " & TxtH.Text)

        '4.中心距離  mm              X= 
        PrintLine(1, TAB(20), "4.中心距離  mm              X= " & TxtX.Text)

        '5.口径分割数  
        PrintLine(1, TAB(20), "5.口径分割数  　　          S= " & TxtS.Text)

        '6.板厚 mm
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)

        '7.展開面積 
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))

        '8.部材質量
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")

        PrintLine(1, TAB(20), "・分割円弧長さ mm          L1= " & Format(L1, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L2= " & Format(L2, "####0.0"))
        PrintLine(1)


        '９^.中心展開長さ
        PrintLine(1, TAB(20), " No. L (mm)")
        ' Lists every A2 entry; even J are point-to-matching-point lengths and odd J the
        ' diagonals.
        For J = 0 To Sepa * 2 Step 1
            Print(1, TAB(20), Format(J, "##0"))
            PrintLine(1, TAB(50), Format(A2(J), "####0.0"))
        Next J
        PrintLine(1)

        '１0.内側円弧長さ・外側円弧長さ
        PrintLine(1, TAB(20), " No.", TAB(40), "LL (mm)")
        ' Only even A1 entries are set, so J/2 numbers them from 0 to Sepa/4.
        For J = 0 To Sepa / 2 Step 2
            Print(1, TAB(20), Format(J / 2, "##0"))
            PrintLine(1, TAB(50), Format(A1(J), "####0.0"))
        Next J

        FileClose(1)

        '展開図印刷用データ作成
        Call Print_C()

        '表を印刷フラグ

        CC = 1
        '---------------------------------------------------
        'データ書き込み

        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        ' The layout written is: form name, 1, the count 6, the two radio states, then index/value
        ' pairs 0–5 for D1, D2, H, X, S and t.
        PrintLine(1, "FFutama1")
        PrintLine(1, 1)
        '---------------------------------------------------
        PrintLine(1, 6)   '(１(6ﾃﾞｰﾀ数))
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)  '(2-1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)  '(2-2)
        End If
        PrintLine(1, 0)
        PrintLine(1, Me.TxtD1.Text)
        PrintLine(1, 1)
        PrintLine(1, Me.TxtD2.Text)
        PrintLine(1, 2)   '(４ 数値)
        PrintLine(1, Me.TxtH.Text)

        PrintLine(1, 3)
        PrintLine(1, Me.TxtX.Text)

        PrintLine(1, 4)
        PrintLine(1, Me.TxtS.Text)
        PrintLine(1, 5)
        PrintLine(1, Me.TxtT.Text)

        FileClose(1)
        File_S = 1


        Exit Sub
Err:
        ' Reached from On Error or from the NaN check; the message comes from Err_Message and
        ' focus returns to D1.
        Err_Message(Err.Number)
        Me.TxtD1.Focus()
    End Sub

    ''' <summary>
    ''' Exports the last calculation as DXF. Flagp from DOut_Check decides whether to go on, and CC
    ''' = 0 sends the user to CalCheck instead, so XX/YY are drawn only after Button1 has finished.
    ''' The lines go to layer 0-0 and the rebuilt outline to layer 0-1, between DXF_Kaishi and
    ''' DXF_End, with DXFKakidashi run last.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'エラー処理
        On Error GoTo Err

        Call DOut_Check()
        If Flagp = 0 Then Exit Sub

        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        Call Start()
        II = 0
        Call DXF_Kaishi()
        ''''''''Line Data
        '１直線

        Layer = "0-0"

        ' Segment 0→1 is split at cut point 2·Sepa+3: DXF_Line from the origin to the cut,
        ' DXF_Line_d from the cut to point 1.
        Call DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, Sepa * 2 + 3), YY(0, Sepa * 2 + 3))

        Call DXF_Line_d(Layer, XX(0, Sepa * 2 + 3), YY(0, Sepa * 2 + 3), XX(0, 1), YY(0, 1))
        Call DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))


        Call DXF_Line_d(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))

        Dim J As Short
        Dim Cnt As Short

        'Line Data
        For J = 1 To Sepa * 2 Step 2

            If J <> Sepa * 2 - 1 Then

                '横
                Call DXF_Line_d(Layer, XX(0, J + 2), YY(0, J + 2), XX(0, J + 3), YY(0, J + 3))

            Else
                ' On the last pass, segment 2·Sepa+1→2·Sepa+2 is split at cut point
                ' 2·Sepa+Sepa/4+4, which Button1 placed on that segment. As with the first
                ' segment, the part next to the even point uses DXF_Line and the rest uses
                ' DXF_Line_d.
                X1t = XX(0, J + 2)
                Y1t = YY(0, J + 2)

                X2t = XX(0, Sepa * 2 + Sepa / 4 + 4)
                Y2t = YY(0, Sepa * 2 + Sepa / 4 + 4)

                Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

                X1t = X2t
                Y1t = Y2t

                X2t = XX(0, J + 3)
                Y2t = YY(0, J + 3)

                Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            End If

            '横
            Call DXF_Line(Layer, XX(0, J + 1), YY(0, J + 1), XX(0, J + 3), YY(0, J + 3))

            '横
            If J < Sepa * 2 - 1 Then

                Call DXF_Line_d(Layer, XX(0, J + 3), YY(0, J + 3), XX(0, J + 4), YY(0, J + 4))

                ' Odd-to-odd edges use DXF_Line only for J from Sepa/2−1 up to, but not including,
                ' 1.5·Sepa−1. For Sepa = 8 that is J = 3, 5, 7 and 9, the same edges recorded in
                ' the slope loop below.
                If J < Sepa / 2 - 1 Or J >= Sepa * 1.5 - 1 Then

                    Call DXF_Line_d(Layer, XX(0, J + 2), YY(0, J + 2), XX(0, J + 4), YY(0, J + 4))
                Else

                    Call DXF_Line(Layer, XX(0, J + 2), YY(0, J + 2), XX(0, J + 4), YY(0, J + 4))
                End If

            End If
        Next J


        For J = Sepa * 2 + 3 To Sepa * 2 + Sepa / 4 + 2

            Call DXF_Line(Layer, XX(0, J), YY(0, J), XX(0, J + 1), YY(0, J + 1))         '装飾直線

        Next J

        For J = Sepa * 2 + Sepa / 4 + 4 To Sepa * 2 + Sepa / 2 + 3

            Call DXF_Line(Layer, XX(0, J), YY(0, J), XX(0, J + 1), YY(0, J + 1))         '装飾直線

        Next J

        '勾配表面加工のための角度データ
        Cnt = 0


        ' Aconst/Bconst are stored in walking order: the first segment up to the cut, the first
        ' cut run, the middle odd-to-odd edges, the second cut run reversed, the last segment from
        ' its cut point, then the even points back from 2·Sepa+2 to 2. For Sepa = 8 that makes
        ' 1+2+4+2+1+8 = 18 lines, Cnt 0 to 17 = Sepa·2+1, which is what the intersection step
        ' expects.
        Call DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, Sepa * 2 + 3), YY(0, Sepa * 2 + 3))


        Ac(0, Cnt) = Aconst
        Bc(0, Cnt) = Bconst

        For J = Sepa * 2 + 3 To Sepa * 2 + Sepa / 4 + 2

            Cnt = Cnt + 1
            Call DXF_Katamuki_2(XX(0, J), YY(0, J), XX(0, J + 1), YY(0, J + 1))
            Ac(0, Cnt) = Aconst
            Bc(0, Cnt) = Bconst

        Next J

        For J = 1 To Sepa * 2 Step 2

            If J < Sepa * 2 - 1 Then

                '横

                If J < Sepa / 2 - 1 Or J >= Sepa * 1.5 - 1 Then

                Else

                    Cnt = Cnt + 1
                    Call DXF_Katamuki_2(XX(0, J + 2), YY(0, J + 2), XX(0, J + 4), YY(0, J + 4))

                    'ﾃﾞｰﾀの配列格納

                    Ac(0, Cnt) = Aconst
                    Bc(0, Cnt) = Bconst

                End If

            End If

        Next J


        ' The second cut run is walked backwards so that each line starts where the previous one
        ' ended.
        For J = Sepa * 2 + Sepa / 2 + 3 To Sepa * 2 + Sepa / 4 + 4 Step -1     '装飾直線
            Cnt = Cnt + 1
            Call DXF_Katamuki_2(XX(0, J + 1), YY(0, J + 1), XX(0, J), YY(0, J))
            Ac(0, Cnt) = Aconst
            Bc(0, Cnt) = Bconst

        Next J

        Cnt = Cnt + 1
        J = Sepa * 2 - 1
        Call DXF_Katamuki_2(XX(0, Sepa * 2 + Sepa / 4 + 4), YY(0, Sepa * 2 + Sepa / 4 + 4), XX(0, J + 3), YY(0, J + 3))

        Ac(0, Cnt) = Aconst
        Bc(0, Cnt) = Bconst

        For J = Sepa * 2 - 1 To 0 Step -2

            Cnt = Cnt + 1
            Call DXF_Katamuki_2(XX(0, J + 3), YY(0, J + 3), XX(0, J + 1), YY(0, J + 1))
            Ac(0, Cnt) = Aconst
            Bc(0, Cnt) = Bconst

        Next J


        ' Each corner is the intersection of two consecutive lines y = Ac·x + Bc, found as x =
        ' (Bc₂ − Bc₁)/(Ac₁ − Ac₂). HXX(0) pairs the last line with the first, so the polygon
        ' closes.
        Layer = "0-1"

        'データ計算
        HXX(0, 0) = (Bc(0, Sepa * 2 + 1) - Bc(0, 0)) / (Ac(0, 0) - Ac(0, Sepa * 2 + 1))
        HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)

        For J = 0 To Sepa * 2 Step 1

            HXX(0, J + 1) = ((Bc(0, J + 1) - Bc(0, J)) / (Ac(0, J) - Ac(0, J + 1)))
            HYY(0, J + 1) = Ac(0, J + 1) * HXX(0, J + 1) + Bc(0, J + 1)
        Next J




        'Line Data
        For J = 0 To Sepa * 2 Step 1
            ' Draws 2·Sepa+1 edges through the corners; the call after the loop adds the closing
            ' edge back to corner 0.
            Call DXF_Line_p(Layer, HXX(0, J), HYY(0, J), HXX(0, J + 1), HYY(0, J + 1))
        Next J

        'Line Data
        Call DXF_Line_p(Layer, HXX(0, Sepa * 2 + 1), HYY(0, Sepa * 2 + 1), HXX(0, 0), HYY(0, 0))

        Call DXF_End()

        Call DXFKakidashi()
        Exit Sub
Err:
        Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Loads the illustration from Path and seeds S and t with TxtSg and TxtTg. TxtS_LostFocus also
    ''' falls back to TxtSg.
    ''' </summary>
    Private Sub FFutama1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'ファイル選択
        Me.PictureBox1.Image = System.Drawing.Image.FromFile(Path + "manual/futama1.gif")

        'グローバル変数初期化
        Me.TxtS.Text = TxtSg
        Me.TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Each label click opens Calc on one box: Index records the box by its TabIndex and Cald
    ''' carries the text. FFutama1_Activated writes the answer back.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

        '面積計算呼出
        Index = Me.TxtD1.TabIndex
        Cald = Me.TxtD1.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        '面積計算呼出
        Index = Me.TxtD2.TabIndex
        Cald = Me.TxtD2.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        '面積計算呼出
        Index = Me.TxtH.TabIndex
        Cald = Me.TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        '面積計算呼出
        Index = Me.TxtX.TabIndex
        Cald = Me.TxtX.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        '面積計算呼出
        Index = Me.TxtS.TabIndex
        Cald = Me.TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        '面積計算呼出
        Index = Me.TxtT.TabIndex
        Cald = Me.TxtT.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' Runs on every activation. Indices 0 to 5 map to TxtD1, TxtD2, TxtH, TxtX, TxtS and TxtT, so
    ''' the round trip works only while those boxes keep TabIndex 0 to 5 in that order; index 6 sets
    ''' the radio pair from Cald and Caldr. Resetting Index to 99 stops later activations from
    ''' overwriting a box.
    ''' </summary>
    Private Sub FFutama1_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        '面積計算からの入力

        If Index = 0 Then Me.TxtD1.Text = Cald : Me.TxtD1.Focus()
        If Index = 1 Then Me.TxtD2.Text = Cald : Me.TxtD2.Focus()
        If Index = 2 Then Me.TxtH.Text = Cald : Me.TxtH.Focus()
        If Index = 3 Then Me.TxtX.Text = Cald : Me.TxtX.Focus()
        If Index = 4 Then Me.TxtS.Text = Cald : Me.TxtS.Focus()
        If Index = 5 Then Me.TxtT.Text = Cald : Me.TxtT.Focus()
        If Index = 6 Then Me.RadioButton1.Checked = Cald : Me.RadioButton2.Checked = Caldr
        Cald = "0"
        Index = 99
    End Sub

    ''' <summary>
    ''' Go_Calc works on the shared Atai, and whatever it leaves there replaces the box text before
    ''' the Scheck test.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        '計算実行
        Atai = Me.TxtS.Text
        Call Go_Calc()
        Me.TxtS.Text = Atai

        ' An entry, empty or not, whose Scheck ends as 0, after Val or TxtS_Check, is replaced by the
        ' default TxtSg and focus returns to the box.
        Scheck = Val(Me.TxtS.Text)
        Call TxtS_Check()
        If Scheck = 0 Then Me.TxtS.Focus() : Me.TxtS.Text = TxtSg
    End Sub

    ''' <summary>
    ''' The same Atai round trip through Go_Calc as TxtS, without the zero check.
    ''' </summary>
    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        '計算実行
        Atai = Me.TxtD1.Text
        Call Go_Calc()
        Me.TxtD1.Text = Atai
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        '計算実行
        Atai = Me.TxtD2.Text
        Call Go_Calc()
        Me.TxtD2.Text = Atai
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        '計算実行
        Atai = Me.TxtH.Text
        Call Go_Calc()
        Me.TxtH.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        '計算実行
        Atai = Me.TxtT.Text
        Call Go_Calc()
        Me.TxtT.Text = Atai
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        '計算実行
        Atai = Me.TxtX.Text
        Call Go_Calc()
        Me.TxtX.Text = Atai
    End Sub

    Private Sub FFutama1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MFlag picks the help text that Go_Massage puts in Massage: 9 for the form, 2 for the
        ' entry boxes, 1 for the labels, 5 for the picture.
        MFlag = 9
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Draws an elevation sketch into Fk from D1, D2, H and X. Lines are held as slope/intercept
    ''' pairs and endpoints are their intersections, mapped by x → KX + x and y → 2·KX − y.
    ''' </summary>
    Private Sub KEIJYOU()

        Dim D1 As Double
        Dim D2 As Double
        Dim M As Double
        Dim N As Double
        Dim Hight As Double
        Dim Xc As Double


        ' Fk stays hidden while entries 1 to 10 of the shared X1..Y2 arrays are refilled,
        ' replacing what Button1 left there.
        Fk.Hide()
        D1 = Val(Me.TxtD1.Text)
        D2 = Val(Me.TxtD2.Text)
        Hight = Val(Me.TxtH.Text)
        Xc = Val(Me.TxtX.Text)

        'Polar Function
        M = Math.Sqrt(Hight ^ 2 + (Xc / 2) ^ 2)
        ' With Hight = 75 and X = 200: M = 125, N = atan(2.667) ≈ 1.212, then (π − 1.212)/2 ≈
        ' 0.965.
        N = Math.Atan(Xc / Hight)
        N = (3.14159265358979 - N) / 2

        ''''ﾃﾞｰﾀの初期化
        ReDim X1(0, 10)
        ReDim X2(0, 10)
        ReDim Y1(0, 10)
        ReDim Y2(0, 10)
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 100
        H(0) = 100
        Startangle(0) = 0
        Sweepangle(0) = 0

        Red = 1
        ' Red is the larger of 2·(M·cos N + D1/2) and M·sin N + D1/2, divided by 200. With D1 =
        ' 100 this compares ≈242.5 with ≈152.7, so Red ≈ 1.21. A zero M leaves Red at 1.
        If M <> 0 Then

            If 2 * (M * Math.Cos(N) + D1 / 2) > M * Math.Sin(N) + D1 / 2 Then
                Red = 2 * (M * Math.Cos(N) + D1 / 2) / 200
            Else
                Red = (M * Math.Sin(N) + D1 / 2) / 200
            End If

        End If

        Dim KX As Double

        ' KX sets the mapped origin (KX, 2·KX), about (152, 303) in the example.
        KX = 125 * Red

        Dim LX1 As Double
        Dim LY1 As Double
        Dim LX2 As Double
        Dim LY2 As Double

        Dim CaseX1 As Double
        Dim CaseY1 As Double
        Dim CaseX2 As Double
        Dim CaseY2 As Double
        Dim CaseX3 As Double
        Dim CaseY3 As Double

        ' The line y = (Hight/(X/2))·x passes through the origin and reaches (X/2, Hight).
        LX1 = Hight / (Xc / 2)
        LY1 = 0

        ' A1, B1, A2 and B2 are not declared in this method, so they are shared variables, not
        ' Button1's arrays. A1's line passes through (−D2/2, 0) and (X/2 − D1/2, Hight); A2's
        ' passes through (D2/2, 0) and (X/2 + D1/2, Hight). In the example A1 = 0.75 and B1 =
        ' 37.5.
        A1 = Hight / (D2 / 2 + Xc / 2 - D1 / 2)
        B1 = D2 / 2 * (A1)

        A2 = Hight / (Xc / 2 + D1 / 2 - D2 / 2)
        B2 = -D2 / 2 * (A2)


        ' The horizontal line y = Hight.
        LX2 = 0
        LY2 = Hight

        'Line Data

        CaseX1 = -Hight / (Xc / 2)
        ' The Case lines mirror the lines above in x = 0: slopes are negated and intercepts kept,
        ' so CaseY2 = B1 and CaseY3 = B2.
        CaseY1 = 0

        CaseX2 = -Hight / (D2 / 2 + Xc / 2 - D1 / 2)
        CaseY2 = D2 / 2 * (A1)

        CaseX3 = -Hight / (Xc / 2 + D1 / 2 - D2 / 2)
        CaseY3 = -D2 / 2 * (A2)

        ' A line and its mirror meet on x = 0 at y = B1 (37.5 in the example). X2(0,1) meets y =
        ' Hight at x = (Hight − B1)/A1 = 50.
        X1(0, 1) = (CaseY2 - B1) / (A1 - CaseX2)
        Y1(0, 1) = CaseX2 * X1(0, 1) + CaseY2

        X2(0, 1) = (LY2 - B1) / (A1 - LX2)
        Y2(0, 1) = LX2 * X2(0, 1) + LY2

        '原点座標設定
        X1(0, 1) = KX + X1(0, 1)
        Y1(0, 1) = (2 * KX) - Y1(0, 1)

        X2(0, 1) = KX + X2(0, 1)
        Y2(0, 1) = (2 * KX) - Y2(0, 1)

        X1(0, 2) = (KX) + D2 / 2
        Y1(0, 2) = (2 * KX)

        X2(0, 2) = (LY2 - B2) / (A2 - LX2)
        Y2(0, 2) = LX2 * X2(0, 2) + LY2

        '原点座標設定
        X2(0, 2) = (KX) + X2(0, 2)
        Y2(0, 2) = (2 * KX) - Y2(0, 2)

        X1(0, 3) = X2(0, 1)
        Y1(0, 3) = Y2(0, 1)

        X2(0, 3) = X2(0, 2)
        Y2(0, 3) = Y2(0, 2)

        X1(0, 4) = (KX) - D2 / 2
        Y1(0, 4) = (2 * KX)

        X2(0, 4) = (KX) + D2 / 2
        Y2(0, 4) = (2 * KX)

        'Circle Data
        X1(0, 5) = (CaseY2 - B1) / (A1 - CaseX2)
        Y1(0, 5) = CaseX2 * X1(0, 5) + CaseY2

        ' The mirrored line meets y = Hight at x = (Hight − CaseY2)/CaseX2, which is −50 in the
        ' example.
        X2(0, 5) = (LY2 - CaseY2) / (CaseX2 - LX2)
        Y2(0, 5) = LX2 * X2(0, 5) + LY2

        '原点座標設定
        X1(0, 5) = (KX) + X1(0, 5)
        Y1(0, 5) = (2 * KX) - Y1(0, 5)

        X2(0, 5) = (KX) + X2(0, 5)
        Y2(0, 5) = (2 * KX) - Y2(0, 5)

        'Circle Data
        X1(0, 6) = (KX) - D2 / 2
        Y1(0, 6) = (2 * KX)

        X2(0, 6) = (LY2 - CaseY3) / (CaseX3 - LX2)
        Y2(0, 6) = LX2 * X2(0, 6) + LY2

        X2(0, 6) = (KX) + X2(0, 6)
        Y2(0, 6) = (2 * KX) - Y2(0, 6)

        'Line Data
        X1(0, 7) = X2(0, 5)
        Y1(0, 7) = Y2(0, 5)

        X2(0, 7) = X2(0, 6)
        Y2(0, 7) = Y2(0, 6)

        X1(0, 8) = (B1 - CaseY2) / (CaseX2 - A1)
        Y1(0, 8) = A1 * X1(0, 8) + B1

        '原点座標設定
        X1(0, 8) = (KX) + X1(0, 8)
        Y1(0, 8) = (2 * KX) - Y1(0, 8)

        'Circle Data
        X2(0, 8) = (KX)
        Y2(0, 8) = (2 * KX)

        'Circle Data
        X1(0, 9) = (KX)
        Y1(0, 9) = (2 * KX)

        ' Entries 9 and 10 run from the mapped origin to where the centre line and its mirror meet
        ' y = Hight, at x = ±X/2.
        X2(0, 9) = (LY2 - LY1) / (LX1 - LX2)
        Y2(0, 9) = LX2 * X2(0, 9) + LY2

        '原点座標設定
        X2(0, 9) = (KX) + X2(0, 9)
        Y2(0, 9) = (2 * KX) - Y2(0, 9)

        'Circle Data
        X1(0, 10) = (KX)
        Y1(0, 10) = (2 * KX)

        X2(0, 10) = (LY2 - CaseY1) / (CaseX1 - LX2)
        Y2(0, 10) = LX2 * X2(0, 10) + LY2

        X2(0, 10) = (KX) + X2(0, 10)
        Y2(0, 10) = (2 * KX) - Y2(0, 10)

        '描画エリア設定
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 8
        DotCounts = 10

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        Call KEIJYOU()

    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        Me.TxtMassage.Text = Massage
    End Sub

End Class
