' Lays out the flat pattern of a cone frustum whose two circular ends are offset sideways and
' pierced by an inclined round nozzle, together with the nozzle's own pattern and the hole it
' cuts. Button1_Click reads the form, triangulates the cone surface into XX/YY, builds the hole
' and nozzle outlines in LENG/WIDE, sums areas and weights, writes BANKIN.TMP and SAVE.TMP, and
' only then sets CC to 1. Button3_Click will not run until CC is 1; it turns those same arrays,
' plus Tenkaku, into DXF entities, including second outlines found by intersecting line equations.
' A label click sends its field to Calc with Index set to that field's TabIndex, and
' FEnen10_Activated writes Cald back into the matching box.
Imports System.Math

Public Class FEnen10
    ''' <summary>
    ''' Code sets this to 1 just before it writes TxtC, so TxtC_TextChanged leaves CheckBox1
    ''' checked. TextChanged then resets it to 0, so a later manual edit of TxtC unchecks the box.
    ''' </summary>
    Friend Flag As Byte

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Close()
    End Sub

    ''' <summary>
    ''' Computes the whole development into shared arrays and scalars that Button3_Click reads
    ''' later, so CC must only reach 1 when every step below has succeeded.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Every failure path ends at TENKAI_Error, both runtime exceptions and the explicit
        ' Err.Number = 6 jumps. That handler reports through Err_Message and returns focus to
        ' TxtD1.
        On Error GoTo TENKAI_Error

        ' CC is cleared first so that a failing run stops Button3_Click from exporting arrays this
        ' run has already resized. It becomes 1 again only after BANKIN.TMP is written and Print_C
        ' has run.
        Flag = 0
        CC = 0

        Area1 = 0#
        Area2 = 0#
        Area3 = 0#

        ' Val returns 0 for blank or non-numeric text instead of raising an error. Sepa is the
        ' division count, and it sizes every array below.
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)

        Dim Rx2 As Double = Val(TxtX2.Text)
        Dim Rhn As Double = Val(TxtHn.Text)
        Dim Rl As Double = Val(TxtL.Text)
        Dim Rx1 As Double = Val(TxtX1.Text)

        Dim Weigth1 As Double
        Dim Weigth2 As Double
        Dim De1 As Double
        Dim De2 As Double
        Dim Zw As Double
        Dim i_c As Double
        Dim Pas As Double
        Dim Xg As Double
        Dim Lx As Double
        Dim Rx As Double
        Dim Yg As Double
        Dim Rhn1 As Double
        Dim Hd As Double
        Dim Kakudo As Double
        Dim Lw As Double
        Dim Ly As Double
        Dim HT As Double
        Dim I As Short
        Dim J As Short
        Dim Zu_H_H As Double
        Dim W_c As Double
        Dim Zu_W_H As Double
        Dim Zu_H As Double
        Dim s As Double
        Dim Zu_Ty1 As Double
        Dim Zu_L As Double
        Dim Zu_H_Hx As Double
        Dim Wk As Double
        Dim W_min As Double
        Dim Ziku_D As Double
        Dim Ziku_H1 As Double
        Dim Zu_Hx2 As Double
        Dim Zu_Hy1 As Double
        Dim Zu_Hy As Double
        Dim Zu_Hy3 As Double

        ' Sepa divisions give Sepa+1 points per circle, with the last repeating the first. They
        ' also give 2*Sepa+1 slant lengths and layout points XX/YY at indices 0 to 2*Sepa+2.
        ' Example, Sepa = 12: Ls(0..24) and XX(0, 0..26) are filled.
        Dim Ls(Sepa * 2 + 1) As Double
        ReDim LENG(1, Sepa)
        ReDim WIDE(1, Sepa)
        ReDim HLENG(1, Sepa)
        ReDim HWIDE(1, Sepa)
        ReDim Xza(1, Sepa + 1)
        ReDim Yza(1, Sepa + 1)
        ReDim XX(0, Sepa * 2 + 4)
        ReDim YY(0, Sepa * 2 + 4)
        ReDim Ac(2, Sepa * 2 + 1)
        ReDim Bc(2, Sepa * 2 + 1)
        ReDim HXX(0, Sepa * 2 + 2)
        ReDim HYY(0, Sepa * 2 + 2)
        ReDim X1(2, Sepa * 4 + 3)
        ReDim Y1(2, Sepa * 4 + 3)
        ReDim X2(2, Sepa * 4 + 3)
        ReDim Y2(2, Sepa * 4 + 3)
        ReDim LENGXmax(1)
        ReDim WIDEXmax(1)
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

        ' RadioButton1 means the diameters were entered as outside sizes (the report prints 外径),
        ' so one thickness is subtracted to reach the mid-thickness diameter; inside sizes add
        ' one. Example: D1 = 500 outside with t = 6 gives De1 = 494. The nozzle diameter Zw is
        ' adjusted the same way.
        If RadioButton1.Checked Then
            De1 = Val(TxtD1.Text) - Thick
            De2 = Val(TxtD2.Text) - Thick
            Zw = Val(TxtD.Text) - Thick
        Else
            De1 = Val(TxtD1.Text) + Thick
            De2 = Val(TxtD2.Text) + Thick
            Zw = Val(TxtD.Text) + Thick
        End If

        ' i_c and Pas are the arc lengths of one division on the De1 and De2 circles, and they
        ' become the short triangle sides along the two pattern edges. Example: De1 = 494 and Sepa
        ' = 12 give i_c = 494 × π / 12 ≈ 129.3.
        i_c = De1 * 3.14159265358979 / Sepa
        Pas = De2 * 3.14159265358979 / Sepa
        ' Lx is the apex distance measured from the De2 end, by similar triangles: Lx = H × De2 /
        ' (De2 − De1). Example: H = 300, De1 = 400, De2 = 800 give Lx = 600. Dividing by the
        ' cosine of the side's lean (the same angle as Yg) turns heights into lengths along the
        ' offset side, giving the range Ryousen1 to Ryousen2 that the check below tests the hole
        ' against.
        Lx = Hight / (De2 - De1) * De2
        Ryousen1 = (Lx - Hight) / Cos(Atan(((De2 - De1) / 2 + Rx1) / Hight))
        Ryousen2 = Lx / Cos(Atan(((De2 - De1) / 2 + Rx1) / Hight))
        ' youti2 is the cone radius at nozzle height Rhn, interpolated linearly between De1 and
        ' De2. Rx is the sagitta, meaning how far the circle falls back at sideways offset X2.
        ' Example: radius 300 and X2 = 100 give 300 − √80000 ≈ 17.16.
        Dim youti2 As Double = (De1 + (De2 - De1) / Hight * Rhn) / 2
        Rx = youti2 - Sqrt(youti2 ^ 2 - Rx2 ^ 2)
        ' Xg is the nozzle angle C in radians. Yg is the lean of the offset side, atan(((De2 −
        ' De1)/2 + X1) / H). Example: 200 over 300 gives Yg ≈ 0.588 rad (33.7°).
        Xg = Val(TxtC.Text) * 3.14159265358979 / 180
        Yg = Atan(((De2 - De1) / 2 + Rx1) / Hight)

        ' Hd scales the sagitta Rx by p·q/(p+q), where p = cot(Yg) and q = cot(Xg). Example: Xg =
        ' Yg = 45° gives p = q = 1, so Hd = Rx/2. Rhn1 is the nozzle height corrected by this
        ' amount.
        Hd = Rx * Tan(3.14159265358979 / 2 - Yg) * Tan(3.14159265358979 / 2 - Xg) / (Tan(3.14159265358979 / 2 - Yg) + Tan(3.14159265358979 / 2 - Xg))
        Rhn1 = Rhn - Hd
        Dim Hd1 As Double = Hd / Cos(Xg)
        ' ZuYi is (Zw/2)·cot(Xg + Yg). ZuYi1 adds Hd measured along the nozzle (Hd / cos Xg), and
        ' it feeds the length shift applied to the nozzle pattern after the main loop.
        Dim ZuYi As Double = Zw / 2 * Tan(3.14159265358979 / 2 - Xg - Yg)
        Dim ZuYi1 As Double = Hd1 + ZuYi

        Dim Zu_X1 As Double = (Lx - Hight + Rhn1) * Ryousen2 / Lx
        Kakudo = 2 * 3.14159265358979 / Sepa
        Lw = Yg + Xg
        ' Ly = Zw / sin(Xg + Yg) is the nozzle diameter measured along the sloping side. At Xg +
        ' Yg = 90° it equals Zw, and it grows as the nozzle meets the side more obliquely. Zu_Ty
        ' is where the hole starts along the side, half of Ly before Zu_X1.
        Ly = Zw / Cos(3.14159265358979 / 2 - Lw)
        Dim Zu_M As Double = (De2 - De1) / Hight
        Dim Zu_N As Double = Rx1 / Hight
        Dim Zu_Hx As Double = Rhn1 - Ly * Cos(Yg) / 2
        Dim Zu_Tx As Double = De1 + Zu_M * Zu_Hx
        Dim Zu_Ty As Double = Zu_X1 - Ly / 2

        ' The hole span from Zu_Ty to Zu_Ty + Ly must lie inside the side's length range.
        ' Otherwise the run ends here after Temp_Del and a message, with CC already 0 and no file
        ' written.
        If Zu_Ty < Ryousen1 Or Zu_Ty + Ly > Ryousen2 Then
            Temp_Del() : MsgBox("計算エラー。正しいデータを入力して下さい。", MsgBoxStyle.Exclamation)
            TxtD1.Focus()
            Exit Sub
        End If

        Kakudo = 2 * 3.14159265358979 / Sepa
        ' At I = Sepa the angle is 2π, so the last point repeats point 0 within rounding and
        ' closes each ring. The second ring is shifted by −X1, which is the sideways offset of the
        ' two ends.
        For I = 0 To Sepa
            Xza(0, I) = De1 / 2 * Cos(I * Kakudo)
            Yza(0, I) = De1 / 2 * Sin(I * Kakudo)
        Next I

        For I = 0 To Sepa
            Xza(1, I) = De2 / 2 * Cos(I * Kakudo) - Rx1
            Yza(1, I) = De2 / 2 * Sin(I * Kakudo)
        Next I

        For I = 0 To Sepa
            Ls(I * 2) = Sqrt((Xza(1, I) - Xza(0, I)) ^ 2 + (Yza(1, I) - Yza(0, I)) ^ 2)
            If I < Sepa Then
                Ls(I * 2 + 1) = Sqrt((Xza(1, I + 1) - Xza(0, I)) ^ 2 + (Yza(1, I + 1) - Yza(0, I)) ^ 2)
            End If
        Next I

        ' Example: plan 100 with H = 300 gives √(100² + 300²) ≈ 316.2.
        For I = 0 To Sepa * 2
            Ls(I) = Sqrt((Ls(I)) ^ 2 + Hight ^ 2)
        Next I

        ' Ls(0) is laid along +x from the origin. Index 2 repeats the origin, so the alternating
        ' scheme below can start from XX(0,2).
        XX(0, 0) = 0
        YY(0, 0) = 0
        XX(0, 1) = Ls(0)
        YY(0, 1) = 0

        ' Each triangle call takes two true lengths, one arc chord, a start angle and a start
        ' point. The code reads Ans1/Ans2 as the new point, Ans3 as the direction passed into the
        ' next call, and Ans4 as the triangle area added to Area1.
        Zahyou_Keisan2(Ls(0), Ls(1), Pas, 0, 0, 0)

        Dim Theta As Double = Ans3
        Area1 = Ans4

        XX(0, 2) = 0
        YY(0, 2) = 0
        XX(0, 3) = Ans1
        YY(0, 3) = Ans2

        ' Keisan1 with chord i_c places the even-indexed points, and Keisan2 with chord Pas places
        ' the odd-indexed points; each call starts from the previous point and carries Theta
        ' forward. Sepa = 12 runs I = 1, 3 … 23. The last pass makes only XX(0,26), because the
        ' guard keeps it from reading Ls(25), which nothing fills.
        For I = 1 To Sepa * 2 Step 2

            Zahyou_Keisan1(Ls(I), Ls(I + 1), i_c, Theta, XX(0, I + 2), YY(0, I + 2))

            Theta = Ans3
            Area1 = Area1 + Ans4

            XX(0, I + 3) = Ans1
            YY(0, I + 3) = Ans2

            If I < 2 * Sepa - 1 Then
                Zahyou_Keisan2(Ls(I + 1), Ls(I + 2), Pas, Theta, XX(0, I + 3), YY(0, I + 3))
                Theta = Ans3
                Area1 = Area1 + Ans4
                XX(0, I + 4) = Ans1
                YY(0, I + 4) = Ans2
            End If
        Next I

        ' Tenkaku is the direction of the closing seam, from point 2·Sepa+1 to point 2·Sepa+2. The
        ' two branches pick the Atan form by which end has the larger x, so the angle can pass
        ' ±90°. Half of it is later used to rotate the hole.
        If XX(0, Sepa * 2 + 1) > XX(0, Sepa * 2 + 2) Then
            Tenkaku = Atan((YY(0, 2 * Sepa + 1) - YY(0, 2 * Sepa + 2)) / (XX(0, 2 * Sepa + 1) - XX(0, 2 * Sepa + 2)))
        Else
            Tenkaku = 3.14159265358979 - Atan((YY(0, 2 * Sepa + 1) - YY(0, 2 * Sepa + 2)) / (XX(0, 2 * Sepa + 2) - XX(0, 2 * Sepa + 1)))
        End If

        Dim Re As Double = Ryousen2
        Dim Cos_th As Double = Cos(Tenkaku)

        ' Point 0 is the origin, so XMIN and YMIN end at or below 0 and XMAX and YMAX at or above
        ' 0, whatever the starting values.
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000

        For I = 0 To Sepa * 2 + 2
            If XX(0, I) > XMAX Then
                XMAX = XX(0, I)
            End If
            If YY(0, I) > YMAX Then
                YMAX = YY(0, I)
            End If

            If XX(0, I) < XMIN Then
                XMIN = XX(0, I)
            End If
            If YY(0, I) < YMIN Then
                YMIN = YY(0, I)
            End If
        Next I

        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5

        ' The shift puts every layout point at 5 or more on both axes. LENGXX and WIDEXX are the
        ' extents plus that same margin.
        For I = 0 To Sepa * 2 + 2
            XX(0, I) = XX(0, I) - XMIN + 5
            YY(0, I) = YY(0, I) - YMIN + 5
        Next I

        ' Red is the larger extent divided by 100. Example: extents 1200 × 800 give REDX = 12.05
        ' and REDY = 8.05, so Red = 12.05.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100

        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        ' Row 0 of X1..Y2 lists the pattern's segments. Lines join consecutive points, alternating
        ' with chords that join every second point along each edge.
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

        For I = 1 To Sepa * 2 Step 2
            X1(0, I + 2) = XX(0, I + 2)
            Y1(0, I + 2) = YY(0, I + 2)
            X2(0, I + 2) = XX(0, I + 3)
            Y2(0, I + 2) = YY(0, I + 3)

            X1(0, I + 3) = XX(0, I + 1)
            Y1(0, I + 3) = YY(0, I + 1)
            X2(0, I + 3) = XX(0, I + 3)
            Y2(0, I + 3) = YY(0, I + 3)
            If I < 2 * Sepa - 1 Then
                X1(0, Sepa * 2 + I + 2) = XX(0, I + 3)
                Y1(0, Sepa * 2 + I + 2) = YY(0, I + 3)
                X2(0, Sepa * 2 + I + 2) = XX(0, I + 4)
                Y2(0, Sepa * 2 + I + 2) = YY(0, I + 4)

                X1(0, Sepa * 2 + I + 3) = XX(0, I + 2)
                Y1(0, Sepa * 2 + I + 3) = YY(0, I + 2)
                X2(0, Sepa * 2 + I + 3) = XX(0, I + 4)
                Y2(0, Sepa * 2 + I + 3) = YY(0, I + 4)
            End If
        Next I

        ' The nozzle circle is walked in Sepa steps. Rx is the arc length to point I, using Zw for
        ' a flat template (RadioButton3) and Zw + Thick otherwise. Example: Zw = 200, Sepa = 12, I
        ' = 3 give 100 × 3 × 0.5236 ≈ 157.1.
        For I = 0 To Sepa
            If RadioButton3.Checked Then
                Rx = Zw / 2 * I * Kakudo
            Else
                Rx = (Zw + Thick) / 2 * I * Kakudo
            End If
            A = Zw / 2 * Sin(I * Kakudo) + Rx2
            HT = 0

            ' This is an exact comparison, so only C = 90 takes the closed form and 89.99 goes
            ' through the search. W_c is then the sagitta of the cone section Zu_H at offset A,
            ' and HT stays 0, so the HT terms after the If add nothing.
            If Val(TxtC.Text) = 90 Then

                Zu_H_H = Zw / 2 * (1 - Cos(I * Kakudo)) / Tan(Lw)
                Zu_W_H = Zw / 2 * (1 - Cos(I * Kakudo)) * Cos(Yg + 3.14159265358979 / 2 - Lw)
                Zu_H = Zu_Tx + Zu_W_H * Zu_M
                W_c = Zu_H / 2 - Sqrt((Zu_H / 2) ^ 2 - A ^ 2)

            Else
                Zu_H_H = Zw / 2 * (1 - Cos(I * Kakudo)) / Tan(Lw)
                Zu_W_H = Zw / 2 * (1 - Cos(I * Kakudo)) * Cos(Yg + 3.14159265358979 / 2 - Lw) + Zu_H_H * Cos(Xg)
                Zu_H = Zu_Tx + Zu_W_H * Zu_M
                ' A blank TxtC is rejected with error 6. Otherwise HT moves 0.01 per pass, up for
                ' C below 90 and down above it, until Zu_H/2 − HT·tan(Xg) exceeds the axis offset
                ' Zu_N·HT plus the half-chord at offset A by less than 0.01. Each 10 of HT costs
                ' 1000 passes.
                If TxtC.Text <> "" Then
                    If Val(TxtC.Text) < 90 Then
                        s = 1
                    Else
                        s = -1
                    End If
                    Do
                        HT = HT + 0.01 * s
                        ' Once the widened radius drops below |A|, the square root would be of a
                        ' negative number. Error 6 is raised here instead of letting NaN through.
                        If Not (((Zu_H + Zu_M * HT) / 2) ^ 2 >= A ^ 2) Then Err.Number = 6 : GoTo TENKAI_Error
                    Loop Until Zu_H / 2 - HT * Tan(Xg) - (Zu_N * HT + Sqrt(((Zu_H + Zu_M * HT) / 2) ^ 2 - A ^ 2)) < 0.01
                    ' W_c converts the found height into a length along the inclined nozzle.
                    W_c = HT / Cos(Xg)
                Else
                    Err.Number = 6
                    GoTo TENKAI_Error
                End If
            End If

            ' Zu_H_H is zero at I = 0 and largest half way round the nozzle. Adding W_c gives the
            ' nozzle-pattern height at arc length Rx.
            Zu_Ty1 = Zu_H_H + W_c
            LENG(1, I) = Rx
            WIDE(1, I) = Zu_Ty1
            ' Zu_L is the intersection height, and Zu_H becomes the cone diameter there. Zu_H_Hx
            ' is the axis offset at that height, since Zu_N is X1 per unit height.
            Zu_L = Zu_Hx + Zu_W_H + HT
            Zu_H = Zu_H + Zu_M * HT
            Zu_H_Hx = Zu_N * Zu_L
            ' Atan(x / √(1 − x²)) is the arcsine of Wk. If |Wk| > 1 the result is NaN, which then
            ' passes into this point's LENG(0)/WIDE(0).
            Wk = A / (Zu_H / 2)
            W_min = Atan(Wk / Sqrt(-Wk * Wk + 1))
            ' Rx is reused here as the signed arc length around the cone section to the hole
            ' point, with the same sign as A.
            Rx = Zu_H / 2 * W_min
            Ziku_D = De1 / 2
            Ziku_H1 = 0
            Dim Zu_Hx1 As Double = Zu_H / 2 + Zu_H_Hx
            Zu_Hx2 = Zu_H / 2 * Cos(W_min) + Zu_H_Hx
            Zu_Hy = Zu_H / 2 * Sin(W_min)
            ' Zu_Hy2 and Zu_Hy3 are 3-D distances from the De1-ring point at angle 0 (x = De1/2, y
            ' = 0) at height Zu_L. Zu_Hy2 runs to the section's angle-0 point and Zu_Hy3 to the
            ' hole point at angle W_min.
            Dim Zu_Hx3 As Double = Zu_Hx1 - Ziku_D
            Zu_Hy1 = Sqrt((Zu_Hx2 - Ziku_D) ^ 2 + (Zu_Hy - Ziku_H1) ^ 2)
            Dim Zu_Hy2 As Double = Sqrt((Zu_Hx3) ^ 2 + (Zu_L) ^ 2)
            Zu_Hy3 = Sqrt((Zu_Hy1) ^ 2 + (Zu_L) ^ 2)

            ' Every hole point is triangulated on its own from the origin with angle 0, so a bad
            ' point does not shift the others.
            Zahyou_Keisan2(Zu_Hy2, Zu_Hy3, Rx, 0, 0, 0)

            Theta = Ans3

            LENG(0, I) = Ans1

            ' When A and hence Rx are negative, the point belongs on the other side, so the Y sign
            ' is flipped.
            If Rx < 0 Then
                WIDE(0, I) = -Ans2
            Else
                WIDE(0, I) = Ans2
            End If
        Next I

        ' WIDE(1,0) cancels between these two lines, so Wk = Rl − (Hd1 + ZuYi). Every nozzle
        ' height below is shifted by the nozzle length minus ZuYi1 as first computed.
        ZuYi1 = ZuYi1 - WIDE(1, 0)
        Wk = Rl - ZuYi1 - WIDE(1, 0)
        For I = 0 To Sepa
            WIDE(1, I) = WIDE(1, I) + Wk
        Next I

        ' WIDE(1,I) is swapped with WIDE(1, Sepa − I), reversing the heights while LENG(1) keeps
        ' its order. Sepa = 12 pairs 0–12 through 5–7, and I = 6 swaps with itself. Sepa = 5 pairs
        ' 0–5, 1–4 and 2–3.
        For I = 0 To Sepa \ 2
            Wk = WIDE(1, I)
            WIDE(1, I) = WIDE(1, Sepa - I)
            WIDE(1, Sepa - I) = Wk
        Next I

        ' A trapezoid sum under the first half of the hole outline. Sepa = 12 uses points 0 to 6.
        ' Doubling it gives the hole area taken out of the cone area.
        For I = 0 To Sepa / 2 - 1
            Area3 = Area3 + (LENG(0, I + 1) - LENG(0, I)) * (WIDE(0, I) + (WIDE(0, I + 1) - WIDE(0, I)) / 2)
        Next I
        Area1 = Area1 - Area3 * 2

        ' WeigthCalc takes Area and leaves Weigth. Each result must be copied out before Area is
        ' changed and WeigthCalc is called again.
        Area = Area1
        WeigthCalc()
        Weigth1 = Weigth

        ' A trapezoid rule over the nozzle outline down to y = 0. Example: (0, 100) to (50, 120)
        ' adds 50 × 110 = 5500 mm², which is 55 cm² in the report.
        For I = 0 To Sepa - 1
            Area2 = Area2 + (LENG(1, I + 1) - LENG(1, I)) * (WIDE(1, I) + (WIDE(1, I + 1) - WIDE(1, I)) / 2)
        Next I

        Area = Area2
        WeigthCalc()
        Weigth2 = Weigth

        ' Each row's maximum starts from its point-0 value, so negative coordinates are still
        ' handled.
        For J = 0 To 1
            LENGXmax(J) = LENG(J, 0)
            WIDEXmax(J) = WIDE(J, 0)
            For I = 0 To Sepa
                If LENG(J, I) > LENGXmax(J) Then
                    LENGXmax(J) = LENG(J, I)
                End If
                If WIDE(J, I) > WIDEXmax(J) Then
                    WIDEXmax(J) = WIDE(J, I)
                End If
            Next I
        Next J

        ' Each hole segment is rotated by Zahyou_Kaiten about layout point Sepa+2 through
        ' Tenkaku/2, and its Ans1..Ans4 are stored as row 1.
        For I = 0 To Sepa - 1
            Zahyou_Kaiten(LENG(0, I), WIDE(0, I), LENG(0, I + 1), WIDE(0, I + 1), XX(0, Sepa + 2), YY(0, Sepa + 2), Tenkaku / 2)
            X1(1, I) = Ans1
            Y1(1, I) = Ans2
            X2(1, I) = Ans3
            Y2(1, I) = Ans4
        Next I

        ' The For loop exits with I = Sepa, so the extra lines after it land at Sepa+2 through
        ' Sepa+5. Sepa = 12 puts the curve at 1–12 and the centre line, two sides and base at
        ' 14–17. LineCount = 4·12+3 = 51 matches the row's upper bound.
        For I = 0 To Sepa - 1
            X1(2, I + 1) = LENG(1, I)
            Y1(2, I + 1) = WIDE(1, I)
            X2(2, I + 1) = LENG(1, I + 1)
            Y2(2, I + 1) = WIDE(1, I + 1)
        Next I

        ' LENG(1,0) is 0 because the arc at I = 0 is 0, so this vertical centre line stands at
        ' half the pattern width.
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

        ' These counts match the rows just filled: no arcs, and LineCount equals the upper bound
        ' of X1..Y2.
        ArcCount = 0
        PicCount = 2
        LineCount = Sepa * 4 + 3

        ' Double arithmetic gives NaN instead of raising an error, for example from Sqrt of a
        ' negative number or an arcsine argument above 1, so On Error never sees it and NaN is
        ' caught here. Falling past End If reaches TENKAI_Error with Err.Number 6,
        ' so neither file is written and CC stays 0.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
        Else
            ' Areas are in mm², so they are divided by 100 to print cm². Weights are divided by
            ' 1000 for the kg column.
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊　ﾉｽﾞﾙ付円錐_4展開データ（偏芯_2）　＊＊")
            PrintLine(1)
            Print(1, TAB(20), "1.口径     mm              D1= " & TxtD1.Text)
            If RadioButton1.Checked Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), "2.口径     mm              D2= " & TxtD2.Text)
            PrintLine(1, TAB(20), "3.高さ     mm               H= " & TxtH.Text)
            PrintLine(1, TAB(20), "4.中心距離 mm              X1= " & TxtX1.Text)
            PrintLine(1, TAB(20), "5.ﾉｽﾞﾙ位置 mm               h= " & TxtHn.Text)
            PrintLine(1, TAB(20), "6.ﾉｽﾞﾙ位置 mm              X2= " & TxtX2.Text)
            PrintLine(1, TAB(20), "7.ﾉｽﾞﾙ角度 °               C= " & TxtC.Text)
            PrintLine(1, TAB(20), "8.ﾉｽﾞﾙ口径 mm               d= " & TxtD.Text)
            PrintLine(1, TAB(20), "9.ﾉｽﾞﾙ長さ mm               L= " & TxtL.Text)
            PrintLine(1, TAB(19), "10.板厚     mm               t= " & TxtT.Text)
            Print(1, TAB(19), "11.型紙用途                  ")
            If RadioButton3.Checked Then
                PrintLine(1, "[平板]")
            Else
                PrintLine(1, "[円筒]")
            End If
            PrintLine(1, TAB(20), "・円錐展開面積 cm2      Area1= " & Format(Area1 / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(Weigth1 / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1, TAB(20), "・ﾉｽﾞﾙ展開面積 cm2      Area2= " & Format(Area2 / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(Weigth2 / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1, TAB(20), "【円錐展開データ】")
            PrintLine(1, TAB(20), "・分割円弧長さ mm          L1= " & Format(i_c, "####0.0"))
            PrintLine(1, TAB(20), "・分割円弧長さ mm          L2= " & Format(Pas, "####0.0"))

            PrintLine(1, TAB(20), "・稜線長さ     mm")
            PrintLine(1, TAB(20), " No. L (mm)")

            ' Even numbers list true lengths between same-index ring points, and odd numbers list
            ' the diagonals.
            For I = 0 To Sepa * 2

                Print(1, TAB(20), Format(I, "##0"))
                PrintLine(1, TAB(50), Format(Ls(I), "####0.0"))

            Next I

            ' J = 0 prints the hole outline before rotation, and J = 1 prints the nozzle pattern.
            For J = 0 To 1

                If J = 0 Then
                    PrintLine(1, TAB(20), "【本体側ﾉｽﾞﾙ接合部展開データ】Ｘ，Ｙ座標 mm")
                    For I = 0 To Sepa
                        Print(1, TAB(20), Str(I))
                        PrintLine(1, TAB(30), Format(LENG(J, I), "####0.0"), TAB(50), Format(WIDE(J, I), "####0.0"))
                    Next I
                Else
                    PrintLine(1, TAB(20), "【ﾉｽﾞﾙ側展開データ】Ｘ，Ｙ座標 mm")
                    For I = 0 To Sepa
                        Print(1, TAB(20), Str(I))
                        PrintLine(1, TAB(30), Format(LENG(J, I), "####0.0"), TAB(50), Format(WIDE(J, I), "####0.0"))
                    Next I
                End If
            Next J

            PrintLine(1)
            FileClose(1)

            Call Print_C()

            CC = 1

            'ファイル出力用ファイル（SAVE.TMP）
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
            ' The layout is the form name, two fixed numbers, two 1/0 pairs for the radio groups,
            ' and then eleven index/text pairs. Each index matches FEnen10_Activated's Index case
            ' for that box, from 0 for TxtD1 to 10 for TxtT.
            PrintLine(1, "FEnen10")
            PrintLine(1, 2)
            PrintLine(1, 11)

            If RadioButton1.Checked Then
                PrintLine(1, 1)     '径寸法基準 外径
                PrintLine(1, 0)
            Else
                PrintLine(1, 0)
                PrintLine(1, 1)     '径寸法基準 内径
            End If
            If RadioButton3.Checked Then
                PrintLine(1, 1)     '型紙用途 平板
                PrintLine(1, 0)
            Else
                PrintLine(1, 0)
                PrintLine(1, 1)     '型紙用途 円筒
            End If

            PrintLine(1, 0)
            PrintLine(1, TxtD1.Text)
            PrintLine(1, 1)
            PrintLine(1, TxtD2.Text)
            PrintLine(1, 2)
            PrintLine(1, TxtH.Text)
            PrintLine(1, 3)
            PrintLine(1, TxtX1.Text)
            PrintLine(1, 4)
            PrintLine(1, TxtHn.Text)
            PrintLine(1, 5)
            PrintLine(1, TxtX2.Text)
            PrintLine(1, 6)
            PrintLine(1, TxtC.Text)
            PrintLine(1, 7)
            PrintLine(1, TxtD.Text)
            PrintLine(1, 8)
            PrintLine(1, TxtL.Text)
            PrintLine(1, 9)
            PrintLine(1, TxtS.Text)
            PrintLine(1, 10)
            PrintLine(1, TxtT.Text)
            FileClose(1)
            ' Exit Sub here keeps the success path from falling into TENKAI_Error.
            File_S = 1
            Exit Sub
        End If

        '**************** エラー画面 *************************
TENKAI_Error:
        ' Reached on exceptions, on the explicit error 6 jumps, and when Area1 is NaN.
        Err_Message(Err.Number)
        TxtD1.Focus()
    End Sub

    ''' <summary>
    ''' Writes the DXF output from the arrays left by the last successful Button1_Click. The cone
    ''' pattern goes on layer 0-0, a second outline and the hole on 0-2, the nozzle on 0-1 and its
    ''' second outline on 0-3.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        On Error GoTo DXF_Error

        ' DOut_Check reports through Flagp. A 0 stops the export with nothing written.
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub

        ' CC = 0 means no complete calculation stands, so CalCheck is called instead of exporting
        ' stale or resized arrays.
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        Call Start()

        II = 0

        Call DXF_Kaishi()

        Layer = "0-0"

        ' Each solid outline edge is followed by DXF_Katamuki_1 or _2. Their Aconst/Bconst are
        ' stored and later used as the line y = Ac·x + Bc.
        Call DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Call DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Ac(2, 0) = Aconst
        Bc(2, 0) = Bconst

        Call DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))
        Call DXF_Line(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Call DXF_Katamuki_2(XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Ac(2, 1) = Aconst
        Bc(2, 1) = Bconst

        Dim I As Short
        ' The edge lines are filed in ring order. Index 0 is the first seam, 1 to Sepa are the Pas
        ' chords, Sepa+1 is the last seam, and the i_c chords run backwards from 2·Sepa+1 down to
        ' Sepa+2. Sepa = 12 gives 26 lines indexed 0–25, with neighbours adjacent.
        For I = 1 To Sepa * 2 Step 2
            If I <> 2 * Sepa - 1 Then
                Call DXF_Line_d(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
            Else
                Call DXF_Line(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
                Call DXF_Katamuki_2(XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
                Ac(2, Sepa + 1) = Aconst
                Bc(2, Sepa + 1) = Bconst
            End If
            Call DXF_Line(Layer, XX(0, I + 1), YY(0, I + 1), XX(0, I + 3), YY(0, I + 3))
            Call DXF_Katamuki_1(XX(0, I + 1), YY(0, I + 1), XX(0, I + 3), YY(0, I + 3))
            Ac(2, Sepa * 2 + 1 - Int(I / 2)) = Aconst
            Bc(2, Sepa * 2 + 1 - Int(I / 2)) = Bconst
            If I < 2 * Sepa - 1 Then
                Call DXF_Line_d(Layer, XX(0, I + 3), YY(0, I + 3), XX(0, I + 4), YY(0, I + 4))
                Call DXF_Line(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 4), YY(0, I + 4))
                Call DXF_Katamuki_2(XX(0, I + 2), YY(0, I + 2), XX(0, I + 4), YY(0, I + 4))
                Ac(2, Int(I / 2 + 2)) = Aconst
                Bc(2, Int(I / 2 + 2)) = Bconst
            End If

        Next I

        Layer = "0-2"

        ' For y = a₁x + b₁ and y = a₂x + b₂, the lines meet at x = (b₁ − b₂)/(a₂ − a₁). Example: y
        ' = x and y = −x + 10 meet at (5, 5). Corner 0 joins the first and last lines of the ring.
        HXX(0, 0) = (Bc(2, 0) - Bc(2, Sepa * 2 + 1)) / (Ac(2, Sepa * 2 + 1) - Ac(2, 0))
        HYY(0, 0) = Ac(2, 0) * HXX(0, 0) + Bc(2, 0)

        ' Consecutive lines give corners 1 to 2·Sepa+1, and the separate line after the loop
        ' closes the ring back to corner 0. Sepa = 12 draws 25 edges in the loop plus the closing
        ' one.
        For I = 0 To Sepa * 2
            HXX(0, I + 1) = (Bc(2, I + 1) - Bc(2, I)) / (Ac(2, I) - Ac(2, I + 1))
            HYY(0, I + 1) = Ac(2, I + 1) * HXX(0, I + 1) + Bc(2, I + 1)
        Next I

        For I = 0 To Sepa * 2

            Call DXF_Line_p(Layer, HXX(0, I), HYY(0, I), HXX(0, I + 1), HYY(0, I + 1))

        Next I

        Call DXF_Line_p(Layer, HXX(0, Sepa * 2 + 1), HYY(0, Sepa * 2 + 1), HXX(0, 0), HYY(0, 0))

        ' The drawn lines are rotated, but their constants come from the unrotated LENG/WIDE. The
        ' corners below are therefore found unrotated and then rotated by the same call, so both
        ' outlines line up.
        For I = 0 To Sepa - 1
            Zahyou_Kaiten(LENG(0, I), WIDE(0, I), LENG(0, I + 1), WIDE(0, I + 1), XX(0, Sepa + 2), YY(0, Sepa + 2), Tenkaku / 2)
            Call DXF_Line(Layer, Ans1, Ans2, Ans3, Ans4)
            Call DXF_Katamuki_2(LENG(0, I), WIDE(0, I), LENG(0, I + 1), WIDE(0, I + 1))
            Ac(0, I) = Aconst
            Bc(0, I) = Bconst
        Next I

        ' A dashed line is drawn from hole point 0 to point Int(Sepa/2), rotated like the outline.
        Zahyou_Kaiten(LENG(0, 0), WIDE(0, 0), LENG(0, Int(Sepa / 2)), WIDE(0, Int(Sepa / 2)), XX(0, Sepa + 2), YY(0, Sepa + 2), Tenkaku / 2)
        Call DXF_Line_d(Layer, Ans1, Ans2, Ans3, Ans4)

        ' HLENG(0,0) and HLENG(0,Sepa) are both the meeting point of the first and last hole
        ' lines, which closes the corner ring.
        HLENG(0, 0) = (Bc(0, 0) - Bc(0, Sepa - 1)) / (Ac(0, Sepa - 1) - Ac(0, 0))
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)

        For I = 0 To Sepa - 2
            HLENG(0, I + 1) = (Bc(0, I + 1) - Bc(0, I)) / (Ac(0, I) - Ac(0, I + 1))
            HWIDE(0, I + 1) = Ac(0, I) * HLENG(0, I + 1) + Bc(0, I)
        Next I

        HLENG(0, Sepa) = (Bc(0, 0) - Bc(0, Sepa - 1)) / (Ac(0, Sepa - 1) - Ac(0, 0))
        HWIDE(0, Sepa) = Ac(0, Sepa - 1) * HLENG(0, Sepa) + Bc(0, Sepa - 1)

        For I = 0 To Sepa - 1

            Zahyou_Kaiten(HLENG(0, I), HWIDE(0, I), HLENG(0, I + 1), HWIDE(0, I + 1), XX(0, Sepa + 2), YY(0, Sepa + 2), Tenkaku / 2)
            Call DXF_Line_p(Layer, Ans1, Ans2, Ans3, Ans4)

        Next I

        ' With Outp = 0, the cone part is ended with DXF_End and DXF_Kaishi2 is called before the
        ' nozzle entities. Otherwise the nozzle follows in the same output.
        If Outp = 0 Then
            Call DXF_End()

            II = 1
            Call DXF_Kaishi2()

        End If

        II = 1

        Layer = "0-1"

        ' The nozzle pattern is drawn unrotated in its own frame: baseline y = 0, x from 0 to
        ' LENG(1,Sepa).
        For I = 0 To Sepa - 1

            Call DXF_Line(Layer, LENG(1, I), WIDE(1, I), LENG(1, I + 1), WIDE(1, I + 1))

            Call DXF_Katamuki_1(LENG(1, I), WIDE(1, I), LENG(1, I + 1), WIDE(1, I + 1))

            Ac(1, I) = Aconst
            Bc(1, I) = Bconst
        Next I

        Call DXF_Line_d(Layer, (LENG(1, Sepa) - LENG(1, 0)) / 2, 0, (LENG(1, Sepa) - LENG(1, 0)) / 2, WIDE(1, Int(Sepa / 2)))
        Call DXF_Line(Layer, 0, 0, 0, WIDE(1, 0))
        Call DXF_Line(Layer, LENG(1, Sepa), 0, LENG(1, Sepa), WIDE(1, Sepa))
        Call DXF_Line(Layer, 0, 0, LENG(1, Sepa), 0)

        Layer = "0-3"

        ' The end corners are pushed out by ToolPass along the first and last curve lines.
        ' Example: ToolPass = 5 with LENG(1,Sepa) = 400 puts them at x = −5 and x = 405.
        HLENG(1, 0) = -ToolPass
        HWIDE(1, 0) = Ac(1, 0) * HLENG(1, 0) + Bc(1, 0)

        For I = 0 To Sepa - 2
            HLENG(1, I + 1) = (Bc(1, I + 1) - Bc(1, I)) / (Ac(1, I) - Ac(1, I + 1))
            HWIDE(1, I + 1) = Ac(1, I) * HLENG(1, I + 1) + Bc(1, I)
        Next I

        HLENG(1, Sepa) = LENG(1, Sepa) + ToolPass
        HWIDE(1, Sepa) = Ac(1, Sepa - 1) * HLENG(1, Sepa) + Bc(1, Sepa - 1)

        For I = 0 To Sepa - 1
            Call DXF_Line_p(Layer, HLENG(1, I), HWIDE(1, I), HLENG(1, I + 1), HWIDE(1, I + 1))
        Next I

        ' Two verticals and a base at y = −ToolPass close the outer outline.
        Call DXF_Line_p(Layer, -ToolPass, -ToolPass, -ToolPass, HWIDE(1, 0))
        Call DXF_Line_p(Layer, HLENG(1, Sepa), -ToolPass, HLENG(1, Sepa), HWIDE(1, Sepa))
        Call DXF_Line_p(Layer, -ToolPass, -ToolPass, HLENG(1, Sepa), -ToolPass)

        ' Ends the drawing once every part has been written, then calls DXFKakidashi.
        Call DXF_End()
        Call DXFKakidashi()

        Exit Sub

DXF_Error:
        Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Shows the manual picture and fills the division count and thickness from TxtSg and TxtTg.
    ''' </summary>
    Private Sub FEnen10_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PictureBox1.Image = Image.FromFile(Path & "manual/Enen10.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Calc returns by reactivating this form. Cald goes into the box whose TabIndex was stored in
    ''' Index, so each case number must equal that box's TabIndex. Index = 99 afterwards makes later
    ''' activations change nothing.
    ''' </summary>
    Private Sub FEnen10_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case (0) : TxtD1.Text = Cald : TxtD1.Focus()
            Case (1) : TxtD2.Text = Cald : TxtD2.Focus()
            Case (2) : TxtH.Text = Cald : TxtH.Focus()
            Case (3) : TxtX1.Text = Cald : TxtX1.Focus()
            Case (4) : TxtHn.Text = Cald : TxtHn.Focus()
            Case (5) : TxtX2.Text = Cald : TxtX2.Focus()
            Case (6) : TxtC.Text = Cald : TxtC.Focus()
            Case (7) : TxtD.Text = Cald : TxtD.Focus()
            Case (8) : TxtL.Text = Cald : TxtL.Focus()
            Case (9) : TxtS.Text = Cald : TxtS.Focus()
            Case (10) : TxtT.Text = Cald : TxtT.Focus()
            Case (11) : RadioButton1.Checked = Cald : RadioButton2.Checked = Caldr
            Case (12) : RadioButton3.Checked = Cald : RadioButton4.Checked = Caldr
        End Select
        Cald = "0" : Index = 99
    End Sub

    ''' <summary>
    ''' Ties TxtC to the offset side's lean angle while the box is checked.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        On Error GoTo err1
        If CheckBox1.Checked = False Then Exit Sub
        Flag = 1
        ' This is degrees truncated to 0.1. Example: H = 300, D1 = 400, D2 = 800, X1 = 0 give
        ' atan(1.5) = 56.31°, written as 56.3.
        TxtC.Text = Int((Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2 + Val(TxtX1.Text))) * 180 / 3.14159265358979) * 10) / 10
        Exit Sub
err1:
        Beep()
        MsgBox("数値を入力してからチェックしてください。", MsgBoxStyle.Exclamation)
        CheckBox1.Checked = False
        TxtD1.Focus()
    End Sub

    Private Sub TxtC_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC.GotFocus
        If Index = TxtC.TabIndex Then Index = TxtC.TabIndex
    End Sub

    ''' <summary>
    ''' The text goes to Go_Calc through Atai, and whatever Atai holds afterwards is written back.
    ''' The same pattern runs in every LostFocus handler here.
    ''' </summary>
    Private Sub TxtC_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text : Call Go_Calc() : TxtC.Text = Atai
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
    End Sub

    ''' <summary>
    ''' Any TxtC change not flagged by code unchecks CheckBox1. Flag is cleared for the next change
    ''' either way.
    ''' </summary>
    Private Sub TxtC_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC.TextChanged
        If Flag = 0 Then CheckBox1.Checked = False
        Flag = 0
    End Sub

    ''' <summary>
    ''' Each label click stores its box's TabIndex and text for Calc, which FEnen10_Activated
    ''' consumes.
    ''' </summary>
    Private Sub Label17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label17.Click
        Index = TxtC.TabIndex : Cald = TxtC.Text : Call Calc()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex : Cald = TxtD1.Text : Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex : Cald = TxtD2.Text : Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtH.TabIndex : Cald = TxtH.Text : Call Calc()
    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        Index = TxtX1.TabIndex : Cald = TxtX1.Text : Call Calc()
    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
        Index = TxtHn.TabIndex : Cald = TxtHn.Text : Call Calc()
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        Index = TxtX2.TabIndex : Cald = TxtX2.Text : Call Calc()
    End Sub

    Private Sub Label16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label16.Click
        Index = TxtD.TabIndex : Cald = TxtD.Text : Call Calc()
    End Sub

    Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click
        Index = TxtL.TabIndex : Cald = TxtL.Text : Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex : Cald = TxtS.Text : Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex : Cald = TxtT.Text : Call Calc()
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text : Call Go_Calc() : TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' Scheck is read after TxtS_Check; an entry, blank or not, that leaves it at 0 is replaced by
        ' TxtSg, and focus stays on TxtS.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text : Call Go_Calc() : TxtD1.Text = Atai
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
    End Sub

    ''' <summary>
    ''' TxtD1, TxtD2, TxtH and TxtX1 are the four inputs of the angle formula. While CheckBox1 is
    ''' checked, each edit recomputes TxtC, with Flag = 1 so the box stays checked.
    ''' </summary>
    Private Sub TxtD1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD1.TextChanged
        If CheckBox1.Checked = False Then Exit Sub
        Flag = 1
        TxtC.Text = Int((Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2 + Val(TxtX1.Text))) * 180 / 3.14159265358979) * 10) / 10
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text : Call Go_Calc() : TxtD2.Text = Atai
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
    End Sub

    Private Sub TxtD2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD2.TextChanged
        If CheckBox1.Checked = False Then Exit Sub
        Flag = 1
        TxtC.Text = Int((Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2 + Val(TxtX1.Text))) * 180 / 3.14159265358979) * 10) / 10
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text : Call Go_Calc() : TxtH.Text = Atai
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
    End Sub

    Private Sub TxtH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtH.TextChanged
        If CheckBox1.Checked = False Then Exit Sub
        Flag = 1
        TxtC.Text = Int((Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2 + Val(TxtX1.Text))) * 180 / 3.14159265358979) * 10) / 10
    End Sub

    Private Sub TxtX1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtX1.LostFocus
        Atai = TxtX1.Text : Call Go_Calc() : TxtX1.Text = Atai
    End Sub

    Private Sub TxtX1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX1.MouseMove
    End Sub

    Private Sub TxtX1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtX1.TextChanged
        If CheckBox1.Checked = False Then Exit Sub
        Flag = 1
        TxtC.Text = Int((Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2 + Val(TxtX1.Text))) * 180 / 3.14159265358979) * 10) / 10
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text : Call Go_Calc() : TxtD.Text = Atai
    End Sub

    Private Sub TxtHn_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtHn.LostFocus
        Atai = TxtHn.Text : Call Go_Calc() : TxtHn.Text = Atai
    End Sub

    Private Sub TxtL_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = TxtL.Text : Call Go_Calc() : TxtL.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Call Go_Calc() : TxtT.Text = Atai
    End Sub

    Private Sub TxtX2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtX2.LostFocus
        Atai = TxtX2.Text : Call Go_Calc() : TxtX2.Text = Atai
    End Sub

    ''' <summary>
    ''' MFlag selects the hint that Go_Massage places in Massage: 9 for the form, 2 for text boxes,
    ''' 1 for labels, 4 for the check box, 5 for the picture.
    ''' </summary>
    Private Sub FEnen10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtHn_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtHn.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtL_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX2.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label13_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label13.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label14_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label14.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label15_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label15.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label16_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label16.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label17_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label17.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub CheckBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseMove
        MFlag = 4 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Builds a nine-line side view of the frustum and nozzle into X1..Y2 row 0 from the current
    ''' field values.
    ''' </summary>
    Private Sub KEIJYOU()

        ' Fk.Hide() here and Fk.Show() at the end bracket the rebuilding of the arrays and counts.
        Fk.Hide()

        Hight = Val(TxtH.Text)
        Dim RL1 As Double = Val(TxtD1.Text)
        Dim RK1 As Double = Val(TxtD2.Text)
        Dim RZk As Double
        Dim KP1 As Double
        Dim KP2 As Double
        Dim RA0 As Double
        Dim R1 As Double = Val(TxtX1.Text)
        ' Rx1 here is read from TxtX2, and at the sagitta step it becomes the same fall-back that
        ' Button1_Click calls Rx.
        Dim Rx1 As Double = Val(TxtX2.Text)

        Dim Rc As Double
        Dim Rhn As Double
        Dim Rd As Double
        Dim Rl As Double

        '作図係数
        Hight = Val(TxtH.Text)
        RL1 = Val(TxtD1.Text)
        RK1 = Val(TxtD2.Text)
        Rhn = Val(TxtHn.Text)
        Rc = Val(TxtC.Text)
        ' Angles within 0.1 of 90 or 0 are replaced by fixed radian values. tan(Rc) and 1/cos(Rc)
        ' grow without bound at 90, and cot(Rc) and 1/sin(Rc) at 0.
        If Rc > 89.9 And Rc < 90.1 Then
            Rc = 1.5690509975429008
        ElseIf Rc > -0.1 And Rc < 0.1 Then
            Rc = 0.001745329251994328
        Else
            Rc = Rc * 3.14159265358979 / 180
        End If
        Rl = Val(TxtL.Text)
        Rd = Val(TxtD.Text)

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

        ' The scale takes the larger of the widest plan extent, (D1/2 + X1)·2 against D2, and then
        ' the larger of that and H, divided by 200. Example: D1 = 400, D2 = 800, X1 = 100, H = 300
        ' give 600 < 800, so Red = 4 and RZk = 500.
        If (RL1 / 2 + R1) * 2 > RK1 Then
            Red = (RL1 / 2 + R1) * 2
        Else
            Red = RK1
        End If

        If Red > Hight Then
            Red = Red / 200
        Else
            Red = Hight / 200
        End If

        RZk = 125 * Red

        ' The nozzle edges have slope cot(Rc), offset by ±(d/2)/sin(Rc), which is the
        ' half-diameter measured vertically. The end line's slope −tan(Rc) times cot(Rc) is −1, so
        ' the end line is square to the nozzle and lies L/cos(Rc) beyond it. The cone side is y =
        ' A·x + B, crossing x = 0 at H − Rhn.
        A1 = Tan(3.14159265358979 / 2 - Rc)
        B1 = Hight - Rhn + Rd / 2 / Sin(Rc)
        A2 = Tan(3.14159265358979 / 2 - Rc)
        B2 = Hight - Rhn - Rd / 2 / Sin(Rc)
        KP1 = -Tan(Rc)
        KP2 = Hight - Rhn + Rl / Cos(Rc)
        A = -Hight / ((RK1 - RL1) / 2 + R1)
        B = Hight - Rhn
        RA0 = RL1 / 2 - R1 + ((RK1 - RL1) / 2 + R1) / Hight * Rhn
        Rx1 = (RL1 + (RK1 - RL1) / Hight * Rhn) / 2 - Sqrt(((RL1 + (RK1 - RL1) / Hight * Rhn) / 2) ^ 2 - Rx1 ^ 2)

        X1(0, 0) = RZk - RK1 / 2
        Y1(0, 0) = RZk * 2
        X2(0, 0) = RZk + RK1 / 2
        Y2(0, 0) = RZk * 2

        X1(0, 1) = RZk - RL1 / 2 - R1
        Y1(0, 1) = RZk * 2 - Hight
        X2(0, 1) = RZk + RL1 / 2 - R1
        Y2(0, 1) = RZk * 2 - Hight

        X1(0, 2) = RZk - RK1 / 2
        Y1(0, 2) = RZk * 2
        X2(0, 2) = RZk - RL1 / 2 - R1
        Y2(0, 2) = RZk * 2 - Hight

        X1(0, 3) = RZk + RK1 / 2
        Y1(0, 3) = RZk * 2
        X2(0, 3) = RZk + RL1 / 2 - R1
        Y2(0, 3) = RZk * 2 - Hight

        X1(0, 4) = (B1 - B) / (A - A1)
        Y1(0, 4) = A * X1(0, 4) + B
        X2(0, 4) = (KP2 - B1) / (A1 - KP1)
        Y2(0, 4) = KP1 * X2(0, 4) + KP2

        X1(0, 4) = RZk + RA0 + X1(0, 4) - Rx1
        Y1(0, 4) = RZk * 2 - Y1(0, 4)
        X2(0, 4) = RZk + RA0 + X2(0, 4) - Rx1
        Y2(0, 4) = RZk * 2 - Y2(0, 4)

        X1(0, 5) = (B2 - B) / (A - A2)
        Y1(0, 5) = A * X1(0, 5) + B
        X2(0, 5) = (KP2 - B2) / (A2 - KP1)
        Y2(0, 5) = KP1 * X2(0, 5) + KP2

        X1(0, 5) = RZk + RA0 + X1(0, 5) - Rx1
        Y1(0, 5) = RZk * 2 - Y1(0, 5)
        X2(0, 5) = RZk + RA0 + X2(0, 5) - Rx1
        Y2(0, 5) = RZk * 2 - Y2(0, 5)

        X1(0, 6) = X2(0, 4)
        Y1(0, 6) = Y2(0, 4)
        X2(0, 6) = X2(0, 5)
        Y2(0, 6) = Y2(0, 5)

        X1(0, 7) = RZk
        Y1(0, 7) = RZk * 2
        X2(0, 7) = RZk - R1
        Y2(0, 7) = RZk * 2 - Hight

        X1(0, 8) = (X1(0, 6) + X2(0, 6)) / 2
        Y1(0, 8) = (Y1(0, 6) + Y2(0, 6)) / 2

        X2(0, 8) = (X1(0, 4) + X1(0, 5)) / 2
        Y2(0, 8) = (Y1(0, 4) + Y1(0, 5)) / 2

        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 6
        DotCounts = 8

        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        MFlag = 5 : Call Go_Massage() : TxtMassage.Text = Massage

    End Sub

End Class
