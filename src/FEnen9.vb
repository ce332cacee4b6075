' Computes and outputs flat patterns for an eccentric truncated cone with a nozzle set into its
' side at an angle. Button1_Click reads the form and triangulates the cone surface into XX/YY
' points. It then traces the nozzle-to-cone intersection into LENG/WIDE (row 0 on the cone, row 1
' on the nozzle), works out areas and masses, writes a text report and a reload file, and fills
' the shared X1/Y1/X2/Y2 segment arrays. Button3_Click turns those same shared arrays into DXF
' output, so it only draws once a calculation has set CC to 1. KEIJYOU fills the arrays with a
' small elevation sketch instead, and the label, focus and mouse handlers pass values to shared
' helpers through module-level variables (Index, Cald, Atai, MFlag).
Imports System.Math

Public Class FEnen9
    ''' <summary>
    ''' Set to 1 just before code writes TxtC, so that TxtC_TextChanged can tell that change from a
    ''' user edit and leave CheckBox1 checked.
    ''' </summary>
    Friend Flag As Byte
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Main calculation. Every array below is sized from Sepa, so Sepa must be a positive whole
    ''' number. The cone gets Sepa*2+1 triangulation edges, and the hole and nozzle curves get
    ''' Sepa+1 points each. Results stay in shared arrays for Button3_Click and for the report.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo ERRTRAP
        Flag = 0
        ' The areas are built up by adding, so they are cleared at the start of every run.
        Area1 = 0 : Area2 = 0 : Area3 = 0
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        Dim Xz As Double = Val(TxtX.Text)
        Dim Hl1, D1, D2, D3, Lw, Lg As Double
        Dim Ln As Double = Val(TxtL.Text)
        Dim L1, Th, L2, Hp2, z1, z2, L5, E1, Zs, A1, L, s, x, y, Z, Wd, H1, Xh, Dr, b, c, L0, LDD As Double
        Dim I, ik, ii As Short
        Dim she() As Double
        ' she holds the Sepa*2+1 edge lengths. Even index 2k joins point k of the small circle to
        ' point k of the large one, and odd index 2k+1 joins small point k to large point k+1.
        ReDim she(Sepa * 2 + 1)
        ReDim LENG(1, Sepa), WIDE(1, Sepa), HLENG(1, Sepa), HWIDE(1, Sepa), Xza(1, Sepa + 1), Yza(1, Sepa + 1)
        ReDim XX(0, Sepa * 2 + 4), YY(0, Sepa * 2 + 4), Ac(2, Sepa * 2 + 1), Bc(2, Sepa * 2 + 1), HXX(0, Sepa * 2 + 2), HYY(0, Sepa * 2 + 2)
        ReDim X1(2, Sepa * 4 + 3), Y1(2, Sepa * 4 + 3), X2(2, Sepa * 4 + 3), Y2(2, Sepa * 4 + 3)
        ReDim LENGXmax(1), WIDEXmax(1)
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 10 : H(0) = 10
        Startangle(0) = 0 : Sweepangle(0) = 0
        ' Nozzle angle converted from degrees to radians.
        CR = Val(TxtC.Text) * 3.14159265358979 / 180
        ' RadioButton1 means the entered diameters are outer sizes, so one thickness is taken off;
        ' otherwise one thickness is added to an inner size. For example, D1 = 500 with t = 6
        ' gives 494 or 506.
        If RadioButton1.Checked = True Then
            D1 = Val(TxtD1.Text) - Thick
            D2 = Val(TxtD2.Text) - Thick
            D3 = Val(TxtD.Text) - Thick
        Else
            D1 = Val(TxtD1.Text) + Thick
            D2 = Val(TxtD2.Text) + Thick
            D3 = Val(TxtD.Text) + Thick
        End If
        Lw = D1 * 3.14159265358979 / Sepa     '分割円弧長さ_1
        Lg = D2 * 3.14159265358979 / Sepa     '分割円弧長さ_2
        ' Height the cone would reach if extended to its apex, by similar triangles. With H = 100,
        ' D1 = 100 and D2 = 300, Hl1 = 100/200*300 = 150.
        Hl1 = Hight / (D2 - D1) * D2    '切断前高さ
        ' Slant lengths from the apex to each rim, using the slope of the offset side ((D2-D1)/2 +
        ' Xz over H). In the example, atan(100/100) = 45°, so Ryousen1 = 50/0.707 = 70.7 and
        ' Ryousen2 = 150/0.707 = 212.1.
        Ryousen1 = (Hl1 - Hight) / Cos(Atan(((D2 - D1) / 2 + Xz) / Hight)) '稜線長さ_1
        Ryousen2 = Hl1 / Cos(Atan(((D2 - D1) / 2 + Xz) / Hight)) '稜線長さ_2
        ' Slant distance from the apex to the nozzle position TxtHn, scaled the same way.
        Dim Rg2 As Double = (Hl1 - Hight + Val(TxtHn.Text)) * Ryousen2 / Hl1
        L1 = 2 * 3.14159265358979 / Sepa
        Th = Atan(((D2 - D1) / 2 + Xz) / Hight)
        L2 = Th + CR
        ' Length the nozzle diameter covers along the slanted side: D3 divided by the sine of L2,
        ' the generator angle plus the nozzle angle.
        Hp2 = D3 / Cos((3.14159265358979 / 2) - L2) 'ﾉｽﾞﾙ長さ
        z1 = (D2 - D1) / Hight
        z2 = Xz / Hight
        ' L5 and E1 are the height and the cone diameter at the lower edge of the opening. z1 and
        ' z2 are the diameter growth and the centre shift per unit of height.
        L5 = Val(TxtHn.Text) - Hp2 * Cos(Th) / 2
        E1 = D1 + (z1 * L5)
        Zs = Rg2 - Hp2 / 2
        ' The opening, running from Zs to Zs + Hp2 along the slant, must lie between the two rims.
        ' Otherwise the run stops with a message before anything is computed or written.
        If Zs < Ryousen1 Or Zs + Hp2 > Ryousen2 Then
            Temp_Del() : MsgBox("計算エラー。正しいデータを入力して下さい。", MsgBoxStyle.Exclamation)
            TxtD1.Focus()
            Exit Sub
        End If
        L1 = 2 * 3.14159265358979 / Sepa
        ' Sepa+1 points are taken per circle, with index Sepa repeating index 0 at 2π so the last
        ' triangles close the ring. The large circle is shifted by -Xz for the eccentricity.
        For ik = 0 To Sepa
            Xza(0, ik) = D1 / 2 * Cos(ik * L1)
            Yza(0, ik) = D1 / 2 * Sin(ik * L1)
        Next
        For ik = 0 To Sepa
            Xza(1, ik) = D2 / 2 * Cos(ik * L1) - Xz
            Yza(1, ik) = D2 / 2 * Sin(ik * L1)
        Next

        For ik = 0 To Sepa
            she(ik * 2) = Sqrt((Xza(1, ik) - Xza(0, ik)) ^ 2 + (Yza(1, ik) - Yza(0, ik)) ^ 2)
            If ik < Sepa Then
                she(ik * 2 + 1) = Sqrt((Xza(1, ik + 1) - Xza(0, ik)) ^ 2 + (Yza(1, ik + 1) - Yza(0, ik)) ^ 2)
            End If
        Next

        ' Converts plan lengths to true lengths, using the height as the third side. A plan length
        ' of 100 with H = 100 gives 141.4.
        For ik = 0 To Sepa * 2
            she(ik) = Sqrt(she(ik) ^ 2 + Hight ^ 2)
        Next

        ' The first edge is laid along the x axis from the origin. Point 2 repeats point 0 so that
        ' the loop can reach triangle corners by fixed index offsets.
        XX(0, 0) = 0
        YY(0, 0) = 0

        XX(0, 1) = she(0)
        YY(0, 1) = 0

        ' Zahyou_Keisan2 and Zahyou_Keisan1 return through Ans1..Ans4. Ans1/Ans2 become the next
        ' pattern point, Ans3 is carried in A1 into the next call, and Ans4 is added to Area1.
        Call Zahyou_Keisan2(she(0), she(1), Lg, 0, 0, 0)
        A1 = Ans3
        Area1 = Ans4

        XX(0, 2) = 0
        YY(0, 2) = 0

        XX(0, 3) = Ans1
        YY(0, 3) = Ans2

        ' Each pass adds two triangles, one using the small-circle arc Lw and one using the
        ' large-circle arc Lg. With Sepa = 4, ik runs 1, 3, 5, 7 and fills points 4 to 10. The
        ' second triangle is skipped at ik = 7, so the last point is Sepa*2+2.
        For ik = 1 To Sepa * 2 Step 2
            Call Zahyou_Keisan1(she(ik), she(ik + 1), Lw, A1, XX(0, ik + 2), YY(0, ik + 2))
            A1 = Ans3
            Area1 = Area1 + Ans4
            XX(0, ik + 3) = Ans1
            YY(0, ik + 3) = Ans2
            If ik < Sepa * 2 - 1 Then
                Call Zahyou_Keisan2(she(ik + 1), she(ik + 2), Lg, A1, XX(0, ik + 3), YY(0, ik + 3))
                A1 = Ans3
                Area1 = Area1 + Ans4
                XX(0, ik + 4) = Ans1
                YY(0, ik + 4) = Ans2
            End If
        Next
        ' Tenkaku is the direction of the final edge, from point Sepa*2+2 to point Sepa*2+1. The
        ' Else branch gives angles beyond 90° when that edge points toward smaller x, which a
        ' plain Atan of dy/dx would fold back.
        If XX(0, Sepa * 2 + 1) > XX(0, Sepa * 2 + 2) Then
            Tenkaku = Atan((YY(0, Sepa * 2 + 1) - YY(0, Sepa * 2 + 2)) / (XX(0, Sepa * 2 + 1) - XX(0, Sepa * 2 + 2)))
        Else
            Tenkaku = 3.14159265358979 - Atan((YY(0, Sepa * 2 + 1) - YY(0, Sepa * 2 + 2)) / (XX(0, Sepa * 2 + 2) - XX(0, Sepa * 2 + 1)))
        End If
        L0 = Ryousen2
        LDD = L0 * Cos(Tenkaku)
        XMAX = 0 : YMAX = 0 : XMIN = 2000 : YMIN = 1000
        For ik = 0 To Sepa * 2 + 2
            If XX(0, ik) > XMAX Then XMAX = XX(0, ik)
            If YY(0, ik) > YMAX Then YMAX = YY(0, ik)
            If XX(0, ik) < XMIN Then XMIN = XX(0, ik)
            If YY(0, ik) < YMIN Then YMIN = YY(0, ik)
        Next
        ' Every point is shifted so that the smallest x and y become 5. LENGXX and WIDEXX are the
        ' extents plus that 5 margin.
        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5

        For ik = 0 To Sepa * 2 + 2
            XX(0, ik) = XX(0, ik) - XMIN + 5
            YY(0, ik) = YY(0, ik) - YMIN + 5
        Next

        ' Red is the larger extent divided by 100; a 1200 by 800 pattern gives 12.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If


        ' Row 0 lists the cone pattern as segments: 0 is the first edge, 1 runs from point 2 to 3,
        ' and 2 runs from point 1 to 3. The loop adds two edges per pass at ik+2 and ik+3, and the
        ' rest from Sepa*2+3 upward.
        X1(0, 0) = XX(0, 0)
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

        For ik = 1 To Sepa * 2 Step 2
            X1(0, ik + 2) = XX(0, ik + 2)
            Y1(0, ik + 2) = YY(0, ik + 2)
            X2(0, ik + 2) = XX(0, ik + 3)
            Y2(0, ik + 2) = YY(0, ik + 3)

            X1(0, ik + 3) = XX(0, ik + 1)
            Y1(0, ik + 3) = YY(0, ik + 1)
            X2(0, ik + 3) = XX(0, ik + 3)
            Y2(0, ik + 3) = YY(0, ik + 3)

            If ik < Sepa * 2 - 1 Then
                X1(0, Sepa * 2 + ik + 2) = XX(0, ik + 3)
                Y1(0, Sepa * 2 + ik + 2) = YY(0, ik + 3)
                X2(0, Sepa * 2 + ik + 2) = XX(0, ik + 4)
                Y2(0, Sepa * 2 + ik + 2) = YY(0, ik + 4)

                X1(0, Sepa * 2 + ik + 3) = XX(0, ik + 2)
                Y1(0, Sepa * 2 + ik + 3) = YY(0, ik + 2)
                X2(0, Sepa * 2 + ik + 3) = XX(0, ik + 4)
                Y2(0, Sepa * 2 + ik + 3) = YY(0, ik + 4)
            End If
        Next


        ' Traces each of the Sepa+1 points around the nozzle. Row 1 gets the nozzle pattern (arc
        ' L, width Wd), and row 0 gets the matching point on the cone pattern.
        For I = 0 To Sepa
            ' For a flat-plate template the arc is measured on D3; for a cylinder template it is
            ' measured on D3 + Thick.
            If RadioButton3.Checked = True Then
                L = D3 / 2 * I * L1
            Else
                L = (D3 + Thick) / 2 * I * L1
            End If
            ' A is this point's sideways offset from the nozzle axis. It is not declared in this
            ' method.
            A = D3 / 2 * Sin(I * L1)
            Dim Ht As Double
            Ht = 0
            ' At exactly 90 the hole depth comes straight from the circle: Z is the sagitta of a
            ' chord of half-width A in a section of diameter y. With y = 200 and A = 60, Z = 100 -
            ' 80 = 20.
            If Val(TxtC.Text) = 90 Then
                s = D3 / 2 * (1 - Cos(I * L1)) / Tan(L2)
                x = D3 / 2 * (1 - Cos(I * L1)) * Cos(Th + 3.14159265358979 / 2 - L2)
                y = E1 + x * z1
                Z = y / 2 - Sqrt((y / 2) ^ 2 - (A) ^ 2)
            Else
                s = D3 / 2 * (1 - Cos(I * L1)) / Tan(L2)
                x = D3 / 2 * (1 - Cos(I * L1)) * Cos(Th + 3.14159265358979 / 2 - L2) + s * Cos(CR)
                y = E1 + x * z1
                ' For other angles, Ht is stepped by 0.01 until the gap between the nozzle and
                ' cone surfaces falls under 0.01. It steps up below 90° and down above 90°, and an
                ' offset of 2.5 takes 250 passes. Z then measures that offset along the nozzle.
                If TxtC.Text <> "" Then
                    If Val(TxtC.Text) < 90 Then Dr = 1 Else Dr = -1
                    Do
                        Ht = Ht + 0.01 * Dr  '--高さ加算
                    Loop Until (y / 2 - Ht * Tan(CR) - (z2 * Ht + Sqrt(((y + z1 * Ht) / 2) ^ 2 - (A) ^ 2))) < 0.01
                    Z = Ht / Cos(CR)
                Else
                    ' An empty angle box goes to the common error handler as error 6.
                    Err.Number = 6
                    GoTo ERRTRAP
                End If
            End If
            ' The nozzle-side width is the axial shift s plus the hole depth Z.
            Wd = s + Z
            LENG(1, I) = L
            WIDE(1, I) = Wd
            ' H1 is the point's height on the cone, y is now the cone diameter there, and Xh is
            ' the centre shift at that height.
            H1 = L5 + x + Ht
            y = y + z1 * Ht
            Xh = z2 * H1
            ' c is the arcsine of b, written with Atan. L is the arc around that cone section, and
            ' it is negative where the sine is negative.
            b = A / (y / 2)    '--Sin
            c = Atan(b / Sqrt(-b * b + 1))     '--Asin
            L = y / 2 * c
            Dim j1, j2 As Double
            Dim Pa, Px, Py, Pb, Rj, Rb, Rl As Double
            ' (j1, j2) is the small-rim point at angle 0. Rb is the true distance from it to the
            ' cone surface at height H1 on the same side, and Rl is the true distance to the hole
            ' point. Zahyou_Keisan2 solves that triangle with arc L to place the point.
            j1 = D1 / 2
            j2 = 0
            Pa = y / 2 + Xh
            Px = y / 2 * Cos(c) + Xh
            Py = y / 2 * Sin(c)
            Pb = Pa - j1
            Rj = Sqrt((Px - j1) ^ 2 + (Py - j2) ^ 2)
            Rb = Sqrt(Pb ^ 2 + H1 ^ 2)
            Rl = Sqrt(Rj ^ 2 + H1 ^ 2)
            Zahyou_Keisan2(Rb, Rl, L, 0, 0, 0)
            A1 = Ans3
            LENG(0, I) = Ans1
            ' The sign of WIDE(0,I) follows L, so points from the negative half of the circle get
            ' -Ans2.
            If L < 0 Then
                WIDE(0, I) = -Ans2
            Else
                WIDE(0, I) = Ans2
            End If
        Next
        ' The nozzle widths are shifted so that point 0 sits at Ln - D3/2/Tan(L2), then reversed;
        ' y is reused as scratch.
        y = Ln - D3 / 2 / Tan(L2) - WIDE(1, 0)
        For I = 0 To Sepa
            WIDE(1, I) = WIDE(1, I) + y
        Next
        For I = 0 To Sepa / 2
            y = WIDE(1, I)
            WIDE(1, I) = WIDE(1, Sepa - I)
            WIDE(1, Sepa - I) = y
        Next

        ' A trapezoid sum over the first half of the hole outline, doubled, is taken off the cone
        ' area. For example, x from 10 to 20 with y from 4 to 6 adds 10*5 = 50.
        For I = 0 To Sepa / 2 - 1
            Area3 = Area3 + (LENG(0, I + 1) - LENG(0, I)) * (WIDE(0, I) + (WIDE(0, I + 1) - WIDE(0, I)) / 2)
        Next
        Area1 = Area1 - Area3 * 2
        ' WeigthCalc reads the shared Area and leaves the mass in Weigth, so each result is copied
        ' out before Area is set again.
        Area = Area1
        Call WeigthCalc()
        Dim W3 As Double
        W3 = Weigth
        ' The nozzle area uses the same half-outline trapezoid sum, doubled for the mirrored half.
        For I = 0 To Sepa / 2 - 1
            Area2 = Area2 + (LENG(1, I + 1) - LENG(1, I)) * (WIDE(1, I) + (WIDE(1, I + 1) - WIDE(1, I)) / 2)
        Next
        Area2 = Area2 * 2
        Area = Area2
        Call WeigthCalc()
        Dim W4 As Double
        W4 = Weigth
        ' Largest x and y for each row (0 hole, 1 nozzle), starting from point 0.
        For ii = 0 To 1
            LENGXmax(ii) = LENG(ii, 0)
            WIDEXmax(ii) = WIDE(ii, 0)
            For I = 0 To Sepa
                If LENG(ii, I) > LENGXmax(ii) Then LENGXmax(ii) = LENG(ii, I)
                If WIDE(ii, I) > WIDEXmax(ii) Then WIDEXmax(ii) = WIDE(ii, I)
            Next I
        Next ii

        ' Row 1 segments: each hole segment goes to Zahyou_Kaiten with cone point Sepa+2 and half
        ' of Tenkaku, and Ans1..Ans4 become the segment ends. Button3_Click repeats the same call
        ' for the DXF.
        For I = 0 To Sepa - 1
            Zahyou_Kaiten(LENG(0, I), WIDE(0, I), LENG(0, I + 1), WIDE(0, I + 1), XX(0, Sepa + 2), YY(0, Sepa + 2), Tenkaku / 2)
            X1(1, I + 1) = Ans1
            Y1(1, I + 1) = Ans2
            X2(1, I + 1) = Ans3
            Y2(1, I + 1) = Ans4
        Next

        For I = 0 To Sepa - 1
            X1(2, I + 1) = LENG(1, I)
            Y1(2, I + 1) = WIDE(1, I)
            X2(2, I + 1) = LENG(1, I + 1)
            Y2(2, I + 1) = WIDE(1, I + 1)
        Next
        X1(2, I + 2) = (LENG(1, Sepa) - LENG(1, 0)) / 2
        Y1(2, I + 2) = 0
        X2(2, I + 2) = (LENG(1, Sepa) - LENG(1, 0)) / 2
        Y2(2, I + 2) = WIDE(1, Int(Sepa / 2))
        X1(2, I + 3) = 0
        Y1(2, I + 3) = 0
        X2(2, I + 3) = 0
        Y2(2, I + 3) = WIDE(1, 0)
        X1(2, I + 4) = LENG(1, Sepa)
        Y1(2, I + 4) = 0
        X2(2, I + 4) = LENG(1, Sepa)
        Y2(2, I + 4) = WIDE(1, Sepa)
        X1(2, I + 5) = 0
        Y1(2, I + 5) = 0
        X2(2, I + 5) = LENG(1, Sepa)
        Y2(2, I + 5) = 0
        ' LineCount = Sepa*4+3 matches the second dimension of X1/Y1/X2/Y2.
        ArcCount = 0
        PicCount = 2
        LineCount = Sepa * 4 + 3
        ' A NaN from an out-of-range Sqrt or arcsine ends up in Area1. It is caught
        ' here, and the run goes to ERRTRAP as error 6 before any file is written.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo ERRTRAP
        Else
            ' The report lists the inputs, the areas (mm² divided by 100 for cm²), the masses
            ' (divided by 1000) and the edge and hole coordinates.
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊　ﾉｽﾞﾙ付円錐_3展開データ（偏芯_1）　＊＊")
            PrintLine(1)
            ' Print leaves the line open, so the outer/inner note completes it.
            Print(1, TAB(20), "1.口径     mm              D1= " & TxtD1.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), "2.口径     mm              D2= " & TxtD2.Text)
            PrintLine(1, TAB(20), "3.高さ     mm               H= " & TxtH.Text)
            PrintLine(1, TAB(20), "4.中心距離 mm               X= " & TxtX.Text)
            PrintLine(1, TAB(20), "5.ﾉｽﾞﾙ位置 mm               X= " & TxtHn.Text)
            PrintLine(1, TAB(20), "6.ﾉｽﾞﾙ角度 °               C= " & TxtC.Text)
            PrintLine(1, TAB(20), "7.ﾉｽﾞﾙ口径 mm               d= " & TxtD.Text)
            PrintLine(1, TAB(20), "8.ﾉｽﾞﾙ長さ mm               L= " & TxtL.Text)
            PrintLine(1, TAB(20), "9.板厚     mm               t= " & TxtT.Text)
            Print(1, TAB(20), "10.型紙用途                 ")
            If RadioButton3.Checked = True Then
                PrintLine(1, "[平板]")
            Else
                PrintLine(1, "[円筒]")
            End If
            PrintLine(1, TAB(20), "・円錐展開面積 cm2      Area1= " & Format(Area1 / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(W3 / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1, TAB(20), "・ﾉｽﾞﾙ展開面積 cm2      Area2= " & Format(Area2 / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(W4 / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1, TAB(20), "【円錐展開データ】")
            PrintLine(1, TAB(20), "・分割円弧長さ mm          L1= " & Format(Lw, "####0.0"))
            PrintLine(1, TAB(20), "・分割円弧長さ mm          L2= " & Format(Lg, "####0.0"))
            PrintLine(1, TAB(20), "・稜線長さ     mm")
            PrintLine(1, TAB(20), " No. L (mm)")
            For I = 0 To Sepa * 2
                Print(1, TAB(20), Format(I, "##0"))
                PrintLine(1, TAB(50), Format(she(I), "####0.0"))
            Next
            For ik = 0 To 1
                If ik = 0 Then
                    PrintLine(1, TAB(20), "【本体側ﾉｽﾞﾙ接合部展開データ】Ｘ，Ｙ座標 mm")
                    For I = 0 To Sepa
                        Print(1, TAB(20), Str(I))
                        PrintLine(1, TAB(30), Format(LENG(ik, I), "####0.0"), TAB(50), Format(WIDE(ik, I), "####0.0"))
                    Next
                Else
                    PrintLine(1, TAB(20), "【ﾉｽﾞﾙ側展開データ】Ｘ，Ｙ座標 mm")
                    For I = 0 To Sepa
                        Print(1, TAB(20), Str(I))
                        PrintLine(1, TAB(30), Format(LENG(ik, I), "####0.0"), TAB(50), Format(WIDE(ik, I), "####0.0"))
                    Next
                End If
            Next ik
            PrintLine(1)
            FileClose(1)
            Call Print_C()
            ' Button3_Click produces DXF output only after CC has been set here.
            CC = 1
            ' The reload file holds the form name, then 2 and 10, then the two option pairs as
            ' 1/0, then an index and text for each of the ten inputs.
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
            PrintLine(1, "FEnen9")
            PrintLine(1, 2)
            PrintLine(1, 10)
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
            PrintLine(1, TxtH.Text)
            PrintLine(1, 3)
            PrintLine(1, TxtX.Text)
            PrintLine(1, 4)
            PrintLine(1, TxtHn.Text)
            PrintLine(1, 5)
            PrintLine(1, TxtC.Text)
            PrintLine(1, 6)
            PrintLine(1, TxtD.Text)
            PrintLine(1, 7)
            PrintLine(1, TxtL.Text)
            PrintLine(1, 8)
            PrintLine(1, TxtS.Text)
            PrintLine(1, 9)
            PrintLine(1, TxtT.Text)
            FileClose(1)
            File_S = 1
        End If
        Exit Sub
' Every failure in this method ends here, including error 6 raised above. The shared arrays may
' then hold a partial result, and CC keeps its earlier value.
ERRTRAP:
        Err_Message(Err.Number)
        TxtD1.Focus()
    End Sub

    ''' <summary>
    ''' Draws the DXF patterns from the arrays Button1_Click left behind. A zero Flagp from
    ''' DOut_Check stops here, and CC = 0 sends the user to CalCheck instead.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo ERRTRAP
        Dim ik As Short
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        Call Start()
        II = 0
        Call DXF_Kaishi2()
        Layer = "0-0"

        ' Outer edges go through DXF_Line and a DXF_Katamuki routine, whose Aconst/Bconst are kept
        ' in Ac/Bc and later used as y = A*x + B. Inner edges use DXF_Line_d only.
        Call DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Call DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Ac(2, 0) = Aconst : Bc(2, 0) = Bconst
        Call DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))
        Call DXF_Line(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Call DXF_Katamuki_2(XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Ac(2, 1) = Aconst : Bc(2, 1) = Bconst
        ' Slots fill in outline order. With Sepa = 4 the order is edges 0-1, 1-3, 3-5, 5-7, 7-9,
        ' 9-10, 10-8, 8-6, 6-4, 4-2, where point 2 equals point 0.
        For ik = 1 To Sepa * 2 Step 2
            If ik <> Sepa * 2 - 1 Then
                Call DXF_Line_d(Layer, XX(0, ik + 2), YY(0, ik + 2), XX(0, ik + 3), YY(0, ik + 3))
            Else
                Call DXF_Line(Layer, XX(0, ik + 2), YY(0, ik + 2), XX(0, ik + 3), YY(0, ik + 3))
                Call DXF_Katamuki_2(XX(0, ik + 2), YY(0, ik + 2), XX(0, ik + 3), YY(0, ik + 3))
                Ac(2, Sepa + 1) = Aconst : Bc(2, Sepa + 1) = Bconst
            End If
            Call DXF_Line(Layer, XX(0, ik + 1), YY(0, ik + 1), XX(0, ik + 3), YY(0, ik + 3))
            Call DXF_Katamuki_1(XX(0, ik + 1), YY(0, ik + 1), XX(0, ik + 3), YY(0, ik + 3))
            Ac(2, Sepa * 2 + 1 - Int(ik / 2)) = Aconst : Bc(2, Sepa * 2 + 1 - Int(ik / 2)) = Bconst
            If ik < Sepa * 2 - 1 Then
                Call DXF_Line_d(Layer, XX(0, ik + 3), YY(0, ik + 3), XX(0, ik + 4), YY(0, ik + 4))
                Call DXF_Line(Layer, XX(0, ik + 2), YY(0, ik + 2), XX(0, ik + 4), YY(0, ik + 4))
                Call DXF_Katamuki_2(XX(0, ik + 2), YY(0, ik + 2), XX(0, ik + 4), YY(0, ik + 4))
                Ac(2, Int(ik / 2 + 2)) = Aconst : Bc(2, Int(ik / 2 + 2)) = Bconst
            End If
        Next ik
        HXX(0, 0) = (Bc(2, 0) - Bc(2, Sepa * 2 + 1)) / (Ac(2, Sepa * 2 + 1) - Ac(2, 0))
        HYY(0, 0) = Ac(2, 0) * HXX(0, 0) + Bc(2, 0)
        For ik = 0 To Sepa * 2
            HXX(0, ik + 1) = (Bc(2, ik + 1) - Bc(2, ik)) / (Ac(2, ik) - Ac(2, ik + 1))
            HYY(0, ik + 1) = Ac(2, ik + 1) * HXX(0, ik + 1) + Bc(2, ik + 1)
        Next ik

        For ik = 0 To Sepa * 2
            Call DXF_Line_p(Layer, HXX(0, ik), HYY(0, ik), HXX(0, ik + 1), HYY(0, ik + 1))
        Next ik
        Call DXF_Line_p(Layer, HXX(0, Sepa * 2 + 1), HYY(0, Sepa * 2 + 1), HXX(0, 0), HYY(0, 0))

        ' Line constants come from the unplaced hole coordinates. Corners are intersected in that
        ' frame and placed with the same Zahyou_Kaiten call afterwards.
        For ik = 0 To Sepa - 1
            Call Zahyou_Kaiten(LENG(0, ik), WIDE(0, ik), LENG(0, ik + 1), WIDE(0, ik + 1), XX(0, Sepa + 2), YY(0, Sepa + 2), Tenkaku / 2)
            Call DXF_Line(Layer, Ans1, Ans2, Ans3, Ans4)
            Call DXF_Katamuki_2(LENG(0, ik), WIDE(0, ik), LENG(0, ik + 1), WIDE(0, ik + 1))
            Ac(0, ik) = Aconst : Bc(0, ik) = Bconst
        Next ik

        ' Corner 0 and corner Sepa are the same point, where the first and last hole segments
        ' meet, so the Sepa segments close.
        HLENG(0, 0) = (Bc(0, 0) - Bc(0, Sepa - 1)) / (Ac(0, Sepa - 1) - Ac(0, 0))
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)
        For ik = 0 To Sepa - 2
            HLENG(0, ik + 1) = (Bc(0, ik + 1) - Bc(0, ik)) / (Ac(0, ik) - Ac(0, ik + 1))
            HWIDE(0, ik + 1) = Ac(0, ik) * HLENG(0, ik + 1) + Bc(0, ik)
        Next ik
        HLENG(0, Sepa) = (Bc(0, 0) - Bc(0, Sepa - 1)) / (Ac(0, Sepa - 1) - Ac(0, 0))
        HWIDE(0, Sepa) = Ac(0, Sepa - 1) * HLENG(0, Sepa) + Bc(0, Sepa - 1)

        For ik = 0 To Sepa - 1
            Call Zahyou_Kaiten(HLENG(0, ik), HWIDE(0, ik), HLENG(0, ik + 1), HWIDE(0, ik + 1), XX(0, Sepa + 2), YY(0, Sepa + 2), Tenkaku / 2)
            Call DXF_Line_p(Layer, Ans1, Ans2, Ans3, Ans4)
        Next ik

        ' With Outp = 0 the first DXF is ended and DXF_Kaishi2 runs again with II = 1 for the
        ' nozzle; otherwise both layers share one output.
        If Outp = 0 Then

            Call DXF_End()
            II = 1
            Call DXF_Kaishi2()

        End If

        II = 1
        Layer = "0-1"
        For ik = 0 To Sepa - 1
            Call DXF_Line(Layer, LENG(1, ik), WIDE(1, ik), LENG(1, ik + 1), WIDE(1, ik + 1))
            Call DXF_Katamuki_1(LENG(1, ik), WIDE(1, ik), LENG(1, ik + 1), WIDE(1, ik + 1))
            Ac(1, ik) = Aconst : Bc(1, ik) = Bconst
        Next ik

        Call DXF_Line_d(Layer, (LENG(1, Sepa) - LENG(1, 0)) / 2, 0, (LENG(1, Sepa) - LENG(1, 0)) / 2, WIDE(1, Int(Sepa / 2)))
        Call DXF_Line(Layer, 0, 0, 0, WIDE(1, 0))
        Call DXF_Line(Layer, LENG(1, Sepa), 0, LENG(1, Sepa), WIDE(1, Sepa))
        Call DXF_Line(Layer, 0, 0, LENG(1, Sepa), 0)

        ' The nozzle outline lies ToolPass outside the pattern. Its ends reach x = -ToolPass and
        ' LENG(1,Sepa) + ToolPass along the first and last curve lines, inner corners are line
        ' intersections, and the base sits at y = -ToolPass.
        HLENG(1, 0) = -ToolPass
        HWIDE(1, 0) = Ac(1, 0) * HLENG(1, 0) + Bc(1, 0)
        For ik = 0 To Sepa - 2
            HLENG(1, ik + 1) = (Bc(1, ik + 1) - Bc(1, ik)) / (Ac(1, ik) - Ac(1, ik + 1))
            HWIDE(1, ik + 1) = Ac(1, ik) * HLENG(1, ik + 1) + Bc(1, ik)
        Next ik
        HLENG(1, Sepa) = LENG(1, Sepa) + ToolPass
        HWIDE(1, Sepa) = Ac(1, Sepa - 1) * HLENG(1, Sepa) + Bc(1, Sepa - 1)

        For ik = 0 To Sepa - 1
            Call DXF_Line_p(Layer, HLENG(1, ik), HWIDE(1, ik), HLENG(1, ik + 1), HWIDE(1, ik + 1))
        Next ik
        Call DXF_Line_p(Layer, -ToolPass, -ToolPass, -ToolPass, HWIDE(1, 0))
        Call DXF_Line_p(Layer, HLENG(1, Sepa), -ToolPass, HLENG(1, Sepa), HWIDE(1, Sepa))
        Call DXF_Line_p(Layer, -ToolPass, -ToolPass, HLENG(1, Sepa), -ToolPass)

        Call DXF_End()

        Call DXFKakidashi()
        Exit Sub
ERRTRAP:
        Err_Message(Err.Number)
    End Sub

    Private Sub FEnen9_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The division count and thickness start from the shared defaults TxtSg and TxtTg.
        PictureBox1.Image = Image.FromFile(Path & "manual/Enen9.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Each label click passes its box's text to Calc through Cald, identifying the box by its
    ''' TabIndex. FEnen9_Activated copies the result back.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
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
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtX.TabIndex
        Cald = TxtX.Text
        Call Calc()
    End Sub

    Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click
        Index = TxtHn.TabIndex
        Cald = TxtHn.Text
        Call Calc()
    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Call Calc()
    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' The cases rely on the boxes' TabIndex values 0 to 9, while 10 and 11 restore the option
    ''' pairs from Cald and Caldr. Resetting Index to 99 stops later activations from overwriting a
    ''' box.
    ''' </summary>
    Private Sub FEnen9_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Select Case Index
            Case 0
                TxtD1.Text = Cald         '--データの移動
                TxtD1.Focus()
            Case 1
                TxtD2.Text = Cald         '--データの移動
                TxtD2.Focus()
            Case 2
                TxtH.Text = Cald         '--データの移動
                TxtH.Focus()
            Case 3
                TxtX.Text = Cald         '--データの移動
                TxtX.Focus()
            Case 4
                TxtHn.Text = Cald         '--データの移動
                TxtHn.Focus()
            Case 5
                TxtC.Text = Cald         '--データの移動
                TxtC.Focus()
            Case 6
                TxtD.Text = Cald         '--データの移動
                TxtD.Focus()
            Case 7
                TxtL.Text = Cald         '--データの移動
                TxtL.Focus()
            Case 8
                TxtS.Text = Cald         '--データの移動
                TxtS.Focus()
            Case 9
                TxtT.Text = Cald         '--データの移動
                TxtT.Focus()
            Case 10
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 11
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
        End Select
        Cald = "0" : Index = 99
    End Sub

    ''' <summary>
    ''' Checking the box fills TxtC with the generator angle atan(H/((D2-D1)/2 + X)) in degrees,
    ''' truncated to 0.1. H = 100, D1 = 100, D2 = 300 and X = 0 give 45.
    ''' </summary>
    Private Sub CheckBox1_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        On Error GoTo ERRTRAP
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2 + Val(TxtX.Text))) * 180 / 3.14159265358979 * 10) / 10
        End If
        Exit Sub
' Any run-time error here unchecks the box and asks for numbers first.
ERRTRAP:
        Beep()
        MsgBox("数値を入力してからチェックしてください。", MsgBoxStyle.Exclamation)
        CheckBox1.Checked = False
        TxtD1.Focus()
    End Sub

    Private Sub TxtC_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.GotFocus
        If Index = TxtC.TabIndex Then
            Index = TxtC.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Atai carries the text through Go_Calc and back into the box.
    ''' </summary>
    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai         '--データの移動
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
    End Sub

    ''' <summary>
    ''' A user edit arrives with Flag = 0 and unchecks CheckBox1. A change made by code arrives with
    ''' Flag = 1 and only resets it.
    ''' </summary>
    Private Sub TxtC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.TextChanged
        If Flag = 0 Then CheckBox1.Checked = False
        Flag = 0
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtL.TabIndex
        Cald = TxtL.Text
        Call Calc()
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai         '--データの移動
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()           '----初期値変換
        ' TxtS_Check may replace Scheck. An entry still giving 0, an empty one too, is refused: focus
        ' returns and TxtSg is restored.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Call Go_Calc()
        TxtD1.Text = Atai         '--データの移動
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
    End Sub

    ''' <summary>
    ''' While CheckBox1 is checked, edits to D1, D2, H or X recompute TxtC with the same formula.
    ''' </summary>
    Private Sub TxtD1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.TextChanged
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2 + Val(TxtX.Text))) * 180 / 3.14159265358979 * 10) / 10
        End If
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text
        Call Go_Calc()
        TxtD2.Text = Atai         '--データの移動
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
    End Sub

    Private Sub TxtD2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.TextChanged
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2 + Val(TxtX.Text))) * 180 / 3.14159265358979 * 10) / 10
        End If
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai         '--データの移動
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
    End Sub

    Private Sub TxtH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.TextChanged
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2 + Val(TxtX.Text))) * 180 / 3.14159265358979 * 10) / 10
        End If
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text
        Call Go_Calc()
        TxtX.Text = Atai         '--データの移動
    End Sub

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
    End Sub

    Private Sub TxtX_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.TextChanged
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2 + Val(TxtX.Text))) * 180 / 3.14159265358979 * 10) / 10
        End If
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai         '--データの移動
    End Sub

    Private Sub TxtHn_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtHn.LostFocus
        Atai = TxtHn.Text
        Call Go_Calc()
        TxtHn.Text = Atai         '--データの移動
    End Sub

    Private Sub TxtL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = TxtL.Text
        Call Go_Calc()
        TxtL.Text = Atai         '--データの移動
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai         '--データの移動
    End Sub

    ''' <summary>
    ''' MFlag picks the message group: 9 for the form, 1 for labels, 2 for TxtD, TxtHn, TxtL, TxtS
    ''' and TxtT, 4 for the check box and 5 for the picture. Go_Massage leaves the text in Massage.
    ''' </summary>
    Private Sub FEnen9_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtHn_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtHn.MouseMove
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

    Private Sub Label12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label13_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label13.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label14_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label14.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label15_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label15.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub CheckBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseMove
        MFlag = 4
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Builds an elevation sketch of the cone and nozzle as nine segments in row 0. Fk is hidden
    ''' while the shared arrays are rebuilt.
    ''' </summary>
    Private Sub KEIJYOU()

        Fk.Hide()

        Hight = Val(TxtH.Text)
        Dim D1 As Double = Val(TxtD1.Text)
        Dim D2 As Double = Val(TxtD2.Text)
        Dim R, R21, R22, HN, CR, L1, D3 As Double
        Dim XO As Double = Val(TxtX.Text)

        Hight = Val(TxtH.Text)
        D1 = Val(TxtD1.Text)
        D2 = Val(TxtD2.Text)
        HN = Val(TxtHn.Text)
        CR = Val(TxtC.Text)
        ' Angles within 0.1° of 90 or 0 become 89.9 or 0.1, keeping Sin(CR), Tan(CR) and
        ' Tan(90°-CR) finite and nonzero.
        If CR > 89.9 And CR < 90.1 Then
            CR = 89.9 * 3.14159265358979 / 180
        ElseIf CR > -0.1 And CR < 0.1 Then
            CR = 0.1 * 3.14159265358979 / 180
        Else
            CR = CR * 3.14159265358979 / 180
        End If
        L1 = Val(TxtL.Text)
        D3 = Val(TxtD.Text)

        ReDim X1(0, 8), X2(0, 8)
        ReDim Y1(0, 8), Y2(0, 8)
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100
        Startangle(0) = 0 : Sweepangle(0) = 0
        ' Red is the larger of overall width and height, divided by 200. D1 = 100, X = 0, D2 = 300
        ' and H = 100 give Red = 1.5 and R = 187.5.
        If (D1 / 2 + XO) * 2 > D2 Then
            Red = (D1 / 2 + XO) * 2
        Else
            Red = D2
        End If
        If Red > Hight Then
            Red = Red / 200
        Else
            Red = Hight / 200
        End If
        R = 125 * Red
        ' Lines are written as y = a*x + b: A1/B1 and A2/B2 are the nozzle sides, offset by
        ' D3/2/Sin(CR), R21/R22 is the nozzle end at length L1, and A/B is the offset cone side.
        A1 = Tan(3.14159265358979 / 2 - CR)
        B1 = Hight - HN + D3 / 2 / Sin(CR)
        A2 = Tan(3.14159265358979 / 2 - CR)
        B2 = Hight - HN - D3 / 2 / Sin(CR)
        R21 = -Tan(CR)
        R22 = Hight - HN + L1 / Cos(CR)
        A = -Hight / ((D2 - D1) / 2 + XO)
        B = Hight - HN
        Dim C As Double = D1 / 2 - XO + ((D2 - D1) / 2 + XO) / Hight * HN
        X1(0, 0) = R - D2 / 2 : Y1(0, 0) = 2 * R
        X2(0, 0) = R + D2 / 2 : Y2(0, 0) = 2 * R
        X1(0, 1) = R - D1 / 2 - XO : Y1(0, 1) = 2 * R - Hight
        X2(0, 1) = R + D1 / 2 - XO : Y2(0, 1) = 2 * R - Hight
        X1(0, 2) = R - D2 / 2 : Y1(0, 2) = 2 * R
        X2(0, 2) = R - D1 / 2 - XO : Y2(0, 2) = 2 * R - Hight
        X1(0, 3) = R + D2 / 2 : Y1(0, 3) = 2 * R
        X2(0, 3) = R + D1 / 2 - XO : Y2(0, 3) = 2 * R - Hight
        ' Segments 4 and 5 run from where each nozzle side meets the cone side to where it meets
        ' the end line. They are then shifted by R + C and flipped with 2R - y.
        X1(0, 4) = (B1 - B) / (A - A1)
        Y1(0, 4) = A * X1(0, 4) + B
        X2(0, 4) = (R22 - B1) / (A1 - R21)
        Y2(0, 4) = R21 * X2(0, 4) + R22
        X1(0, 4) = R + C + X1(0, 4)
        Y1(0, 4) = 2 * R - Y1(0, 4)
        X2(0, 4) = R + C + X2(0, 4)
        Y2(0, 4) = 2 * R - Y2(0, 4)
        X1(0, 5) = (B2 - B) / (A - A2)
        Y1(0, 5) = A * X1(0, 5) + B
        X2(0, 5) = (R22 - B2) / (A2 - R21)
        Y2(0, 5) = R21 * X2(0, 5) + R22
        X1(0, 5) = R + C + X1(0, 5)
        Y1(0, 5) = 2 * R - Y1(0, 5)
        X2(0, 5) = R + C + X2(0, 5)
        Y2(0, 5) = 2 * R - Y2(0, 5)
        ' Segment 6 is the nozzle end, 7 runs from the top centre to the offset bottom centre, and
        ' 8 joins the midpoints of the end and of the opening.
        X1(0, 6) = X2(0, 4) : Y1(0, 6) = Y2(0, 4)
        X2(0, 6) = X2(0, 5) : Y2(0, 6) = Y2(0, 5)
        X1(0, 7) = R : Y1(0, 7) = 2 * R
        X2(0, 7) = R - XO : Y2(0, 7) = 2 * R - Hight
        X1(0, 8) = (X1(0, 6) + X2(0, 6)) / 2
        Y1(0, 8) = (Y1(0, 6) + Y2(0, 6)) / 2
        X2(0, 8) = (X1(0, 4) + X1(0, 5)) / 2
        Y2(0, 8) = (Y1(0, 4) + Y1(0, 5)) / 2

        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 6 : DotCounts = 8
        Fk.Show()  'フォームを表示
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
