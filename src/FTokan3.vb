' Computes flat development patterns for a branch pipe joined to a main pipe at angle C with
' offset X, and turns them into a printed report, screen line lists and DXF output. Button1 reads
' the text boxes and fills the shared LENG/WIDE arrays; row 0 is printed as the main-pipe data and
' row 1 as the branch data. It then derives areas and weights through WeigthCalc, writes
' BANKIN.TMP and SAVE.TMP, and sets CC to 1. Button3 stops with CalCheck while CC is 0, so it
' depends on Button1 having filled those shared arrays; it then writes both outlines and offset
' copies through the DXF routines. Label clicks hand a field to Calc through Index and Cald,
' FTokan3_Activated writes the result back, and KEIJYOU draws a side-view sketch into the same
' X1/Y1/X2/Y2 arrays.
Option Strict Off
Option Explicit On
Public Class FTokan3
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds both developments from the current inputs. Every array it sizes is shared, so it must
    ''' run before Button3 or any drawing that reads LENG, WIDE or the line arrays. All point
    ''' indices run 0..Sepa, with point Sepa at angle 2π repeating point 0.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim jj, kk As Short
        Dim SUM, AA1 As Double

        On Error GoTo error_trap
        ReDim LENGXmax(1)
        ReDim WIDEXmax(1)
        Area1 = 0
        Area2 = 0

        Dim Len1 As Double
        Dim M, MX As Double
        Dim Len2, Len3, Len4, A, D, DD21, dd1a, D1A, WQ, WA1 As Double
        Dim E0, E1, E2, Sub1, E3, Sub2, DDD1 As Double
        Dim KA As Double
        Dim XE As Double
        Len1 = Val(TxtL.Text)
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        ' WIDTH1 and WIDTH2 are scratch rows reused three times: first for the outer and inner
        ' branch lengths, then for the main-pipe axial positions, then for the rotated row-0
        ' outline used in the area sum.
        Dim WIDTH1(Sepa) As Double
        Dim WIDTH2(Sepa) As Double
        ReDim LENG(1, Sepa)
        ReDim WIDE(1, Sepa)
        ' Each row holds Sepa outline segments plus up to five extra lines, hence the Sepa + 4
        ' bound.
        ReDim X1(1, Sepa + 4)
        ReDim Y1(1, Sepa + 4)
        ReDim X2(1, Sepa + 4)
        ReDim Y2(1, Sepa + 4)
        ' A single zero-sweep arc entry; ArcCount is set to 0 further down.
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0
        ' RadioButton1 means D1 and D2 are outer diameters, which is how the report labels them.
        ' Either way D1A and DDD1 end up as outer diameters, E0 as the branch inner diameter, and
        ' dd1a and DD21 as outer diameter minus t, the mid-wall size. Example with t = 2 and D1 =
        ' 100: outer gives D1A = 100 and dd1a = 98; inner gives D1A = 104 and dd1a = 102.
        If (RadioButton1.Checked = True) Then
            dd1a = Val(TxtD1.Text) - Thick
            D = Val(TxtD1.Text)
            A = Thick
            D1A = Val(TxtD1.Text)
            DD21 = Val(TxtD2.Text) - Thick
            E0 = Val(TxtD2.Text) - Thick * 2
            DDD1 = Val(TxtD2.Text)
        Else
            dd1a = Val(TxtD1.Text) + Thick
            D = Val(TxtD1.Text)
            A = 0
            D1A = Val(TxtD1.Text) + Thick * 2
            DD21 = Val(TxtD2.Text) + Thick
            E0 = Val(TxtD2.Text)
            DDD1 = Val(TxtD2.Text) + Thick * 2
        End If
        ' CR holds angle C in radians; the test against 90 further down compares the text value,
        ' not CR.
        CR = Val(TxtC.Text) * Pi / 180
        ' Shortens the branch length by DDD1/2 / tan(CR). For example, DDD1 = 50 at 45° removes
        ' 25, while at 90° tan is huge and almost nothing is removed. A negative result is clamped
        ' to 0.
        Len1 = Len1 - DDD1 / 2 / Math.Tan(CR)
        If Len1 < 0 Then Len1 = 0
        ' Angular step per division: Sepa = 12 gives π/6, or 30°.
        WQ = 2 * Pi / Sepa
        '<!>◆◇平板　展開DD２
        If RadioButton3.Checked = True Then
            ' DD1 is the main-pipe circumference used as the row-0 width: mid-wall when
            ' RadioButton3 is checked (printed as flat plate), outer otherwise. DD2 is the branch
            ' mid-wall circumference.
            DD1 = dd1a * Pi
        Else
            DD1 = D1A * Pi
        End If
        DD2 = DD21 * Pi

        XE = Val(TxtX.Text)
        '<!>－－－－－－－－－－－－－－－－－－－－－－
        For jj = 0 To Sepa
            ' The row-1 x coordinate is arc length around the branch, radius times jj·WQ, so point
            ' Sepa lands on the full circumference.
            If (RadioButton3.Checked = True) Then
                '<!>◆◇平板　枝管展開(ii)
                Len2 = DD21 / 2 * jj * WQ
            Else
                '<!>◆◇円筒　枝管展開(ii)
                Len2 = DDD1 / 2 * jj * WQ
            End If

            ' On the outer surface the lateral offset y = DDD1/2·sin θ + XE meets the main pipe at
            ' depth R - sqrt(R² - y²) below its top, with R = D1A/2. Dividing by sin(CR) turns
            ' that depth into length along the branch axis. If |y| > R the square root yields NaN,
            ' which the check after the loops catches.
            E3 = (D1A - (D1A / 2 + Math.Sqrt((D1A / 2) ^ 2 - (DDD1 / 2 * Math.Sin(jj * WQ) + XE) ^ 2))) / Math.Sin(CR)
            ' Extra axial length from the tilt: zero at θ = 0 and largest, DDD1/tan(CR), at θ = π.
            ' With XE = 0 and θ = 0 both terms vanish, so WIDTH1(0) equals Len1.
            Sub2 = DDD1 / 2 * (1 - Math.Cos(jj * WQ)) / Math.Tan(CR)
            WA1 = E3 + Sub2 + Len1

            LENG(1, jj) = Len2
            WIDTH1(jj) = WA1

            ' The same length measured on the inner surface (diameter E0), with the thickness tilt
            ' t/tan(CR) added.
            E3 = (D1A - (D1A / 2 + Math.Sqrt((D1A / 2) ^ 2 - (E0 / 2 * Math.Sin(jj * WQ) + XE) ^ 2))) / Math.Sin(CR)
            Sub2 = E0 / 2 * (1 - Math.Cos(jj * WQ)) / Math.Tan(CR) + Thick / Math.Tan(CR)

            WIDTH2(jj) = E3 + Sub2 + Len1
            '<!>互いに干渉する部分がある場合
            If (WIDTH1(jj) > WIDTH2(jj)) Then
                WIDE(1, Sepa - jj) = WIDTH2(jj)
            Else
                WIDE(1, Sepa - jj) = WIDTH1(jj)
            End If

            '<!>主管円周展開
            Sub1 = DDD1 / 2 * (1 - Math.Cos(jj * WQ)) * Math.Sin(CR)
            ' Converts the branch length at this generator into a position along the main-pipe
            ' axis: the tilt term r(1 - cos θ)·sin(CR) plus the length projected by cos(CR).
            ' WIDTH1(jj) is read here before it is overwritten below, so this order matters.
            WA1 = WIDTH1(jj) * Math.Cos(CR)
            AA1 = Sub1 + WA1

            ' Len2 is now the sine of the angle around the main pipe: y divided by D1A/2, within
            ' -1..1 whenever the earlier square roots were real.
            Len2 = (E0 / 2 * Math.Sin(jj * WQ) + XE) / (D1A / 2)
            ' atan(x / sqrt(1 - x²)) equals arcsin(x) but divides by zero at |x| = 1, so that case
            ' takes ±π/2 directly. The arc length is taken on the mid-wall radius dd1a/2; for
            ' example, x = 0.5 gives dd1a/2·π/6.
            If (Math.Abs(Len2) = 1) Then
                Len2 = dd1a / 2 * Pi / 2 * Len2
            Else
                Len2 = dd1a / 2 * Math.Atan(Len2 / Math.Sqrt(-Len2 * Len2 + 1))
            End If

            LENG(0, jj) = Len2
            WIDTH1(jj) = AA1

            '<!>枝管円周展開
            Sub1 = E0 / 2 * (1 - Math.Cos(jj * WQ)) * Math.Sin(CR) + Thick * Math.Sin(CR)
            WA1 = WIDTH2(jj) * Math.Cos(CR)
            WIDTH2(jj) = Sub1 + WA1

            ' At exactly 90° only the outer-surface position is used; at any other angle the
            ' smaller of the two is kept.
            If (Val(TxtC.Text) = 90) Then
                WIDE(0, jj) = WIDTH1(jj)
            Else
                If (WIDTH1(jj) > WIDTH2(jj)) Then
                    WIDE(0, jj) = WIDTH2(jj)
                Else
                    WIDE(0, jj) = WIDTH1(jj)
                End If
            End If
        Next

        ' Finds each row's maximum for the frame and scale. KA and MX read only row 0, so both
        ' passes end with the same KA: the first index of the smallest WIDE(0, jj), because the
        ' comparison is strict.
        For kk = 0 To 1
            LENGXmax(kk) = LENG(kk, 0)
            WIDEXmax(kk) = WIDE(kk, 0)
            KA = 0
            MX = WIDE(0, 0)
            For jj = 0 To Sepa
                If LENG(kk, jj) > LENGXmax(kk) Then LENGXmax(kk) = LENG(kk, jj)
                If WIDE(kk, jj) > WIDEXmax(kk) Then WIDEXmax(kk) = WIDE(kk, jj)
                If WIDE(0, jj) < MX Then
                    MX = WIDE(0, jj)
                    KA = jj
                End If
            Next
        Next
        ' Rotates row 0 so it starts at index KA. Because point Sepa repeats point 0, the wrap
        ' skips index 0. For example, Sepa = 12 and KA = 3 give indices 3..12, then 1, 2, 3: a
        ' closed loop that starts and ends at the lowest point.
        For jj = 0 To Sepa
            If KA + jj <= Sepa Then
                WIDTH1(jj) = LENG(0, KA + jj)
                WIDTH2(jj) = WIDE(0, KA + jj)
            Else
                WIDTH1(jj) = LENG(0, jj - (Sepa - KA))
                WIDTH2(jj) = WIDE(0, jj - (Sepa - KA))
            End If
        Next
        ' Sums trapezoids over the closed row-0 loop. Both branches reduce to (WIDTH2(jj+1) -
        ' WIDTH2(jj))·(WIDTH1(jj) + WIDTH1(jj+1))/2; for example, a step from (L 0, W 0) to (L 2,
        ' W 4) adds 4·(0+2)/2 = 4. Over the whole loop this gives the enclosed area, with its sign
        ' set by the direction of travel.
        For jj = 0 To Sepa - 1

            If (WIDTH2(jj) < WIDEXmax(0)) Then
                Area1 = Area1 + WIDTH1(jj + 1) * (WIDTH2(jj + 1) - WIDTH2(jj)) - (WIDTH1(jj + 1) - WIDTH1(jj)) * (WIDTH2(jj + 1) - WIDTH2(jj)) / 2
            Else
                Area1 = Area1 - (WIDTH1(jj + 1) * (WIDTH2(jj) - WIDTH2(jj + 1)) + (WIDTH1(jj) - WIDTH1(jj + 1)) * (WIDTH2(jj) - WIDTH2(jj + 1)) / 2)
            End If
        Next
        ' WeigthCalc takes its input from Area and leaves its result in Weigth. Area must
        ' therefore be set just before each call, and Weigth read before the next call.
        Area = Area1
        Call WeigthCalc()
        SUM = Weigth
        For jj = 0 To Sepa - 1
            ' Row-1 area under the outline: each step's width in LENG times the mean of its two
            ' heights.
            Area2 = Area2 + (LENG(1, jj + 1) - LENG(1, jj)) * (WIDE(1, jj) + (WIDE(1, jj + 1) - WIDE(1, jj)) / 2)
        Next
        Area = Area2
        Call WeigthCalc()
        M = Weigth

        ' Red ends as the larger of the two drawing extents divided by 100; for example, DD1 = 314
        ' and a tallest height of 80 give Red = 3.14.
        If DD1 > DD2 Then
            LENGXX = DD1
            REDX = DD1 / 100
        Else
            LENGXX = DD2
            REDX = DD2 / 100
        End If
        If WIDEXmax(0) > WIDEXmax(1) Then
            WIDEXX = WIDEXmax(0)
            REDY = WIDEXmax(0) / 100
        Else
            WIDEXX = WIDEXmax(1)
            REDY = WIDEXmax(1) / 100
        End If
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If
        II = 0
        ' Row-0 screen lines: the outline is shifted right by DD1/2 so its signed arc lengths fall
        ' inside 0..DD1, and everything is offset by 1 on both axes.
        For jj = 0 To Sepa - 1
            X1(II, jj) = LENG(II, jj) + DD1 / 2 + 1
            Y1(II, jj) = WIDE(II, jj) + 1
            X2(II, jj) = LENG(II, jj + 1) + DD1 / 2 + 1
            Y2(II, jj) = WIDE(II, jj + 1) + 1
        Next
        ' After the For loop jj equals Sepa, so these five lines fill indices Sepa..Sepa + 4. They
        ' are the centre mark at DD1/2, then the bottom, top, left and right sides of a DD1 by
        ' WIDEXmax(0) frame.
        X1(II, jj) = DD1 / 2 + 1
        Y1(II, jj) = 1
        X2(II, jj) = DD1 / 2 + 1
        Y2(II, jj) = WIDEXmax(II) + 1
        X1(II, jj + 1) = 1
        Y1(II, jj + 1) = 1
        X2(II, jj + 1) = DD1 + 1
        Y2(II, jj + 1) = 1
        X1(II, jj + 2) = 1
        Y1(II, jj + 2) = WIDEXmax(II) + 1
        X2(II, jj + 2) = DD1 + 1
        Y2(II, jj + 2) = WIDEXmax(II) + 1
        X1(II, jj + 3) = 1
        Y1(II, jj + 3) = 1
        X2(II, jj + 3) = 1
        Y2(II, jj + 3) = WIDEXmax(II) + 1
        X1(II, jj + 4) = DD1 + 1
        Y1(II, jj + 4) = 1
        X2(II, jj + 4) = DD1 + 1
        Y2(II, jj + 4) = WIDEXmax(II) + 1

        II = 1
        For jj = 0 To Sepa - 1
            ' Row-1 lines are only offset by 1; LENG(1, 0) is 0, so the outline already starts at
            ' the left edge.
            X1(II, jj) = LENG(II, jj) + 1
            Y1(II, jj) = WIDE(II, jj) + 1
            X2(II, jj) = LENG(II, jj + 1) + 1
            Y2(II, jj) = WIDE(II, jj + 1) + 1
        Next
        ' Row 1 adds four lines at Sepa..Sepa + 3: both end verticals, a centre mark reaching
        ' WIDE(1, Int(Sepa/2)), and the base line.
        X1(II, jj) = LENG(II, 0) + 1
        Y1(II, jj) = 1
        X2(II, jj) = LENG(II, 0) + 1
        Y2(II, jj) = WIDE(II, 0) + 1
        X1(II, jj + 1) = LENG(II, Sepa) + 1
        Y1(II, jj + 1) = 1
        X2(II, jj + 1) = LENG(II, Sepa) + 1
        Y2(II, jj + 1) = WIDE(II, Sepa) + 1
        X1(II, jj + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y1(II, jj + 2) = 1
        X2(II, jj + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1
        Y2(II, jj + 2) = WIDE(II, Int(Sepa / 2)) + 1
        X1(II, jj + 3) = LENG(II, 0) + 1
        Y1(II, jj + 3) = 1
        X2(II, jj + 3) = LENG(II, Sepa) + 1
        Y2(II, jj + 3) = 1
        ArcCount = 0
        PicCount = 1
        ' LineCount is set to Sepa + 4, the highest index filled in row 0.
        LineCount = Sepa + 4
        ' Area1 becomes NaN when a Sqrt in the loop got a negative argument. This check
        ' sends that case to the error trap as error 6 before any file is written.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo error_trap
        End If
        FileOpen(1, Pathf + "BANKIN.TMP", OpenMode.Output)
        ' In this report each Print leaves its line open, so the following PrintLine appends the
        ' outer/inner or plate/cylinder tag to the same line.
        PrintLine(1, TAB(20), "＊＊＊　ト管_2展開データ　＊＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.口径1（主管）mm          D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then PrintLine(1, "(外径)") Else PrintLine(1, "(内径)")

        Print(1, TAB(20), "2.口径2（枝管）mm          D2= " & TxtD2.Text)
        If RadioButton1.Checked = True Then PrintLine(1, "(外径)") Else PrintLine(1, "(内径)")

        PrintLine(1, TAB(20), "3.枝管長さ mm               L= " & TxtL.Text)
        PrintLine(1, TAB(20), "4.角度 ゜                   C= " & TxtC.Text)
        PrintLine(1, TAB(20), "5.ズレ mm                   X= " & TxtX.Text)
        PrintLine(1, TAB(20), "6.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "7.板厚 mm                   t= " & TxtT.Text)
        Print(1, TAB(20), "8.型紙用途                  ")
        If RadioButton3.Checked = True Then PrintLine(1, "[平板]") Else PrintLine(1, "[円筒]")

        ' Areas are divided by 100 for the cm² column and weights by 1000 for the kg column.
        PrintLine(1, TAB(20), "・D1開口展開面積 cm2　  Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(SUM / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・D2展開面積 cm2        Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(M / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
        For kk = 0 To 1
            PrintLine(1)
            If kk = 0 Then
                PrintLine(1, TAB(20), "＊＊　主管データ　＊＊")
                PrintLine(1, TAB(20), "・円周長 (mm)                  " & Format(DD1, "####0.0"))
            End If
            If kk = 1 Then
                PrintLine(1, TAB(20), "＊＊　枝管データ　＊＊")
            End If
            PrintLine(1)
            ' Prints all Sepa + 1 points of each row, including the closing point Sepa.
            For jj = 0 To Sepa
                Print(1, TAB(20), Str(jj))
                PrintLine(1, TAB(30), Format(LENG(kk, jj), "####0.0"), TAB(50), Format(WIDE(kk, jj), "####0.0"))
            Next
        Next
        FileClose(1)

        Call Print_C()

        ' Button3 runs CalCheck instead of drawing while CC is 0. CC is set only when the run gets
        ' this far, after the report file is complete.
        CC = 1
        ' SAVE.TMP holds the form name, two header numbers and the radio states as 1/0 pairs.
        ' Index/text pairs numbered 0..6 follow, in the same order as the Index cases in
        ' FTokan3_Activated.
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FTokan3")
        PrintLine(1, 2)
        PrintLine(1, 7)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        If RadioButton3.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)
        PrintLine(1, TxtD1.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtD2.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtL.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtC.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtX.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub
error_trap:
        ' Any runtime error, including the forced error 6, shows its message and returns focus to
        ' TxtD1.
        Call Err_Message(Err.Number)
        TxtD1.Focus()
    End Sub

    ''' <summary>
    ''' Writes the two developments as DXF lines, using the shared LENG, WIDE, DD1, WIDEXmax and
    ''' Sepa left by Button1. It exits early when DOut_Check leaves Flagp at 0.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim jj As Short
        Dim Xs, Ys, Xe, Ye As Double
        On Error GoTo error_trap
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        ' Ac and Bc keep, for each segment, the Aconst and Bconst left by DXF_Katamuki_1; HLENG
        ' and HWIDE hold the corner points of the second outline built from them.
        ReDim Ac(1, Sepa)
        ReDim Bc(1, Sepa)
        ReDim HLENG(1, Sepa)
        ReDim HWIDE(1, Sepa)
        Call Start()
        II = 0 '主管データ処理
        Call DXF_Kaishi()
        Layer = "0-0"
        For jj = 0 To Sepa - 1
            ' Unlike the screen lines, DXF coordinates get no +1 offset; only the DD1/2 shift is
            ' applied.
            Xs = LENG(II, jj) + DD1 / 2
            Ys = WIDE(II, jj)
            Xe = LENG(II, jj + 1) + DD1 / 2
            Ye = WIDE(II, jj + 1)
            Call DXF_Line(Layer, Xs, Ys, Xe, Ye)
            ' DXF_Katamuki_1 receives the unshifted points, so the corners derived from Ac and Bc
            ' get the DD1/2 shift again when drawn.
            Call DXF_Katamuki_1(LENG(II, jj), WIDE(II, jj), LENG(II, jj + 1), WIDE(II, jj + 1))
            Ac(II, jj) = Aconst
            Bc(II, jj) = Bconst
        Next

        '対称点表示
        Xs = DD1 / 2
        Ys = 0
        Xe = DD1 / 2
        Ye = WIDEXmax(II)
        Call DXF_Line_d(Layer, Xs, Ys, Xe, Ye)

        Xs = 0
        Ys = 0
        Xe = DD1
        Ye = 0
        Call DXF_Line(Layer, Xs, Ys, Xe, Ye)

        Xs = 0
        Ys = WIDEXmax(II)
        Xe = DD1
        Ye = WIDEXmax(II)
        Call DXF_Line(Layer, Xs, Ys, Xe, Ye)

        Xs = 0
        Ys = 0
        Xe = 0
        Ye = WIDEXmax(II)
        Call DXF_Line(Layer, Xs, Ys, Xe, Ye)

        Xs = DD1
        Ys = 0
        Xe = DD1
        Ye = WIDEXmax(II)
        Call DXF_Line(Layer, Xs, Ys, Xe, Ye)
        ' Each corner solves Ac(a)·x + Bc(a) = Ac(b)·x + Bc(b) for neighbouring segments a and b,
        ' giving x = (Bc(b) - Bc(a))/(Ac(a) - Ac(b)). The first and last corners both use segments
        ' 0 and Sepa - 1, because the row-0 loop closes on itself.
        HLENG(II, 0) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0))
        HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
        For jj = 0 To Sepa - 2
            HLENG(II, jj + 1) = (Bc(II, jj + 1) - Bc(II, jj)) / (Ac(II, jj) - Ac(II, jj + 1))
            HWIDE(II, jj + 1) = Ac(II, jj) * HLENG(II, jj + 1) + Bc(II, jj)
        Next
        HLENG(II, Sepa) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0))
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)
        '対称データ描画
        For jj = 0 To Sepa - 1
            Xs = HLENG(II, jj) + DD1 / 2
            Ys = HWIDE(II, jj)
            Xe = HLENG(II, jj + 1) + DD1 / 2
            Ye = HWIDE(II, jj + 1)
            Call DXF_Line_p(Layer, Xs, Ys, Xe, Ye)
        Next
        '下線
        Xs = -ToolPass
        ' The frame around the second outline is pushed out by ToolPass on every side.
        Ys = 0 - ToolPass
        Xe = DD1 + ToolPass
        Ye = 0 - ToolPass
        Call DXF_Line_p(Layer, Xs, Ys, Xe, Ye)
        Xs = -ToolPass
        Ys = WIDEXmax(II) + ToolPass
        Xe = DD1 + ToolPass
        Ye = WIDEXmax(II) + ToolPass
        Call DXF_Line_p(Layer, Xs, Ys, Xe, Ye)

        Xs = -ToolPass
        Ys = 0 - ToolPass
        Xe = -ToolPass
        Ye = WIDEXmax(II) + ToolPass
        Call DXF_Line_p(Layer, Xs, Ys, Xs, Ye)

        Xs = DD1 + ToolPass
        Ys = 0 - ToolPass
        Xe = DD1 + ToolPass
        Ye = WIDEXmax(II) + ToolPass
        Call DXF_Line_p(Layer, Xs, Ys, Xe, Ye)

        ' With Outp at 0 the branch goes into its own DXF_Kaishi/DXF_End block; otherwise both
        ' rows share one block.
        If Outp = 0 Then
            Call DXF_End()
            II = 1
            Call DXF_Kaishi()
        End If
        II = 1      '枝管データ処理
        Layer = "0-1"
        For jj = 0 To Sepa - 1
            Xs = LENG(II, jj)
            Ys = WIDE(II, jj)
            Xe = LENG(II, jj + 1)
            Ye = WIDE(II, jj + 1)
            Call DXF_Line(Layer, Xs, Ys, Xe, Ye)
            Call DXF_Katamuki_1(LENG(II, jj), WIDE(II, jj), LENG(II, jj + 1), WIDE(II, jj + 1))
            Ac(II, jj) = Aconst
            Bc(II, jj) = Bconst
        Next
        '左端
        Xs = LENG(II, 0)
        Ys = 0
        Xe = LENG(II, 0)
        Ye = WIDE(II, 0)
        Call DXF_Line(Layer, Xs, Ys, Xe, Ye)
        '右端
        Xs = LENG(II, Sepa)
        Ys = 0
        Xe = LENG(II, Sepa)
        Ye = WIDE(II, Sepa)
        Call DXF_Line(Layer, Xs, Ys, Xe, Ye)
        '対称点表示
        Xs = (LENG(II, Sepa) - LENG(II, 0)) / 2
        Ys = 0
        Xe = (LENG(II, Sepa) - LENG(II, 0)) / 2
        Ye = WIDE(II, Int(Sepa / 2))
        Call DXF_Line_d(Layer, Xs, Ys, Xe, Ye)
        '基準端
        Xs = LENG(II, 0)
        Ys = 0
        Xe = LENG(II, Sepa)
        Ye = 0
        Call DXF_Line(Layer, Xs, Ys, Xe, Ye)
        ' CInt(True) is -1 in Visual Basic and II is 1 here, so this is -ToolPass; ToolPass = 3
        ' puts the first corner at x = -3. The far end mirrors it at LENG(1, Sepa) + 3, and both
        ' heights come from extending the end segments' lines.
        HLENG(II, 0) = ToolPass * CInt(II = 1)
        HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
        For jj = 0 To Sepa - 2
            HLENG(II, jj + 1) = (Bc(II, jj + 1) - Bc(II, jj)) / (Ac(II, jj) - Ac(II, jj + 1))
            HWIDE(II, jj + 1) = Ac(II, jj) * HLENG(II, jj + 1) + Bc(II, jj)
        Next
        HLENG(II, Sepa) = LENG(II, Sepa) - ToolPass * CInt(II = 1)
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)
        '対称データ描画
        For jj = 0 To Sepa - 1
            Xs = HLENG(II, jj)
            Ys = HWIDE(II, jj)
            Xe = HLENG(II, jj + 1)
            Ye = HWIDE(II, jj + 1)
            Call DXF_Line_p(Layer, Xs, Ys, Xe, Ye)
        Next
        '左端
        Xs = HLENG(II, 0)
        Ys = 0 - ToolPass
        Xe = HLENG(II, 0)
        Ye = HWIDE(II, 0)
        Call DXF_Line_p(Layer, Xs, Ys, Xs, Ye)
        '右端
        Xs = HLENG(II, Sepa)
        Ys = 0 - ToolPass
        Xe = HLENG(II, Sepa)
        Ye = HWIDE(II, Sepa)
        Call DXF_Line_p(Layer, Xs, Ys, Xe, Ye)
        '基準端
        Xs = HLENG(II, 0)
        Ys = 0
        Xe = HLENG(II, Sepa)
        Ye = 0
        ' The base line of the second outline is drawn at y = -ToolPass.
        Call DXF_Line_p(Layer, Xs, Ys - ToolPass, Xe, Ye - ToolPass)
        Call DXF_End()

        Call DXFKakidashi()
        Exit Sub
error_trap:
        Call Err_Message(Err.Number)
    End Sub

    Private Sub FTokan3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Loads the help image relative to Path, then fills the division count and thickness from
        ' the defaults TxtSg and TxtTg.
        PictureBox1.Image = Image.FromFile(Path & "manual/tokan3.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Each label click passes its text box's TabIndex and contents to Calc through Index and
        ' Cald. FTokan3_Activated later copies Cald back into the box whose case matches Index, so
        ' these TabIndex values must be 0..6 in the order listed there.
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtL.TabIndex
        Cald = TxtL.Text
        Call Calc()
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtX.TabIndex
        Cald = TxtX.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    Private Sub FTokan3_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtD1.Text = Cald
                TxtD1.Focus()
            Case 1
                TxtD2.Text = Cald
                TxtD2.Focus()
            Case 2
                TxtL.Text = Cald
                TxtL.Focus()
            Case 3
                TxtC.Text = Cald
                TxtC.Focus()
            Case 4
                TxtX.Text = Cald
                TxtX.Focus()
            Case 5
                TxtS.Text = Cald
                TxtS.Focus()
            Case 6
                TxtT.Text = Cald
                TxtT.Focus()
            Case 7
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 8
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
        End Select
        ' Resetting Index to 99, which matches no case, stops later activations from writing Cald
        ' into a box again.
        Cald = "0"
        Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' The text goes to Go_Calc through Atai and the result is written back, the same round
        ' trip every LostFocus handler below makes.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' An entry, empty or not, that leaves Scheck at 0 after TxtS_Check is replaced by the default
        ' TxtSg, and focus stays in the box.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Call Go_Calc()
        TxtD1.Text = Atai
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text
        Call Go_Calc()
        TxtD2.Text = Atai
    End Sub

    Private Sub TxtL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = TxtL.Text
        Call Go_Calc()
        TxtL.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text
        Call Go_Calc()
        TxtX.Text = Atai
    End Sub

    Private Sub FTokan3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Each MouseMove handler sets MFlag (9 for the form, 2 for text boxes, 1 for labels, 5 for
        ' the picture), calls Go_Massage and shows Massage in TxtMassage.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtL_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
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

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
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

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Draws a side-view sketch of the joint into row 0 of the shared line arrays. The local DD1,
    ''' DD2 and CR shadow the shared names, so Button1's values stay untouched, but A, B, A1, B1, A2
    ''' and B2 are not declared here and are written outside this method. X1..Y2 are redimmed to
    ''' nine entries, so Button1 must run again before its line data is reused.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim DD1 As Double
        Dim DD2 As Double
        Dim M1 As Double
        Dim CR As Double
        Dim Len1 As Double
        Dim Len4 As Double
        Dim Len5 As Double
        Dim DD21 As Double
        Dim A3 As Double
        Dim B3 As Double
        Dim Sub_ As Double

        Fk.Hide()
        DD1 = Val(TxtD1.Text)
        DD2 = Val(TxtD2.Text)
        CR = Val(TxtC.Text) * Pi / 180
        Len1 = Val(TxtL.Text)
        Len4 = DD1 * 3
        ReDim X1(0, 8)
        ReDim X2(0, 8)
        ReDim Y1(0, 8)
        ReDim Y2(0, 8)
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
        ' Red is 1 when the length is 0; otherwise it is the larger of 3·D1 and D1 + L·sin(CR),
        ' divided by 200. For example, D1 = 100, L = 200 and C = 30° give max(300, 200)/200 = 1.5,
        ' so DD21 = 187.5.
        Red = 1

        If Len1 <> 0 Then
            If Len4 > DD1 + Len1 * Math.Sin(CR) Then
                Red = Len4 / 200
            Else
                Red = (DD1 + Len1 * Math.Sin(CR)) / 200
            End If
        End If

        DD21 = 125 * Red
        M1 = Math.Tan(CR)
        Len5 = DD1
        ' Lines are kept as y = slope·x + intercept. The branch sides have slope tan(CR) and
        ' intercepts DD1 ± DD2/2/cos(CR). The end cap is perpendicular, with slope -tan(π/2 - CR)
        ' through DD1 + L/sin(CR). y = A·x + B with A = 0 is the pipe surface y = DD1.
        A1 = Math.Tan(CR)
        B1 = DD1 + DD2 / 2 / Math.Cos(CR)
        A2 = Math.Tan(CR)
        B2 = DD1 - DD2 / 2 / Math.Cos(CR)
        A3 = -Math.Tan(Pi / 2 - CR)
        B3 = DD1 + Len1 / Math.Sin(CR)
        A = 0
        B = DD1
        Sub_ = DD21 - (Len4 * 2) / 3
        ' Entries 0 to 3 outline the main pipe: 3·D1 long, centred on x = DD21, between y = 2·DD21
        ' and 2·DD21 - DD1.
        X1(0, 0) = DD21 - Len4 / 2
        Y1(0, 0) = 2 * DD21
        X2(0, 0) = DD21 + Len4 / 2
        Y2(0, 0) = 2 * DD21
        X1(0, 1) = X1(0, 0)
        Y1(0, 1) = 2 * DD21 - DD1
        X2(0, 1) = X2(0, 0)
        Y2(0, 1) = Y1(0, 1)
        X1(0, 2) = X1(0, 0)
        Y1(0, 2) = Y1(0, 0)
        X2(0, 2) = X1(0, 1)
        Y2(0, 2) = Y1(0, 1)
        X1(0, 3) = X2(0, 0)
        Y1(0, 3) = Y2(0, 0)
        X2(0, 3) = X2(0, 1)
        Y2(0, 3) = Y2(0, 1)
        ' Each branch side runs from its crossing with y = DD1 to its crossing with the end cap.
        ' The points are then shifted by DD21 + Sub_ and flipped with y → 2·DD21 - y.
        X1(0, 4) = (B1 - B) / (A - A1)
        Y1(0, 4) = A * X1(0, 4) + B
        X2(0, 4) = (B3 - B1) / (A1 - A3)
        Y2(0, 4) = A3 * X2(0, 4) + B3
        X1(0, 4) = DD21 + Sub_ + X1(0, 4)
        Y1(0, 4) = 2 * DD21 - Y1(0, 4)
        X2(0, 4) = DD21 + Sub_ + X2(0, 4)
        Y2(0, 4) = 2 * DD21 - Y2(0, 4)
        X1(0, 5) = (B2 - B) / (A - A2)
        Y1(0, 5) = A * X1(0, 5) + B
        X2(0, 5) = (B3 - B2) / (A2 - A3)
        Y2(0, 5) = A3 * X2(0, 5) + B3
        X1(0, 5) = DD21 + Sub_ + X1(0, 5)
        Y1(0, 5) = 2 * DD21 - Y1(0, 5)
        X2(0, 5) = DD21 + Sub_ + X2(0, 5)
        Y2(0, 5) = 2 * DD21 - Y2(0, 5)
        ' Entry 6 closes the end cap between the two side lines.
        X1(0, 6) = X2(0, 4)
        Y1(0, 6) = Y2(0, 4)
        X2(0, 6) = X2(0, 5)
        Y2(0, 6) = Y2(0, 5)
        ' Entry 7 is the branch axis y = tan(CR)·x + DD1, starting on the pipe axis y = DD1/2 at x
        ' = -(DD1/2)/tan(CR).
        X1(0, 7) = (Len5 - DD1 / 2) / (A - M1)
        Y1(0, 7) = A * X1(0, 7) + DD1 / 2
        X2(0, 7) = (B3 - Len5) / (M1 - A3)
        Y2(0, 7) = A3 * X2(0, 7) + B3
        X1(0, 7) = DD21 + Sub_ + X1(0, 7)
        Y1(0, 7) = 2 * DD21 - Y1(0, 7)
        X2(0, 7) = DD21 + Sub_ + X2(0, 7)
        Y2(0, 7) = 2 * DD21 - Y2(0, 7)
        ' Entry 8 is the main-pipe axis, halfway between the top and bottom edges.
        X1(0, 8) = X1(0, 0)
        Y1(0, 8) = 2 * DD21 - DD1 / 2
        X2(0, 8) = X2(0, 0)
        Y2(0, 8) = Y1(0, 8)
        ' LineCount 6 and DotCounts 8 go with this nine-entry set.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 6
        DotCounts = 8

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
