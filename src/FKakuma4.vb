' Turns the form's inputs for a round-cornered rectangle and a circle raised by Hight into a flat
' layout of triangles, and writes it to shared arrays, a text report, a save file and, on request,
' a DXF drawing. Button1_Click does all the geometry: 3D edge lengths (Len, Aa2, Lena) are
' unfolded one triangle at a time through Zahyou_Keisan1/2, whose Ans1–Ans4 results it reads back,
' then each corner strip is mirrored, rotated and shifted onto its side and chained into rows 0–4
' of X1/Y1/X2/Y2. Button3_Click reads those rows and the shared Sepa, and it only proceeds once a
' finished calculation has set CC to 1; clicking the picture runs KEIJYOU, which reshapes the same
' arrays for a preview and sets CC back to 0. Label clicks hand a field's TabIndex and text to
' Calc through Index and Cald, Activated writes Cald back into that field, and the LostFocus
' handlers pass each entry through Go_Calc.
Imports System.Math

Public Class FKakuma4
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err
        ' Area collects the Ans4 of every unfolded triangle; a total of 0 at the end is reported
        ' as error 6.
        Area = 0
        ' Val turns empty or non-numeric text into 0, so a blank field enters the geometry as 0
        ' rather than raising an error.
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        Dim Kiji1, Kiji2, d, m, s, p, Kijun, Kyori, Kakudo, L1, L2, Xb1, Yb1, Xb2, Yb2, Xb3, Yb4, Lx, ly As Double
        Dim I As Short : Dim Xa1 As Short
        Const pai As Double = 3.14159265358979
        ' Every bound depends on Sepa: for Sepa = 20, Lena gets slots 0–11 per corner, XXR 0–15
        ' and X1 0–25.
        Dim Len(8), Lenj(3), Lena(3, Sepa / 2 + 1), Rn As Double
        ReDim Xza(1, Sepa / 4 + 1), Yza(1, Sepa / 4 + 1), XXR(3, Sepa / 2 + 5), YYR(3, Sepa / 2 + 5), Ac(3, Sepa / 2 + 3), Bc(3, Sepa / 2 + 3), HXX(3, Sepa / 2 + 3), HYY(3, Sepa / 2 + 3), XX(3, 2), YY(3, 2), X1(4, Sepa + 5), Y1(4, Sepa + 5), X2(4, Sepa + 5), Y2(4, Sepa + 5)

        ' When only X1 is filled, it is halved and copied into X2, so 300 becomes 150 and 150; the
        ' box text itself changes, so the report and save file show the halves. The Y pair below
        ' works the same way.
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            TxtX1.Text = Format(Val(TxtX1.Text) / 2)
            TxtX2.Text = TxtX1.Text
        End If

        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format(Val(TxtY1.Text) / 2)
            TxtY2.Text = TxtY1.Text
        End If
        ' The arc arrays are cut back to one entry with zero sweep, replacing the five entries
        ' KEIJYOU sets up; ArcCount is set to 0 further down.
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)

        Xa(0) = 0 : Ya(0) = 0 : W(0) = 10 : H(0) = 10 : Startangle(0) = 0 : Sweepangle(0) = 0

        ' RadioButton1, tagged 外径 in the report, takes thickness off: with T = 2, D = 200 gives
        ' Kiji1 = 198, R = 30 gives r = 29 and a width part of 150 gives 148.4. The other button,
        ' tagged 内径, adds it: 202, 31 and 150.4.
        If RadioButton1.Checked = True Then
            Kiji1 = Val(TxtD.Text) - Thick
            r = Val(TxtR.Text) - Thick / 2
            Xb1 = Val(TxtX1.Text) : Xb2 = Val(TxtX2.Text) : Yb1 = Val(TxtY1.Text) : Yb2 = Val(TxtY2.Text)
            Lx = Xb1 - 0.8 * Thick : ly = Xb2 - 0.8 * Thick : Xb3 = Yb1 - 0.8 * Thick : Yb4 = Yb2 - 0.8 * Thick
        Else
            Kiji1 = Val(TxtD.Text) + Thick
            r = Val(TxtR.Text) + Thick / 2
            Xb1 = Val(TxtX1.Text) : Xb2 = Val(TxtX2.Text) : Yb1 = Val(TxtY1.Text) : Yb2 = Val(TxtY2.Text)
            Lx = Xb1 + 0.2 * Thick : ly = Xb2 + 0.2 * Thick : Xb3 = Yb1 + 0.2 * Thick : Yb4 = Yb2 + 0.2 * Thick
        End If
        ' Xax and Yay are the full widths, and Xb1 and Yb1 are reused for the widths less two
        ' radii. With the second button, T = 2 and X1 = X2 = 150, Xax = 300.8 and Xb1 = 300.8 − 62
        ' = 238.8. The report prints these as LX and LY.
        Xax = Lx + ly : Yay = Xb3 + Yb4
        Xb1 = Xax - r * 2 : Yb1 = Yay - r * 2
        '口径の分割数は分割点の数なので1つ前までが分割区間となる。
        '分割区間によってXa1とm/2を使い分け
        Kiji2 = Sepa / 4 : m = Kiji1 * pai / Sepa : Rn = (pai * 2) / Sepa

        'Ｈの長さと、中心からの角度xはthetaで定義
        Len(1) = Sqrt((Lx - r) ^ 2 + (Xb3 - Kiji1 / 2) ^ 2 + Hight ^ 2)
        ' Each Len(k), like Len(1) above, is a straight 3D distance: one horizontal leg is a
        ' corner offset (Lx, ly, Xb3 or Yb4 less r), the other a box dimension less Kiji1/2, and
        ' the vertical leg is Hight. The even entries are reused below as triangle sides, and all
        ' eight go into the report table.
        Len(2) = Sqrt((ly - r) ^ 2 + (Xb3 - Kiji1 / 2) ^ 2 + Hight ^ 2)
        Len(3) = Sqrt((ly - Kiji1 / 2) ^ 2 + (Xb3 - r) ^ 2 + Hight ^ 2)
        Len(4) = Sqrt((ly - Kiji1 / 2) ^ 2 + (Yb4 - r) ^ 2 + Hight ^ 2)
        Len(5) = Sqrt((ly - r) ^ 2 + (Yb4 - Kiji1 / 2) ^ 2 + Hight ^ 2)
        Len(6) = Sqrt((Lx - r) ^ 2 + (Yb4 - Kiji1 / 2) ^ 2 + Hight ^ 2)
        Len(7) = Sqrt((Lx - Kiji1 / 2) ^ 2 + (Yb4 - r) ^ 2 + Hight ^ 2)
        Len(8) = Sqrt((Lx - Kiji1 / 2) ^ 2 + (Xb3 - r) ^ 2 + Hight ^ 2)
        Dim Aa2(3) As Double
        ' Aa2(k) has the same form, but its first leg is half a straight width less the corner
        ' offset; each is paired with that half width in the triangles below (Aa2(0) and Aa2(2)
        ' with Xb1/2, Aa2(1) and Aa2(3) with Yb1/2).
        Aa2(0) = Sqrt((Xb1 / 2 - (Lx - r)) ^ 2 + (Xb3 - Kiji1 / 2) ^ 2 + Hight ^ 2)
        Aa2(1) = Sqrt((Yb1 / 2 - (Xb3 - r)) ^ 2 + (ly - Kiji1 / 2) ^ 2 + Hight ^ 2)
        Aa2(2) = Sqrt((Xb1 / 2 - (Lx - r)) ^ 2 + (Yb4 - Kiji1 / 2) ^ 2 + Hight ^ 2)
        Aa2(3) = Sqrt((Yb1 / 2 - (Xb3 - r)) ^ 2 + (Lx - Kiji1 / 2) ^ 2 + Hight ^ 2)

        '分割区間内においての1点目を座標と2点目座標はカーブ部の分割において
        '区間幅が異なるのでSepaとSepa/4の数字で判断している。
        XX(0, 0) = 0 : YY(0, 0) = 0
        ' Side k gets a triangle with one vertex at the origin, one at half its straight width on
        ' the x axis, and a third placed by Zahyou_Keisan2 from that half width, Aa2(k) and Len(2k
        ' + 2). The code stores Ans1/Ans2 as the third point and starts or extends Area with Ans4.
        XX(0, 1) = Xb1 / 2 : YY(0, 1) = 0
        Zahyou_Keisan2(Xb1 / 2, Aa2(0), Len(2), 0, 0, 0)
        XX(0, 2) = Ans1 : YY(0, 2) = Ans2 : Area = Ans4 : p = Ans3
        XX(1, 0) = 0 : YY(1, 0) = 0
        XX(1, 1) = Yb1 / 2 : YY(1, 1) = 0
        Zahyou_Keisan2(Yb1 / 2, Aa2(1), Len(4), 0, 0, 0)
        XX(1, 2) = Ans1 : YY(1, 2) = Ans2 : Area = Area + Ans4
        XX(2, 0) = 0 : YY(2, 0) = 0
        XX(2, 1) = Xb1 / 2 : YY(2, 1) = 0
        Zahyou_Keisan2(Xb1 / 2, Aa2(2), Len(6), 0, 0, 0)
        XX(2, 2) = Ans1 : YY(2, 2) = Ans2 : Area = Area + Ans4
        p = 0
        XX(3, 0) = 0 : YY(3, 0) = 0
        XX(3, 1) = Yb1 / 2 : YY(3, 1) = 0
        Zahyou_Keisan2(Yb1 / 2, Aa2(3), Len(8), 0, 0, 0)
        XX(3, 2) = Ans1 : YY(3, 2) = Ans2 : Area = Area + Ans4
        ' m and d are reset here, so L1 = Kiji1·π/Sepa and L2 = 2r·π/Sepa are the arc steps. For
        ' example, Kiji1 = 100 and Sepa = 20 give L1 ≈ 15.7. L1 feeds the Zahyou_Keisan2 calls of
        ' each strip and L2 the Zahyou_Keisan1 calls.
        m = Kiji1 : d = r * 2
        '口径の分割数は分割点の数なので1つ前までが分割区間となる。
        '分割区間によってXa1とm/2を使い分け
        L1 = m * pai / Sepa : L2 = d * pai / Sepa
        ' For corner I, Kyori is the distance formed by two corner offsets (I = 0 uses ly − r and
        ' Xb3 − r), and Kakudo is chosen from the signs of the two differences. For example, ly −
        ' r = 50 and Xb3 − r = −50 match the second test, giving |Atan(−1)| = π/4. If either
        ' difference is exactly 0, no test matches and Kakudo keeps the previous corner's value,
        ' which is 0 for the first corner.
        For I = 0 To 3
            Select Case I
                Case Is = 0
                    Kyori = Sqrt((ly - r) ^ 2 + (Xb3 - r) ^ 2)
                    If ly - r > 0 And Xb3 - r > 0 Then
                        Kakudo = pai * 2 - Abs(Atan((Xb3 - r) / (ly - r)))
                    End If
                    If ly - r > 0 And Xb3 - r < 0 Then
                        Kakudo = Abs(Atan((Xb3 - r) / (ly - r)))
                    End If
                    If ly - r < 0 And Xb3 - r > 0 Then
                        Kakudo = pai + Abs(Atan((Xb3 - r) / (ly - r)))
                    End If
                    If ly - r < 0 And Xb3 - r < 0 Then
                        Kakudo = pai - Abs(Atan((Xb3 - r) / (ly - r)))
                    End If
                Case Is = 1
                    Kyori = Sqrt((Yb4 - r) ^ 2 + (ly - r) ^ 2)
                    If Yb4 - r > 0 And ly - r > 0 Then
                        Kakudo = pai * 2 - Abs(Atan((ly - r) / (Yb4 - r)))
                    End If
                    If Yb4 - r > 0 And ly - r < 0 Then
                        Kakudo = Abs(Atan((ly - r) / (Yb4 - r)))
                    End If
                    If Yb4 - r < 0 And ly - r > 0 Then
                        Kakudo = pai + Abs(Atan((ly - r) / (Yb4 - r)))
                    End If
                    If Yb4 - r < 0 And ly - r < 0 Then
                        Kakudo = pai - Abs(Atan((ly - r) / (Yb4 - r)))
                    End If
                Case Is = 2
                    Kyori = Sqrt((Lx - r) ^ 2 + (Yb4 - r) ^ 2)
                    If Lx - r > 0 And Yb4 - r > 0 Then
                        Kakudo = pai * 2 - Abs(Atan((Yb4 - r) / (Lx - r)))
                    End If
                    If Lx - r > 0 And Yb4 - r < 0 Then
                        Kakudo = Abs(Atan((Yb4 - r) / (Lx - r)))
                    End If
                    If Lx - r < 0 And Yb4 - r > 0 Then
                        Kakudo = pai + Abs(Atan((Yb4 - r) / (Lx - r)))
                    End If
                    If Lx - r < 0 And Yb4 - r < 0 Then
                        Kakudo = pai - Abs(Atan((Yb4 - r) / (Lx - r)))
                    End If
                Case Is = 3
                    Kyori = Sqrt((Xb3 - r) ^ 2 + (Lx - r) ^ 2)
                    If Xb3 - r > 0 And Lx - r > 0 Then
                        Kakudo = pai * 2 - Abs(Atan((Lx - r) / (Xb3 - r)))
                    End If
                    If Xb3 - r > 0 And Lx - r < 0 Then
                        Kakudo = Abs(Atan((Lx - r) / (Xb3 - r)))
                    End If
                    If Xb3 - r < 0 And Lx - r > 0 Then
                        Kakudo = pai + Abs(Atan((Lx - r) / (Xb3 - r)))
                    End If
                    If Xb3 - r < 0 And Lx - r < 0 Then
                        Kakudo = pai - Abs(Atan((Lx - r) / (Xb3 - r)))
                    End If
            End Select
            ' Rn splits a quarter turn into Sepa/4 steps. For Sepa = 20, Rn = π/10 (18°), so Xa1 =
            ' 0 to 5 spans exactly 90° from Kakudo.
            Rn = pai / 2 / (Sepa / 4)
            ' Row 0 of Xza/Yza gets Sepa/4 + 1 points on a circle of radius r about the origin.
            ' The next loop puts row 1 on a circle of radius m/2 (m = Kiji1 here), centred Kyori
            ' to the left, at the same angles.
            For Xa1 = 0 To Sepa / 4
                Xza(0, Xa1) = r * Cos(Kakudo + Xa1 * Rn) : Yza(0, Xa1) = r * Sin(Kakudo + Xa1 * Rn)
            Next
            For Xa1 = 0 To Sepa / 4
                Xza(1, Xa1) = m / 2 * Cos(Kakudo + Xa1 * Rn) - Kyori : Yza(1, Xa1) = m / 2 * Sin(Kakudo + Xa1 * Rn)
            Next
            '半径の座標と、縦２点の座標を作りながら、End座標とＳtart座標をつなげる
            For Xa1 = 0 To Sepa / 4
                ' Even Lena slots pair point Xa1 of both arcs, and odd slots join point Xa1 on the
                ' r arc to point Xa1 + 1 on the other arc. For Sepa = 20, the six points fill
                ' slots 0, 2, …, 10 and 1, 3, …, 9, a zigzag of Sepa/2 + 1 lengths across the
                ' corner.
                Lena(I, Xa1 * 2) = Sqrt((Xza(1, Xa1) - Xza(0, Xa1)) ^ 2 + (Yza(1, Xa1) - Yza(0, Xa1)) ^ 2)
                If Xa1 < Sepa / 4 Then
                    Lena(I, Xa1 * 2 + 1) = Sqrt((Xza(1, Xa1 + 1) - Xza(0, Xa1)) ^ 2 + (Yza(1, Xa1 + 1) - Yza(0, Xa1)) ^ 2)
                End If
            Next
            ' Hight is added as the vertical leg to every plan length of this corner, so the same
            ' slots now hold 3D lengths.
            For Xa1 = 0 To Sepa / 2
                Lena(I, Xa1) = Sqrt(Lena(I, Xa1) ^ 2 + Hight ^ 2)
            Next
        Next I

        ' XXH/YYH give each corner one extra point, unfolded from Lena(I, 0), half the next side's
        ' straight width and that side's Aa2. Corner 0 uses side 1, corner 1 side 2, corner 2 side
        ' 3 and corner 3 side 0.
        ReDim XXH(3), YYH(3)
        For I = 0 To 3
            Select Case I
                Case Is = 0
                    Zahyou_Keisan2(Lena(I, 0), Yb1 / 2, Aa2(1), 0, 0, 0)
                Case Is = 1
                    Zahyou_Keisan2(Lena(I, 0), Xb1 / 2, Aa2(2), 0, 0, 0)
                Case Is = 2
                    Zahyou_Keisan2(Lena(I, 0), Yb1 / 2, Aa2(3), 0, 0, 0)
                Case Is = 3
                    Zahyou_Keisan2(Lena(I, 0), Xb1 / 2, Aa2(0), 0, 0, 0)
            End Select
            p = Ans3 : Area = Area + Ans4
            ' The y value is negated, so this point lies on the opposite side of the x axis from
            ' the strip points built next; the mirror, rotation and shift below treat it together
            ' with them.
            XXH(I) = Ans1 : YYH(I) = -Ans2
            ' Each strip starts with Lena(I, 0) laid from the origin along the x axis. Slot 2 is
            ' the origin again, and slot 3 comes from Lena(I, 0), Lena(I, 1) and L1, with Ans3
            ' kept in p for the next call.
            XXR(I, 0) = 0 : YYR(I, 0) = 0
            XXR(I, 1) = Lena(I, 0) : YYR(I, 1) = 0
            Zahyou_Keisan2(Lena(I, 0), Lena(I, 1), L1, 0, 0, 0)
            p = Ans3 : Area = Area + Ans4
            XXR(I, 2) = 0 : YYR(I, 2) = 0
            XXR(I, 3) = Ans1 : YYR(I, 3) = Ans2
            'コーナー分割区間は２つの座標系を使用
            For Xa1 = 1 To Sepa / 2 Step 2
                ' Triangles alternate: Zahyou_Keisan1 with step L2 writes slot Xa1 + 3, then
                ' Zahyou_Keisan2 with L1 writes slot Xa1 + 4, each given p and the previous point.
                ' For Sepa = 20, Xa1 = 1, 3, 5, 7, 9 fill slots 4 to 12 and the last pass skips
                ' the second call, so every strip ends at slot Sepa/2 + 2.
                Zahyou_Keisan1(Lena(I, Xa1), Lena(I, Xa1 + 1), L2, p, XXR(I, Xa1 + 2), YYR(I, Xa1 + 2))
                p = Ans3 : Area = Area + Ans4
                XXR(I, Xa1 + 3) = Ans1 : YYR(I, Xa1 + 3) = Ans2
                If Xa1 < Sepa / 2 - 1 Then
                    Zahyou_Keisan2(Lena(I, Xa1 + 1), Lena(I, Xa1 + 2), L1, p, XXR(I, Xa1 + 3), YYR(I, Xa1 + 3))
                    p = Ans3 : Area = Area + Ans4
                    XXR(I, Xa1 + 4) = Ans1 : YYR(I, Xa1 + 4) = Ans2
                End If
            Next
        Next I
        ' WeigthCalc runs after all triangles have added to Area and before the report prints
        ' Weigth.
        Call WeigthCalc() '面積数値は必要ならAreaを使ってください
        '２段目の角度計算（１）
        For I = 0 To 3
            ' From here on, ly, Xb3 and Kiji1 are reused as scratch and no longer hold input-based
            ' values. Lenj(I) is the angle of the strip's last segment, from slot Sepa/2 + 1 to
            ' Sepa/2 + 2: dy = 1, dx = 1 gives −π/4, while dy = 1, dx = −1 gives π/4, which the
            ' next step turns into 5π/4. Every result therefore ends either at or below 0, or
            ' above π.
            ly = YYR(I, Sepa / 2 + 1) - YYR(I, Sepa / 2 + 2)
            If ly >= 0 Then
                Lenj(I) = -Atan(ly / (XXR(I, Sepa / 2 + 1) - XXR(I, Sepa / 2 + 2)))
            Else
                Lenj(I) = Atan(ly / (XXR(I, Sepa / 2 + 1) - XXR(I, Sepa / 2 + 2)))
            End If
            If Lenj(I) > 0 Then Lenj(I) = Lenj(I) + pai
        Next
        'ALL始点をＸ軸に平行移動できる角度に合わせる
        For I = 0 To 3
            ' Each strip and its XXH point are mirrored as y → ly − y, with ly the rise from slot
            ' 0 to slot Sepa/2 + 1. Slot 0, at the origin, moves to y = ly and slot Sepa/2 + 1
            ' lands on y = 0. The loop also covers the slots past the strip's end.
            ly = YYR(I, Sepa / 2 + 1) - YYR(I, 0)
            For Xa1 = 0 To Sepa / 2 + 4
                YYR(I, Xa1) = ly - YYR(I, Xa1)
            Next
            YYH(I) = ly - YYH(I)
        Next
        '２段目の角度計算（２）
        '数値回転と平行移動の計算(1999/11/21でＯＫが出た。
        '大事な計算で、ＯＫが出てよかった)
        For I = 0 To 3
            ' Atan(x / Sqrt(1 − x²)) is the arcsine of x; here x is the x drop from XX(I, 1) to
            ' XX(I, 2) divided by Len(2I + 2), the side that placed XX(I, 2), and 1.5708 is added.
            Xb3 = (XX(I, 1) - XX(I, 2)) / Len(I * 2 + 2)
            Kijun = Atan(Xb3 / Sqrt(-Xb3 * Xb3 + 1)) + 1.5708
            For Xa1 = 0 To Sepa / 2 + 5
                ' Each point becomes a radius Kiji1 and an angle s by the same arcsine form. A
                ' point within 0.00001 of the y axis takes its signed y as radius with s = π/2,
                ' one near the x axis takes its signed x with s = π, and one near the origin stays
                ' at 0. For example, (0, 5) gives Kiji1 = 5 and s = π/2.
                If Abs(XXR(I, Xa1)) > 0.00001 And Abs(YYR(I, Xa1)) > 0.00001 Then
                    Kiji1 = Sqrt(XXR(I, Xa1) ^ 2 + YYR(I, Xa1) ^ 2)
                    Xb3 = XXR(I, Xa1) / Kiji1
                    s = Atan(Xb3 / Sqrt(-Xb3 * Xb3 + 1)) + 1.5708
                ElseIf Abs(XXR(I, Xa1)) < 0.00001 And Abs(YYR(I, Xa1)) > 0.00001 Then
                    Kiji1 = YYR(I, Xa1)
                    s = pai / 2
                ElseIf Abs(YYR(I, Xa1)) < 0.00001 And Abs(XXR(I, Xa1)) > 0.00001 Then
                    Kiji1 = XXR(I, Xa1)
                    s = pai
                Else
                    Kiji1 = 0 : s = 0
                End If
                ' The point is rebuilt at angle Kijun + s + Lenj(I) + π, so every point of one
                ' strip, and its XXH point below, gets the same added angle.
                p = Kijun + s + Lenj(I)
                XXR(I, Xa1) = Kiji1 * Cos(p + pai)
                YYR(I, Xa1) = Kiji1 * Sin(p + pai)
            Next
            If Abs(XXH(I)) > 0.00001 And Abs(YYH(I)) > 0.00001 Then
                Kiji1 = Sqrt(XXH(I) ^ 2 + YYH(I) ^ 2)
                Xb3 = XXH(I) / Kiji1
                s = Atan(Xb3 / Sqrt(-Xb3 * Xb3 + 1)) + 1.5708
            ElseIf Abs(XXH(I)) < 0.00001 And Abs(YYH(I)) > 0.00001 Then
                Kiji1 = YYH(I)
                s = pai / 2
            ElseIf Abs(YYH(I)) < 0.00001 And Abs(XXH(I)) > 0.00001 Then
                Kiji1 = XXH(I)
                s = pai
            Else
                Kiji1 = 0 : s = 0
            End If
            p = Kijun + s + Lenj(I)
            XXH(I) = Kiji1 * Cos(p + pai)
            YYH(I) = Kiji1 * Sin(p + pai)
        Next
        For I = 0 To 3
            ' Once rotated, the strip is shifted so that its end slot Sepa/2 + 2 lands on XX(I,
            ' 1), the half-width point of side I. XXH gets the same shift, so this step has to
            ' come after the rotation.
            Xb3 = XX(I, 1) - XXR(I, Sepa / 2 + 2)
            ly = YY(I, 1) - YYR(I, Sepa / 2 + 2)
            For Xa1 = 0 To Sepa / 2 + 5
                XXR(I, Xa1) = XXR(I, Xa1) + Xb3
                YYR(I, Xa1) = YYR(I, Xa1) + ly
            Next
            XXH(I) = XXH(I) + Xb3
            YYH(I) = YYH(I) + ly
        Next

        ' Row 0 of X1/Y1/X2/Y2 collects side lines in blocks of five: side k uses slots 5k and 5k
        ' + 1 for its triangle edges, and 5k + 3 and 5k + 4 for the lines from strip k's first two
        ' points to XXH(k). Side 0 is copied as is; the later sides are rotated and offset below.
        II = 0 : Xa1 = 0
        X1(II, Xa1) = XX(0, 0) : Y1(II, Xa1) = YY(0, 0) : X2(II, Xa1) = XX(0, 1) : Y2(II, Xa1) = YY(0, 1)
        Xa1 = 1
        X1(II, Xa1) = XX(0, 0) : Y1(II, Xa1) = YY(0, 0) : X2(II, Xa1) = XX(0, 2) : Y2(II, Xa1) = YY(0, 2)
        Xa1 = 3
        X1(II, Xa1) = XXR(0, 0) : Y1(II, Xa1) = YYR(0, 0) : X2(II, Xa1) = XXH(0) : Y2(II, Xa1) = YYH(0)

        Xa1 = 4
        X1(II, Xa1) = XXR(0, 1) : Y1(II, Xa1) = YYR(0, 1) : X2(II, Xa1) = XXH(0) : Y2(II, Xa1) = YYH(0)
        ' Row I + 1 holds corner strip I: slot 0 is the strip's base, slot 1 the edge from strip
        ' slot 2 to 3, and slot 2 the edge from 1 to 3.
        II = 1 : Xa1 = 0
        X1(II, Xa1) = XXR(0, 0) : Y1(II, Xa1) = YYR(0, 0) : X2(II, Xa1) = XXR(0, 1) : Y2(II, Xa1) = YYR(0, 1)

        Xa1 = 1
        X1(II, Xa1) = XXR(0, 2) : Y1(II, Xa1) = YYR(0, 2) : X2(II, Xa1) = XXR(0, 3) : Y2(II, Xa1) = YYR(0, 3)
        Xa1 = 2
        X1(II, Xa1) = XXR(0, 1) : Y1(II, Xa1) = YYR(0, 1) : X2(II, Xa1) = XXR(0, 3) : Y2(II, Xa1) = YYR(0, 3)

        ' Each pass stores the Zahyou_Keisan1 triangle's two edges in slots Xa1 + 2 and Xa1 + 3
        ' and, except on the last pass, the next triangle's edges in slots Sepa/2 + Xa1 + 2 and +
        ' 3. For Sepa = 20 that is slots 3–12 and 13–20, so a strip row never goes past slot Sepa.
        For Xa1 = 1 To Sepa / 2 Step 2
            X1(II, Xa1 + 2) = XXR(0, Xa1 + 2) : Y1(II, Xa1 + 2) = YYR(0, Xa1 + 2)
            X2(II, Xa1 + 2) = XXR(0, Xa1 + 3) : Y2(II, Xa1 + 2) = YYR(0, Xa1 + 3)
            X1(II, Xa1 + 3) = XXR(0, Xa1 + 1) : Y1(II, Xa1 + 3) = YYR(0, Xa1 + 1)
            X2(II, Xa1 + 3) = XXR(0, Xa1 + 3) : Y2(II, Xa1 + 3) = YYR(0, Xa1 + 3)
            If Xa1 < Sepa / 2 - 1 Then
                X1(II, Sepa / 2 + Xa1 + 2) = XXR(0, Xa1 + 3) : Y1(II, Sepa / 2 + Xa1 + 2) = YYR(0, Xa1 + 3)
                X2(II, Sepa / 2 + Xa1 + 2) = XXR(0, Xa1 + 4) : Y2(II, Sepa / 2 + Xa1 + 2) = YYR(0, Xa1 + 4)

                X1(II, Sepa / 2 + Xa1 + 3) = XXR(0, Xa1 + 2) : Y1(II, Sepa / 2 + Xa1 + 3) = YYR(0, Xa1 + 2)
                X2(II, Sepa / 2 + Xa1 + 3) = XXR(0, Xa1 + 4) : Y2(II, Sepa / 2 + Xa1 + 3) = YYR(0, Xa1 + 4)
            End If
        Next
        ' Side 1 and strip 1 are placed from the end of row 0 slot 4. XNe/YNe take that end point
        ' and Xa11–Ya21 the slot 3 segment before RotationAng is called, and each Rotation call
        ' after it is followed by adding XNe/YNe.
        II = 0 : Xa1 = 4
        XNe = X2(II, Xa1) : YNe = Y2(II, Xa1) : Xa11 = X1(II, Xa1 - 1) : Ya11 = Y1(II, Xa1 - 1) : Xa21 = X2(II, Xa1 - 1)
        Ya21 = Y2(II, Xa1 - 1) : Call RotationAng()
        II = 0
        ' The code reads Xa11, Ya11, Xa21 and Ya21 back after each Rotation call and offsets them
        ' by XNe/YNe. Side 1 fills row 0 slots 5–9, and strip 1 then goes into row 2 with the same
        ' slot layout as row 1.
        Xa1 = 5 : Xa11 = XX(1, 0) : Ya11 = YY(1, 0) : Xa21 = XX(1, 1) : Ya21 = YY(1, 1) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 6 : Xa11 = XX(1, 0) : Ya11 = YY(1, 0) : Xa21 = XX(1, 2) : Ya21 = YY(1, 2) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 8 : Xa11 = XXR(1, 0) : Ya11 = YYR(1, 0) : Xa21 = XXH(1) : Ya21 = YYH(1) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 9 : Xa11 = XXR(1, 1) : Ya11 = YYR(1, 1) : Xa21 = XXH(1) : Ya21 = YYH(1) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        II = 2 : Xa1 = 0 : Xa11 = XXR(1, 0) : Ya11 = YYR(1, 0) : Xa21 = XXR(1, 1) : Ya21 = YYR(1, 1) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 1 : Xa11 = XXR(1, 2) : Ya11 = YYR(1, 2) : Xa21 = XXR(1, 3) : Ya21 = YYR(1, 3) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 2 : Xa11 = XXR(1, 1) : Ya11 = YYR(1, 1) : Xa21 = XXR(1, 3) : Ya21 = YYR(1, 3) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe

        For Xa1 = 1 To Sepa / 2 Step 2
            Xa11 = XXR(1, Xa1 + 2) : Ya11 = YYR(1, Xa1 + 2)
            Xa21 = XXR(1, Xa1 + 3) : Ya21 = YYR(1, Xa1 + 3)
            Call Rotation()
            X1(II, Xa1 + 2) = Xa11 + XNe : Y1(II, Xa1 + 2) = Ya11 + YNe : X2(II, Xa1 + 2) = Xa21 + XNe : Y2(II, Xa1 + 2) = Ya21 + YNe
            Xa11 = XXR(1, Xa1 + 1) : Ya11 = YYR(1, Xa1 + 1)
            Xa21 = XXR(1, Xa1 + 3) : Ya21 = YYR(1, Xa1 + 3)
            Call Rotation()
            X1(II, Xa1 + 3) = Xa11 + XNe : Y1(II, Xa1 + 3) = Ya11 + YNe : X2(II, Xa1 + 3) = Xa21 + XNe : Y2(II, Xa1 + 3) = Ya21 + YNe
            If Xa1 < Sepa / 2 - 1 Then
                Xa11 = XXR(1, Xa1 + 3) : Ya11 = YYR(1, Xa1 + 3)
                Xa21 = XXR(1, Xa1 + 4) : Ya21 = YYR(1, Xa1 + 4)
                Call Rotation()
                X1(II, Sepa / 2 + Xa1 + 2) = Xa11 + XNe : Y1(II, Sepa / 2 + Xa1 + 2) = Ya11 + YNe
                X2(II, Sepa / 2 + Xa1 + 2) = Xa21 + XNe : Y2(II, Sepa / 2 + Xa1 + 2) = Ya21 + YNe
                Xa11 = XXR(1, Xa1 + 2) : Ya11 = YYR(1, Xa1 + 2)
                Xa21 = XXR(1, Xa1 + 4) : Ya21 = YYR(1, Xa1 + 4)
                Call Rotation()
                X1(II, Sepa / 2 + Xa1 + 3) = Xa11 + XNe : Y1(II, Sepa / 2 + Xa1 + 3) = Ya11 + YNe
                X2(II, Sepa / 2 + Xa1 + 3) = Xa21 + XNe : Y2(II, Sepa / 2 + Xa1 + 3) = Ya21 + YNe
            End If
        Next

        ' Side 2 and strip 2 (row 3) are placed the same way, anchored to the end of row 0 slot 9,
        ' so side 1 has to be placed first.
        II = 0 : Xa1 = 9
        XNe = X2(II, Xa1) : YNe = Y2(II, Xa1) : Xa11 = X1(II, Xa1 - 1) : Ya11 = Y1(II, Xa1 - 1) : Xa21 = X2(II, Xa1 - 1)
        Ya21 = Y2(II, Xa1 - 1) : Call RotationAng()
        II = 0
        Xa1 = 10 : Xa11 = XX(2, 0) : Ya11 = YY(2, 0) : Xa21 = XX(2, 1) : Ya21 = YY(2, 1) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 11 : Xa11 = XX(2, 0) : Ya11 = YY(2, 0) : Xa21 = XX(2, 2) : Ya21 = YY(2, 2) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 13 : Xa11 = XXR(2, 0) : Ya11 = YYR(2, 0) : Xa21 = XXH(2) : Ya21 = YYH(2) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 14 : Xa11 = XXR(2, 1) : Ya11 = YYR(2, 1) : Xa21 = XXH(2) : Ya21 = YYH(2) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        II = 3 : Xa1 = 0 : Xa11 = XXR(2, 0) : Ya11 = YYR(2, 0) : Xa21 = XXR(2, 1) : Ya21 = YYR(2, 1) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 1 : Xa11 = XXR(2, 2) : Ya11 = YYR(2, 2) : Xa21 = XXR(2, 3) : Ya21 = YYR(2, 3) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 2 : Xa11 = XXR(2, 1) : Ya11 = YYR(2, 1) : Xa21 = XXR(2, 3) : Ya21 = YYR(2, 3) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe

        For Xa1 = 1 To Sepa / 2 Step 2
            Xa11 = XXR(2, Xa1 + 2) : Ya11 = YYR(2, Xa1 + 2)
            Xa21 = XXR(2, Xa1 + 3) : Ya21 = YYR(2, Xa1 + 3)
            Call Rotation()
            X1(II, Xa1 + 2) = Xa11 + XNe : Y1(II, Xa1 + 2) = Ya11 + YNe : X2(II, Xa1 + 2) = Xa21 + XNe : Y2(II, Xa1 + 2) = Ya21 + YNe
            Xa11 = XXR(2, Xa1 + 1) : Ya11 = YYR(2, Xa1 + 1)
            Xa21 = XXR(2, Xa1 + 3) : Ya21 = YYR(2, Xa1 + 3)
            Call Rotation()
            X1(II, Xa1 + 3) = Xa11 + XNe : Y1(II, Xa1 + 3) = Ya11 + YNe : X2(II, Xa1 + 3) = Xa21 + XNe : Y2(II, Xa1 + 3) = Ya21 + YNe
            If Xa1 < Sepa / 2 - 1 Then
                Xa11 = XXR(2, Xa1 + 3) : Ya11 = YYR(2, Xa1 + 3)
                Xa21 = XXR(2, Xa1 + 4) : Ya21 = YYR(2, Xa1 + 4)
                Call Rotation()
                X1(II, Sepa / 2 + Xa1 + 2) = Xa11 + XNe : Y1(II, Sepa / 2 + Xa1 + 2) = Ya11 + YNe
                X2(II, Sepa / 2 + Xa1 + 2) = Xa21 + XNe : Y2(II, Sepa / 2 + Xa1 + 2) = Ya21 + YNe
                Xa11 = XXR(2, Xa1 + 2) : Ya11 = YYR(2, Xa1 + 2)
                Xa21 = XXR(2, Xa1 + 4) : Ya21 = YYR(2, Xa1 + 4)
                Call Rotation()
                X1(II, Sepa / 2 + Xa1 + 3) = Xa11 + XNe : Y1(II, Sepa / 2 + Xa1 + 3) = Ya11 + YNe
                X2(II, Sepa / 2 + Xa1 + 3) = Xa21 + XNe : Y2(II, Sepa / 2 + Xa1 + 3) = Ya21 + YNe
            End If
        Next

        ' Side 3 and strip 3 (row 4) follow, anchored to the end of row 0 slot 14 and filling row
        ' 0 up to slot 19.
        II = 0 : Xa1 = 14
        XNe = X2(II, Xa1) : YNe = Y2(II, Xa1) : Xa11 = X1(II, Xa1 - 1) : Ya11 = Y1(II, Xa1 - 1) : Xa21 = X2(II, Xa1 - 1)
        Ya21 = Y2(II, Xa1 - 1) : Call RotationAng()
        II = 0
        Xa1 = 15 : Xa11 = XX(3, 0) : Ya11 = YY(3, 0) : Xa21 = XX(3, 1) : Ya21 = YY(3, 1) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 16 : Xa11 = XX(3, 0) : Ya11 = YY(3, 0) : Xa21 = XX(3, 2) : Ya21 = YY(3, 2) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 18 : Xa11 = XXR(3, 0) : Ya11 = YYR(3, 0) : Xa21 = XXH(3) : Ya21 = YYH(3) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 19 : Xa11 = XXR(3, 1) : Ya11 = YYR(3, 1) : Xa21 = XXH(3) : Ya21 = YYH(3) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        II = 4 : Xa1 = 0 : Xa11 = XXR(3, 0) : Ya11 = YYR(3, 0) : Xa21 = XXR(3, 1) : Ya21 = YYR(3, 1) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 1 : Xa11 = XXR(3, 2) : Ya11 = YYR(3, 2) : Xa21 = XXR(3, 3) : Ya21 = YYR(3, 3) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe
        Xa1 = 2 : Xa11 = XXR(3, 1) : Ya11 = YYR(3, 1) : Xa21 = XXR(3, 3) : Ya21 = YYR(3, 3) : Call Rotation()
        X1(II, Xa1) = Xa11 + XNe : Y1(II, Xa1) = Ya11 + YNe : X2(II, Xa1) = Xa21 + XNe : Y2(II, Xa1) = Ya21 + YNe

        For Xa1 = 1 To Sepa / 2 Step 2
            Xa11 = XXR(3, Xa1 + 2) : Ya11 = YYR(3, Xa1 + 2)
            Xa21 = XXR(3, Xa1 + 3) : Ya21 = YYR(3, Xa1 + 3)
            Call Rotation()
            X1(II, Xa1 + 2) = Xa11 + XNe : Y1(II, Xa1 + 2) = Ya11 + YNe : X2(II, Xa1 + 2) = Xa21 + XNe : Y2(II, Xa1 + 2) = Ya21 + YNe
            Xa11 = XXR(3, Xa1 + 1) : Ya11 = YYR(3, Xa1 + 1)
            Xa21 = XXR(3, Xa1 + 3) : Ya21 = YYR(3, Xa1 + 3)
            Call Rotation()
            X1(II, Xa1 + 3) = Xa11 + XNe : Y1(II, Xa1 + 3) = Ya11 + YNe : X2(II, Xa1 + 3) = Xa21 + XNe : Y2(II, Xa1 + 3) = Ya21 + YNe
            If Xa1 < Sepa / 2 - 1 Then
                Xa11 = XXR(3, Xa1 + 3) : Ya11 = YYR(3, Xa1 + 3)
                Xa21 = XXR(3, Xa1 + 4) : Ya21 = YYR(3, Xa1 + 4)
                Call Rotation()
                X1(II, Sepa / 2 + Xa1 + 2) = Xa11 + XNe : Y1(II, Sepa / 2 + Xa1 + 2) = Ya11 + YNe
                X2(II, Sepa / 2 + Xa1 + 2) = Xa21 + XNe : Y2(II, Sepa / 2 + Xa1 + 2) = Ya21 + YNe
                Xa11 = XXR(3, Xa1 + 2) : Ya11 = YYR(3, Xa1 + 2)
                Xa21 = XXR(3, Xa1 + 4) : Ya21 = YYR(3, Xa1 + 4)
                Call Rotation()
                X1(II, Sepa / 2 + Xa1 + 3) = Xa11 + XNe : Y1(II, Sepa / 2 + Xa1 + 3) = Ya11 + YNe
                X2(II, Sepa / 2 + Xa1 + 3) = Xa21 + XNe : Y2(II, Sepa / 2 + Xa1 + 3) = Ya21 + YNe
            End If
        Next
        ' Setuzokuhosei4 runs after all five rows are filled and before their extents are
        ' measured.
        Call Setuzokuhosei4()

        '------------------------------------------
        'X1(),Y1(),X2(),Y2(),Ka(),Kb()から計算・取り出し
        XMAX = 0 : YMAX = 0 : XMIN = 2000 : YMIN = 1000
        For I = 0 To 4
            For Xa1 = 0 To Sepa + 2
                If X1(I, Xa1) > XMAX Then XMAX = X1(I, Xa1)
                If Y1(I, Xa1) > YMAX Then YMAX = Y1(I, Xa1)
                If X1(I, Xa1) < XMIN Then XMIN = X1(I, Xa1)
                If Y1(I, Xa1) < YMIN Then YMIN = Y1(I, Xa1)
                If X2(I, Xa1) > XMAX Then XMAX = X2(I, Xa1)
                If Y2(I, Xa1) > YMAX Then YMAX = Y2(I, Xa1)
                If X2(I, Xa1) < XMIN Then XMIN = X2(I, Xa1)
                If Y2(I, Xa1) < YMIN Then YMIN = Y2(I, Xa1)
            Next
        Next
        ' Every endpoint is moved by the minima, so the layout's lowest x and y become 0 whenever
        ' the minima came from the data.
        For I = 0 To 4
            For Xa1 = 0 To Sepa + 2
                X1(I, Xa1) = X1(I, Xa1) - XMIN : Y1(I, Xa1) = Y1(I, Xa1) - YMIN
                X2(I, Xa1) = X2(I, Xa1) - XMIN : Y2(I, Xa1) = Y2(I, Xa1) - YMIN
            Next
        Next
        ' Four units are added to each extent, and Red is the larger extent over 100: an 800 by
        ' 500 spread gives 804 and 504, so Red = 8.04.
        LENGXX = XMAX - XMIN
        WIDEXX = YMAX - YMIN
        LENGXX = LENGXX + 4
        WIDEXX = WIDEXX + 4
        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If
        ArcCount = 0 : PicCount = 4 : LineCount = Sepa + 4
        ' An Area of 0 is raised as error 6 and handled at Err, so neither file is written and CC
        ' keeps its old value.
        If Area = 0 Then Err.Number = 6 : GoTo Err
        '-------------------------------------------
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　角丸面取展開データ（変心可）　＊＊")
        PrintLine(1) : PrintLine(1)
        PrintLine(1, TAB(20), "1.角幅  mm                 X1= " & TxtX1.Text)
        PrintLine(1, TAB(20), "2.角幅  mm                 X2= " & TxtX2.Text)
        PrintLine(1, TAB(20), "3.角幅  mm                 Y1= " & TxtY1.Text)
        PrintLine(1, TAB(20), "4.角幅  mm                 Y2= " & TxtY2.Text)
        PrintLine(1, TAB(20), "5.面取半径  mm              R= " & TxtR.Text)
        ' Print rather than PrintLine keeps the 外径 or 内径 tag, chosen by RadioButton1, on the same
        ' line as D.
        Print(1, TAB(20), "6.口径 mm                   D= " & TxtD.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "7.高さ mm                   H= " + TxtH.Text)
        PrintLine(1, TAB(20), "8.口径分割数                N= " + TxtS.Text)
        PrintLine(1, TAB(20), "9.板厚                      T= " + TxtT.Text)
        ' Area is divided by 100 for the cm² label and printed without decimals; Weigth is divided
        ' by 1000 for kg and keeps up to two decimals.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)
        PrintLine(1, TAB(20), "　　　－－－　平板データ　－－－")
        PrintLine(1, TAB(20), "・展開幅                   LX= " & Format(Xb1, "####0.0"))
        PrintLine(1, TAB(20), "・展開幅                   LY= " & Format(Yb1, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), " No. X (mm)")

        For Xa1 = 1 To 8
            Print(1, TAB(20), Format(Xa1, "##0"))
            PrintLine(1, TAB(50), Format(Len(Xa1), "####0.0"))
        Next

        PrintLine(1)
        PrintLine(1, TAB(20), "　－－－　コーナーＲ部データ　－－－")
        PrintLine(1, TAB(20), "・ｺｰﾅｰ分割数  　　          s= " & Val(TxtS.Text) / 4)
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L1= " & Format(L1, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L2= " & Format(L2, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), " No. X (mm)")

        ' Each corner prints Sepa/2 + 1 rows labelled corner-slot, for example 0-0 to 0-10 for
        ' Sepa = 20.
        For I = 0 To 3
            For Xa1 = 0 To Sepa / 2
                Print(1, TAB(20), Format(I, "##0") & "-" & Format(Xa1, "##0"))
                PrintLine(1, TAB(50), Format(Lena(I, Xa1), "####0.0"))
            Next
        Next
        FileClose(1)
        '-------------------------------------------
        Call Print_C() : CC = 1
        ' SAVE.TMP holds the form name, the values 1 and 9, two radio flags (1 0 for RadioButton1,
        ' 0 1 otherwise), then nine index/value pairs 0–8. These pairs use the same field order as
        ' the Index cases in FKakuma4_Activated.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FKakuma4")
        PrintLine(1, 1)
        PrintLine(1, 9)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1) : PrintLine(1, 0)
        Else
            PrintLine(1, 0) : PrintLine(1, 1)
        End If
        PrintLine(1, 0)
        PrintLine(1, TxtX1.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtX2.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtY1.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtY2.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtR.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtD.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtH.Text)
        PrintLine(1, 7)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 8)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        '----------------------------
        File_S = 1
        Exit Sub
' Any runtime error in the calculation or file writing ends here: Err_Message gets the error
' number and focus goes back to TxtX1.
Err:    Call Err_Message(Err.Number) : TxtX1.Focus()
    End Sub

    ''' <summary>
    ''' Writes the DXF drawing from the rows Button1_Click filled. It returns at once if DOut_Check
    ''' leaves Flagp at 0, and when CC is 0 it calls CalCheck and stops instead.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim I As Byte, J As Short
        On Error GoTo Err
        Call DOut_Check() : If Flagp = 0 Then Exit Sub
        If CC = 0 Then Call CalCheck() : Exit Sub
        ' ReDim without Preserve clears Ac, Bc, HXX and HYY and resizes them to 5 rows of Sepa + 3
        ' slots before they are refilled below.
        ReDim Ac(4, Sepa + 2), Bc(4, Sepa + 2), HXX(4, Sepa + 2), HYY(4, Sepa + 2)
        Call Start()
        II = 0 : Call DXF_Kaishi() : Layer = "0-0"

        ' Each of row 0's slots 0–18 is drawn, and the Aconst/Bconst left after the slope call are
        ' kept in Ac/Bc. Only slot 1 with X1t > X2t goes through DXF_Katamuki_1.
        For J = 0 To 18
            X1t = X1(I, J) : Y1t = Y1(I, J) : X2t = X2(I, J) : Y2t = Y2(I, J)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            'X1(),Y1(),X2(),Y2()の座標系での場合
            If J = 1 And X1t > X2t Then
                Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
            Else
                Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            End If
            Ac(I, J) = Aconst : Bc(I, J) = Bconst
        Next
        ' After the For loop J is 19, so this draws row 0's last slot, always through
        ' DXF_Katamuki_1.
        X1t = X1(I, J) : Y1t = Y1(I, J) : X2t = X2(I, J) : Y2t = Y2(I, J)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(I, J) = Aconst : Bc(I, J) = Bconst

        ' In the strip rows, even slots other than 0 are drawn with DXF_Line and keep Ac/Bc; the
        ' rest go through DXF_Line_d and store nothing. For Sepa = 20, slots 4–12 use
        ' DXF_Katamuki_1, while slot 2 and slots 14 upward use DXF_Katamuki_2.
        For I = 1 To 4
            For J = 0 To Sepa + 2
                X1t = X1(I, J) : Y1t = Y1(I, J) : X2t = X2(I, J) : Y2t = Y2(I, J)
                If J Mod 2 = 0 And J <> 0 Then
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    If J > 2 And J < Sepa / 2 + 3 Then
                        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
                    Else
                        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
                    End If
                    Ac(I, J) = Aconst : Bc(I, J) = Bconst
                Else
                    Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
                End If
            Next
        Next
        '------------------------------------------------
        'この部分は２本だけの中点が０になっているのでイレギュラーで１下と合わせる
        'No上の様な処理をする
        '-------------------------------------------------
        Layer = "0-1"
        Acc = Ac(0, 0) : Bcc = Bc(0, 0)
        Ac(0, 0) = Ac(0, 3) : Bc(0, 0) = Bc(0, 3)
        Ac(0, 3) = Acc : Bc(0, 3) = Bcc
        Acc = Ac(0, 1) : Bcc = Bc(0, 1)
        Ac(0, 1) = Ac(0, 4) : Bc(0, 1) = Bc(0, 4)
        Ac(0, 4) = Acc : Bc(0, 4) = Bcc

        Acc = Ac(0, 5) : Bcc = Bc(0, 5)
        Ac(0, 5) = Ac(0, 8) : Bc(0, 5) = Bc(0, 8)
        Ac(0, 8) = Acc : Bc(0, 8) = Bcc
        Acc = Ac(0, 6) : Bcc = Bc(0, 6)
        Ac(0, 6) = Ac(0, 9) : Bc(0, 6) = Bc(0, 9)
        Ac(0, 9) = Acc : Bc(0, 9) = Bcc

        Acc = Ac(0, 10) : Bcc = Bc(0, 10)
        Ac(0, 10) = Ac(0, 13) : Bc(0, 10) = Bc(0, 13)
        Ac(0, 13) = Acc : Bc(0, 13) = Bcc
        Acc = Ac(0, 11) : Bcc = Bc(0, 11)
        Ac(0, 11) = Ac(0, 14) : Bc(0, 11) = Bc(0, 14)
        Ac(0, 14) = Acc : Bc(0, 14) = Bcc

        Acc = Ac(0, 15) : Bcc = Bc(0, 15)
        Ac(0, 15) = Ac(0, 18) : Bc(0, 15) = Bc(0, 18)
        Ac(0, 18) = Acc : Bc(0, 18) = Bcc
        Acc = Ac(0, 16) : Bcc = Bc(0, 16)
        Ac(0, 16) = Ac(0, 19) : Bc(0, 16) = Bc(0, 19)
        Ac(0, 19) = Acc : Bc(0, 19) = Bcc

        ' Each HXX/HYY point is where two stored lines y = A·x + B meet: x = (B2 − B1) / (A1 −
        ' A2), then y from one of the lines. For strip I, this pass fills points 0 to Sepa/2 + 3
        ' from row 0's block 5(I − 1) and the strip's even lines.
        For I = 1 To 4
            HXX(I, 0) = (Bc(0, 1 + 5 * (I - 1)) - Bc(0, 5 * (I - 1))) / (Ac(0, 5 * (I - 1)) - Ac(0, 1 + 5 * (I - 1)))
            HYY(I, 0) = Ac(0, 1 + 5 * (I - 1)) * HXX(I, 0) + Bc(0, 1 + 5 * (I - 1))
            HXX(I, 1) = (Bc(I, 2) - Bc(0, 1 + 5 * (I - 1))) / (Ac(0, 1 + 5 * (I - 1)) - Ac(I, 2))
            HYY(I, 1) = Ac(I, 2) * HXX(I, 1) + Bc(I, 2)

            HXX(I, 2) = (Bc(I, Sepa - 2 * (Sepa / 4 - 2)) - Bc(I, 2)) / (Ac(I, 2) - Ac(I, Sepa - 2 * (Sepa / 4 - 2)))
            HYY(I, 2) = Ac(I, Sepa - 2 * (Sepa / 4 - 2)) * HXX(I, 2) + Bc(I, Sepa - 2 * (Sepa / 4 - 2))


            For J = 1 To Sepa / 4 - 2
                ' When the two slopes are equal, the comparison is True, which is −1 in VB, so
                ' 0.00000001 is added to the zero denominator and the division goes through.
                ' Points 3 to Sepa/4 come from lines Sepa/2 + 2 + 2J and Sepa/2 + 4 + 2J, which
                ' for Sepa = 20 are the pairs 14/16, 16/18 and 18/20.
                HXX(I, J + 2) = (Bc(I, Sepa / 2 + 4 + 2 * J) - Bc(I, Sepa / 2 + 2 + 2 * J)) / (Ac(I, Sepa / 2 + 2 + 2 * J) - Ac(I, Sepa / 2 + 4 + 2 * J) - ((Ac(I, Sepa / 2 + 2 + 2 * J) - Ac(I, Sepa / 2 + 4 + 2 * J)) = 0) * 0.00000001)
                HYY(I, J + 2) = Ac(I, Sepa / 2 + 4 + 2 * J) * HXX(I, J + 2) + Bc(I, Sepa / 2 + 4 + 2 * J)
            Next
            HXX(I, J + 2) = (Bc(0, 4 + 5 * (I - 1)) - Bc(I, Sepa)) / (Ac(I, Sepa) - Ac(0, 4 + 5 * (I - 1)))
            HYY(I, J + 2) = Ac(0, 4 + 5 * (I - 1)) * HXX(I, J + 2) + Bc(0, 4 + 5 * (I - 1))
            HXX(I, J + 3) = (Bc(0, 3 + 5 * (I - 1)) - Bc(0, 4 + 5 * (I - 1))) / (Ac(0, 4 + 5 * (I - 1)) - Ac(0, 3 + 5 * (I - 1)))
            HYY(I, J + 3) = Ac(0, 3 + 5 * (I - 1)) * HXX(I, J + 3) + Bc(0, 3 + 5 * (I - 1))
            HXX(I, J + 4) = (Bc(I, Sepa / 2 + 2) - Bc(0, 3 + 5 * (I - 1))) / (Ac(0, 3 + 5 * (I - 1)) - Ac(I, Sepa / 2 + 2))
            HYY(I, J + 4) = Ac(I, Sepa / 2 + 2) * HXX(I, J + 4) + Bc(I, Sepa / 2 + 2)

            For J = Sepa / 4 To 2 Step -1
                HXX(I, 4 + Sepa / 2 - J) = (Bc(I, Sepa / 2 - 2 * (Sepa / 4 - J)) - Bc(I, Sepa / 2 + 2 - 2 * (Sepa / 4 - J))) / (Ac(I, Sepa / 2 + 2 - 2 * (Sepa / 4 - J)) - Ac(I, Sepa / 2 - 2 * (Sepa / 4 - J)) - ((Ac(I, Sepa / 2 + 2 - 2 * (Sepa / 4 - J)) - Ac(I, Sepa / 2 - 2 * (Sepa / 4 - J))) = 0) * 0.00000001)
                HYY(I, 4 + Sepa / 2 - J) = Ac(I, Sepa / 2 - 2 * (Sepa / 4 - J)) * HXX(I, 4 + Sepa / 2 - J) + Bc(I, Sepa / 2 - 2 * (Sepa / 4 - J))
            Next
            HXX(I, 4 + Sepa / 2 - J) = (Bc(0, 5 * (I - 1)) - Bc(I, Sepa / 2 + 2 - 2 * (Sepa / 4 - J))) / (Ac(I, Sepa / 2 + 2 - 2 * (Sepa / 4 - J)) - Ac(0, 5 * (I - 1)))
            HYY(I, 4 + Sepa / 2 - J) = Ac(0, 5 * (I - 1)) * HXX(I, 4 + Sepa / 2 - J) + Bc(0, 5 * (I - 1))
        Next

        For I = 1 To 4
            If I < 4 Then
                HXX(I, 0) = (Bc(0, 8 + 5 * (I - 1)) - Bc(0, 5 * (I - 1))) / (Ac(0, 5 * (I - 1)) - Ac(0, 8 + 5 * (I - 1)))
                HYY(I, 0) = Ac(0, 8 + 5 * (I - 1)) * HXX(I, 0) + Bc(0, 8 + 5 * (I - 1))
                HXX(I, 1) = (Bc(I, 2) - Bc(I + 1, Sepa)) / (Ac(I + 1, Sepa) - Ac(I, 2))
                HYY(I, 1) = Ac(I, 2) * HXX(I, 1) + Bc(I, 2)
                HXX(I + 1, Sepa / 4 + 1) = HXX(I, 1)
                HYY(I + 1, Sepa / 4 + 1) = HYY(I, 1)
            End If

            ' On layer 0-1 each strip draws points 1 to Sepa/4 + 1, then Sepa/4 + 3 to Sepa/2 + 3,
            ' then a join to the next strip's point Sepa/4 + 3. For Sepa = 20 that is 1–6, 8–13,
            ' and 13 to the next strip's point 8.
            For J = 1 To Sepa / 4
                Call DXF_Line_p(Layer, HXX(I, J), HYY(I, J), HXX(I, J + 1), HYY(I, J + 1))
            Next

            For J = Sepa / 4 + 3 To Sepa / 2 + 2
                Call DXF_Line_p(Layer, HXX(I, J), HYY(I, J), HXX(I, J + 1), HYY(I, J + 1))
            Next
            If I < 4 Then
                Call DXF_Line_p(Layer, HXX(I, Sepa / 2 + 3), HYY(I, Sepa / 2 + 3), HXX(I + 1, 4 + Sepa / 4 - 1), HYY(I + 1, 4 + Sepa / 4 - 1))
            End If
        Next
        ' These close the outline: strip 1's points Sepa/4 + 1 to + 3, which the loop skips, plus
        ' two lines from strip 4's point 0 to its points 1 and Sepa/2 + 3.
        Call DXF_Line_p(Layer, HXX(1, Sepa / 4 + 1), HYY(1, Sepa / 4 + 1), HXX(1, Sepa / 4 + 2), HYY(1, Sepa / 4 + 2))
        Call DXF_Line_p(Layer, HXX(1, Sepa / 4 + 2), HYY(1, Sepa / 4 + 2), HXX(1, Sepa / 4 + 3), HYY(1, Sepa / 4 + 3))
        Call DXF_Line_p(Layer, HXX(4, 0), HYY(4, 0), HXX(4, 1), HYY(4, 1))
        Call DXF_Line_p(Layer, HXX(4, 0), HYY(4, 0), HXX(4, Sepa / 2 + 3), HYY(4, Sepa / 2 + 3))
        Call DXF_End()
        Call DXFKakidashi() : Exit Sub
Err:    Call Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Shows the figure from Path's manual folder and fills the division count and thickness from
    ''' TxtSg and TxtTg.
    ''' </summary>
    Private Sub FKakuma4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/kakuma4.gif")
        TxtS.Text = TxtSg : TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Each label click passes its box's TabIndex in Index and the box's text in Cald to Calc;
    ''' FKakuma4_Activated later writes Cald back into the box that Index names.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtX1.TabIndex : Cald = TxtX1.Text : Call Calc()
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtX2.TabIndex : Cald = TxtX2.Text : Call Calc()
    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtY1.TabIndex : Cald = TxtY1.Text : Call Calc()
    End Sub
    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click
        Index = TxtY2.TabIndex : Cald = TxtY2.Text : Call Calc()
    End Sub
    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
        Index = TxtR.TabIndex : Cald = TxtR.Text : Call Calc()
    End Sub
    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtD.TabIndex : Cald = TxtD.Text : Call Calc()
    End Sub
    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtH.TabIndex : Cald = TxtH.Text : Call Calc()
    End Sub
    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex : Cald = TxtS.Text : Call Calc()
    End Sub
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex : Cald = TxtT.Text : Call Calc()
    End Sub

    ''' <summary>
    ''' The case numbers are the TabIndex values the label handlers send, so the boxes need TabIndex
    ''' 0–8 in this order; case 9 sets the two radio buttons from Cald and Caldr. Index is then
    ''' reset to 99, which matches no case, so a later activation does not write Cald again.
    ''' </summary>
    Private Sub FKakuma4_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0 : TxtX1.Text = Cald : TxtX1.Focus()
            Case 1 : TxtX2.Text = Cald : TxtX2.Focus()
            Case 2 : TxtY1.Text = Cald : TxtY1.Focus()
            Case 3 : TxtY2.Text = Cald : TxtY2.Focus()
            Case 4 : TxtR.Text = Cald : TxtR.Focus()
            Case 5 : TxtD.Text = Cald : TxtD.Focus()
            Case 6 : TxtH.Text = Cald : TxtH.Focus()
            Case 7 : TxtS.Text = Cald : TxtS.Focus()
            Case 8 : TxtT.Text = Cald : TxtT.Focus()
            Case 9 : RadioButton1.Checked = Cald : RadioButton2.Checked = Caldr
        End Select
        Cald = "0" : Index = 99
    End Sub


    ''' <summary>
    ''' Go_Calc works on Atai, and the box then takes Atai back before the range checks.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text : Call Go_Calc() : TxtS.Text = Atai
        ' Button1_Click splits Sepa into quarters and halves for its array bounds and loops, so
        ' values under 20 are refused with a beep and the box goes back to TxtSg. At 20 or more,
        ' row 0's slots up to 19 also fit within the Sepa + 2 range that the extents and DXF loops
        ' scan.
        If Atai < 20 Then
            Beep() : MsgBox("２０以上の４の倍数で指定してください。！！！　再入力して下さい。") : TxtS.Focus() : TxtS.Text = TxtSg : Exit Sub
        End If
        ' When TxtS_Check leaves Scheck at 0 for a box, empty or not, the text is reset to TxtSg.
        Scheck = Val(TxtS.Text) : Call TxtS_Check() : If Scheck = 0 Then TxtS.Focus() : TxtS.Text = TxtSg
    End Sub
    ''' <summary>
    ''' The other boxes only pass their text through Go_Calc via Atai, with no range check.
    ''' </summary>
    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text : Call Go_Calc() : TxtD.Text = Atai
    End Sub
    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text : Call Go_Calc() : TxtH.Text = Atai
    End Sub


    Private Sub TxtR_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtR.LostFocus
        Atai = TxtR.Text : Call Go_Calc() : TxtR.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Call Go_Calc() : TxtT.Text = Atai
    End Sub
    Private Sub TxtX1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX1.LostFocus
        Atai = TxtX1.Text : Call Go_Calc() : TxtX1.Text = Atai
    End Sub
    Private Sub TxtX2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX2.LostFocus
        Atai = TxtX2.Text : Call Go_Calc() : TxtX2.Text = Atai
    End Sub
    Private Sub TxtY1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY1.LostFocus
        Atai = TxtY1.Text : Call Go_Calc() : TxtY1.Text = Atai
    End Sub
    Private Sub TxtY2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY2.LostFocus
        Atai = TxtY2.Text : Call Go_Calc() : TxtY2.Text = Atai
    End Sub

    ''' <summary>
    ''' Hovering sets MFlag and shows Go_Massage's Massage in TxtMassage: 9 for the form, 1 for the
    ''' labels, 2 for most boxes, 3 for TxtX1 and TxtY1, and 5 for the picture.
    ''' </summary>
    Private Sub FKakuma4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtR_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtX1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX1.MouseMove
        MFlag = 3 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtX2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX2.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY1.MouseMove
        MFlag = 3 : Call Go_Massage() : TxtMassage.Text = Massage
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
    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label13_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label13.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtY2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY2.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    ''' <summary>
    ''' Builds the plan-view preview: a full circle of diameter D centred at (X1, Y1), four corner
    ''' arcs of radius r, and 14 lines for the edges, the edge-to-circle joins and two centre lines.
    ''' The result is shifted right or up when the circle reaches past x = 0 or y = 0. The ReDims
    ''' discard the pattern Button1_Click left in X1/Y1/X2/Y2 and the arc arrays.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim Lx, ly, Xb1, Xb2, Xb3, Yb4, Lxtming, Lytming, Lytop, Lyy, Xsize, Ysize As Double
        Dim I As Short
        Fk.Hide()
        ' The inputs map differently here than in Button1_Click: Xb1 = X1, Xb2 = Y1, Xb3 = X2 and
        ' Yb4 = Y2, with no thickness adjustment. Lx and Lyy are the full widths.
        Hight = Val(TxtH.Text) : Xb1 = Val(TxtX1.Text) : Xb2 = Val(TxtY1.Text) : Xb3 = Val(TxtX2.Text) : Yb4 = Val(TxtY2.Text)
        D = Val(TxtD.Text) : r = Val(TxtR.Text)

        ReDim X1(0, 13), X2(0, 13), Y1(0, 13), Y2(0, 13), Xa(4), Ya(4), W(4), H(4), Startangle(4), Sweepangle(4)
        Red = 1
        ' Lxtming and Lytming are the circle's left and right x; ly and Lytop are its bottom and
        ' top y.
        Lxtming = Xb1 - D / 2 : Lytming = Xb1 + D / 2 : Lx = Xb1 + Xb3
        ly = Xb2 - D / 2 : Lytop = Xb2 + D / 2 : Lyy = Xb2 + Yb4
        ' Xsize spans both the rectangle and the circle. For example, X1 = 50, X2 = 150 and D =
        ' 200 give Lxtming = −50, Lytming = 150 and Lx = 200, so Xsize = 50 + 200 = 250. Ysize is
        ' found the same way.
        If Lx > Lytming Then
            If Lxtming < 0 Then
                Xsize = -Lxtming + Lx
            Else
                Xsize = Lx
            End If
        Else
            If Lxtming < 0 Then
                Xsize = -Lxtming + Lytming
            Else
                Xsize = Lytming
            End If
        End If
        If Lyy > Lytop Then
            If ly < 0 Then
                Ysize = -ly + Lyy
            Else
                Ysize = Lyy
            End If
        Else
            If ly < 0 Then
                Ysize = -ly + Lytop
            Else
                Ysize = Lytop
            End If
        End If
        ' With zero height Red stays 1; otherwise it is the larger size over 250, so a 250 span
        ' gives Red = 1.
        If Hight <> 0 Then
            If Xsize > Ysize Then Red = Xsize / 250 Else Red = Ysize / 250
        End If

        ' Arc 0 is the circle's bounding square at (X1 − D/2, Y1 − D/2) with sweep 360; arcs 1–4
        ' are 2r squares at the four corners of the Lx by Lyy rectangle.
        Kaiten = 0
        'ＸとＹの計算点　注）余裕高さは計算外（Red * 5を減ずることで調整）
        Xa(0) = Xb1 - D / 2 : Ya(0) = Xb2 - D / 2 : W(0) = D : H(0) = D : Startangle(0) = 0 : Sweepangle(0) = 360
        Xa(1) = 0 : Ya(1) = Xb2 + Yb4 - 2 * r : W(1) = 2 * r : H(1) = 2 * r : Startangle(1) = 90 : Sweepangle(1) = 180
        Xa(2) = 0 : Ya(2) = 0 : W(2) = 2 * r : H(2) = 2 * r : Startangle(2) = 180 : Sweepangle(2) = 270
        Xa(3) = Lx - 2 * r : Ya(3) = Xb2 + Yb4 - 2 * r : W(3) = 2 * r : H(3) = 2 * r : Startangle(3) = 0 : Sweepangle(3) = 90
        Xa(4) = Xb1 + Xb3 - 2 * r : Ya(4) = 0 : W(4) = 2 * r : H(4) = 2 * r : Startangle(4) = 270 : Sweepangle(4) = 360
        'ライン表示
        'r距離に入っているので、各々の平行・垂直ラインの終わりはｒらの位置から始まる
        '直線部に関しては長さが分かっている部分で、形状面から
        'Ｌｘ－２ｒ、Ｌｙ－２ｒ形状の辺には平行な始まりと終わりの点が分かっている
        '中の正方形部もＬｘ－２ｒ、Ｌｙ－２ｒの値は分かるが位置関係は適く適式の手数が集まるこから角度等は必要でない
        '座標の中心は中央下なので、そこから土をいくらの関係である。
        X1(0, 0) = r : Y1(0, 0) = 0 : X2(0, 0) = Lx - r : Y2(0, 0) = 0
        ' Entries 0–3 are the bottom, top, left and right straight edges, each stopping r short of
        ' the corners.
        X1(0, 1) = r : Y1(0, 1) = Lyy : X2(0, 1) = Lx - r : Y2(0, 1) = Lyy
        X1(0, 2) = 0 : Y1(0, 2) = r : X2(0, 2) = 0 : Y2(0, 2) = Lyy - r
        X1(0, 3) = Lx : Y1(0, 3) = r : X2(0, 3) = Xb3 + Xb1 : Y2(0, 3) = Lyy - r
        '円となるのはXb1/2の部分で半径から中心座標を出し、半径との交点座標を出す
        X1(0, 4) = X1(0, 0) : Y1(0, 4) = Y1(0, 0) : X2(0, 4) = Xb1 : Y2(0, 4) = Xb2 - D / 2
        ' Entries 4–11 join each edge end to a circle point: the bottom edge ends go to (X1, Y1 −
        ' D/2), the left edge ends to (X1 − D/2, Y1), the top edge ends to (X1, Y1 + D/2) and the
        ' right edge ends to (X1 + D/2, Y1).
        X1(0, 5) = X1(0, 2) : Y1(0, 5) = Y1(0, 2) : X2(0, 5) = Xb1 - D / 2 : Y2(0, 5) = Xb2
        X1(0, 6) = r : Y1(0, 6) = Lyy : X2(0, 6) = Xb1 : Y2(0, 6) = Xb2 + D / 2
        X1(0, 7) = 0 : Y1(0, 7) = Lyy - r : X2(0, 7) = Xb1 - D / 2 : Y2(0, 7) = Xb2
        X1(0, 8) = X2(0, 0) : Y1(0, 8) = Y2(0, 0) : X2(0, 8) = X2(0, 4) : Y2(0, 8) = Y2(0, 4)
        X1(0, 9) = X1(0, 3) : Y1(0, 9) = Y1(0, 3) : X2(0, 9) = D / 2 + Xb1 : Y2(0, 9) = Xb2
        X1(0, 10) = Lx - r : Y1(0, 10) = Lyy : X2(0, 10) = Xb1 : Y2(0, 10) = Xb2 + D / 2
        X1(0, 11) = Lx : Y1(0, 11) = Lyy - r : X2(0, 11) = Xb1 + D / 2 : Y2(0, 11) = Xb2
        ' (ly < 0) * ly relies on True being −1: when the circle's bottom ly is −30 the term is
        ' +30, otherwise 0, so entries 12 and 13 already carry the upward shift.
        X1(0, 12) = 0 : Y1(0, 12) = Xb2 + (ly < 0) * ly
        If D / 2 > Xb3 Then X2(0, 12) = Lx + D / 2 Else X2(0, 12) = Lx
        Y2(0, 12) = Xb2 + (ly < 0) * ly
        X1(0, 13) = Xb1 : Y1(0, 13) = (ly < 0) * ly
        X2(0, 13) = Xb1
        If D / 2 > Yb4 Then Y2(0, 13) = Lyy + (ly < 0) * ly + D / 2 Else Y2(0, 13) = Lyy + (ly < 0) * ly

        ' When the circle reaches left of 0, all 14 entries move right by the same amount.
        If Lxtming < 0 Then
            For I = 0 To 13
                X1(0, I) = X1(0, I) - Lxtming
                X2(0, I) = X2(0, I) - Lxtming
            Next
        End If
        ' Only entries 0–11 are raised here, because entries 12 and 13 took the shift above.
        If ly < 0 Then
            For I = 0 To 11
                Y1(0, I) = Y1(0, I) - ly
                Y2(0, I) = Y2(0, I) - ly
            Next
        End If
        If Lxtming < 0 Then
            For I = 0 To 4
                Xa(I) = Xa(I) - Lxtming
            Next
        End If
        If ly < 0 Then
            For I = 0 To 4
                Ya(I) = Ya(I) - ly
            Next
        End If
        ArcCount = 4 : DotCountr = 0 : PicCount = 0 : LineCount = 11 : DotCounts = 13
        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
End Class
