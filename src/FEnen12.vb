''' <summary>
''' Turns the entered dimensions into a flat development pattern made of triangles, then writes it
''' out as a text report and as a DXF drawing. Button1_Click does the computing. It divides two
''' circles of diameters D and B (each shifted by the plate thickness) into Sepa points and takes
''' true lengths with the height H. It lays the triangles out with Zahyou_Keisan1/2, whose Ans1 to
''' Ans4 results it reads after each call, and leaves the segments in the shared arrays X1, Y1, X2
''' and Y2 with CC = 1. Button3_Click reads those arrays only while CC is not 0, so a calculation
''' must come first. KEIJYOU reuses the same arrays for a side-view preview and resets CC. Label
''' clicks and Activated pass values to and from the calculator through Index and cald.
''' </summary>
Public Class FEnen12

    ''' <summary>
    ''' Shows the guide picture loaded from Path plus "manual/Enen12.gif". It seeds the division
    ''' count and the thickness from TxtSg and TxtTg, so those two boxes start with the module's
    ''' current values.
    ''' </summary>
    Private Sub Enen12_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/Enen12.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Main calculation. Any runtime error, and also the Area = 0 case, lands on Err_Sub__Handles,
    ''' which reports Err.Number and puts focus on TxtD. A successful pass leaves through the Exit
    ''' Sub after SAVE.TMP is written, so it never reaches the handler.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err_Sub__Handles

        ' Only indexes 1 to 4 of L0 are filled below. They hold the four corner lengths that the
        ' report prints as No. 1 to 4.
        Dim L0(0 To 8) As Double
        Dim Theta(0 To 3) As Double
        Dim Thet(0 To 1) As Double
        Dim L2, X, Y, D, pie, r, Ke, rr, dx, dy, pi As Double
        Dim Lzah As Double
        Dim ic, i, K As Short

        ' Sepa sizes every array in this method. For Sepa = 12, Xza and Yza hold points 0..12
        ' (point 12 lands on point 0 again) and K_Point has columns 0..25, of which 0..24 are
        ' filled. Val gives 0 for text that is not a number.
        Sepa = Val(TxtS.Text)
        ReDim Xza(0 To 1, Sepa), Yza(0 To 1, Sepa)
        ' K_Point(ic, 2i) is the length from point i of the small circle to point i of the large
        ' one. K_Point(ic, 2i+1) is the diagonal from point i to large point i+1. Row ic picks
        ' which offset of the large circle was used.
        Dim K_Point(0 To 1, Sepa * 2 + 1) As Double

        ReDim Ac(0 To 1, Sepa + 3), Bc(0 To 1, Sepa + 3)

        X = Val(TxtX.Text)
        Y = Val(TxtY.Text)

        ' L2 = W − B. It must be greater than 0, which the check further down enforces before any
        ' geometry runs.
        L2 = Val(TxtW.Text) - Val(TxtB.Text)

        Area = 0
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)

        ' Both diameters move by the thickness in the same direction. With D = 300, B = 200 and t
        ' = 2, RadioButton1 gives 298 and 198, and the other choice gives 302 and 202. The report
        ' labels the first case (外径) and the second (内径).
        If RadioButton1.Checked = True Then
            D = Val(TxtD.Text) - Thick
            Ke = Val(TxtB.Text) - Thick
        Else
            D = Val(TxtD.Text) + Thick
            Ke = Val(TxtB.Text) + Thick
        End If

        ' pie and r are the arc lengths of one division on the D and Ke circles, π·diameter/Sepa.
        ' For D = 298 and Sepa = 12, pie = 78.0. Both are used as the third side of the strip
        ' triangles.
        pie = D * 3.14159265358979 / Sepa
        r = Ke * 3.14159265358979 / Sepa
        rr = Sepa + 4

        ' XXR and YYR hold the vertices of the developed strip for each half ic. The slots used
        ' run from 0 up to Sepa+2 (for even Sepa), and the slots after that stay 0.
        ReDim XXR(0 To 1, Sepa + 5), YYR(0 To 1, Sepa + 5)
        ReDim XX(0 To 3, 2), YY(0 To 3, 2)
        ReDim HXX(0 To 1, Sepa + 3), HYY(0 To 1, Sepa + 3)

        ' Resets the arc list to a single entry with zero sweep. ArcCount is set to 0 later, so no
        ' arc is drawn from it.
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        ' W not greater than B: the method beeps, calls Temp_Del, asks for re-entry, clears and
        ' focuses TxtW, and leaves. No files are written and CC keeps its previous value.
        If L2 <= 0 Then

            Beep()
            Temp_Del() : MsgBox("幅Wは幅Bより大きくしてください。！！！　再入力して下さい。")
            TxtW.Text = ""
            TxtW.Focus()
            Exit Sub
        End If

        ' The four corner lengths combine a horizontal offset L2/2 ± X, a depth offset (Ke − D)/2
        ' ± Y and the height. Sign pairs (+,+), (−,+), (−,−) and (+,−) give L0(1) to L0(4).
        ' Example: L2 = 200, X = 10, Y = 0, Ke = D, H = 50 gives L0(1) = √(110² + 50²) = 120.8 and
        ' L0(2) = √(90² + 50²) = 103.0.
        L0(1) = Math.Sqrt((L2 / 2 + X) ^ 2 + ((Ke - D) / 2 + Y) ^ 2 + Hight ^ 2)
        L0(2) = Math.Sqrt((L2 / 2 - X) ^ 2 + ((Ke - D) / 2 + Y) ^ 2 + Hight ^ 2)
        L0(3) = Math.Sqrt((L2 / 2 - X) ^ 2 + ((Ke - D) / 2 - Y) ^ 2 + Hight ^ 2)
        L0(4) = Math.Sqrt((L2 / 2 + X) ^ 2 + ((Ke - D) / 2 - Y) ^ 2 + Hight ^ 2)

        ' Despite the name, Thet(0) and Thet(1) are lengths, not angles: the distance from the
        ' flat edge's middle to the offset centre, for +Y and −Y. They are the shared side of each
        ' pair of corner triangles.
        Thet(0) = Math.Sqrt(((Ke - D) / 2 + Y) ^ 2 + X ^ 2 + Hight ^ 2)     'Theta+
        Thet(1) = Math.Sqrt(((Ke - D) / 2 - Y) ^ 2 + X ^ 2 + Hight ^ 2)     'Theta-

        ' Each XX/YY row is one corner triangle: origin, then (L2/2, 0), then the third vertex
        ' returned in Ans1/Ans2 for the lengths passed. Ans4 is summed into Area and Ans3 is kept
        ' in Lzah.
        XX(0, 0) = 0 : YY(0, 0) = 0
        XX(0, 1) = L2 / 2 : YY(0, 1) = 0

        Call Zahyou_Keisan2(L2 / 2, Thet(0), L0(1), 0, 0, 0)
        XX(0, 2) = Ans1 : YY(0, 2) = Ans2
        ' Assignment rather than addition, so Area restarts from this first triangle on every
        ' press of the button.
        Area = Ans4
        Lzah = Ans3

        XX(1, 0) = 0 : YY(1, 0) = 0
        XX(1, 1) = L2 / 2 : YY(1, 1) = 0

        Call Zahyou_Keisan2(L2 / 2, Thet(0), L0(2), 0, 0, 0)
        XX(1, 2) = Ans1 : YY(1, 2) = Ans2
        Area = Area + Ans4
        Lzah = Ans3

        XX(2, 0) = 0 : YY(2, 0) = 0
        XX(2, 1) = L2 / 2 : YY(2, 1) = 0

        ' Rows 2 and 3 use the −Y length Thet(1), matching the (−,−) and (+,−) corners L0(3) and
        ' L0(4).
        Call Zahyou_Keisan2(L2 / 2, Thet(1), L0(3), 0, 0, 0)
        XX(2, 2) = Ans1 : YY(2, 2) = Ans2
        Area = Area + Ans4

        XX(3, 0) = 0 : YY(3, 0) = 0
        XX(3, 1) = L2 / 2 : YY(3, 1) = 0

        Call Zahyou_Keisan2(L2 / 2, Thet(1), L0(4), 0, 0, 0)
        XX(3, 2) = Ans1 : YY(3, 2) = Ans2
        Area = Area + Ans4

        '1サイクル目

        For ic = 0 To 1

            ' pi is the angle step 2π/Sepa in radians, not π. For Sepa = 12 it is 0.5236 (30°).
            ' The small circle is rebuilt identically on both ic passes.
            pi = (2 * 3.14159265358979 / Sepa)

            For i = 0 To Sepa

                ' Point i of the small circle, centred at the origin. Point 0 is at (0, −Ke/2),
                ' and X turns negative as i grows.
                Xza(0, i) = -Ke / 2 * Math.Sin(i * pi)       '小
                Yza(0, i) = -Ke / 2 * Math.Cos(i * pi)

            Next i

            ' ic = 0 centres the large circle at (L2/2 + X, Y) and ic = 1 at (L2/2 − X, −Y). These
            ' are the two mirrored halves that become strip rows 1 and 2.
            Select Case ic

                Case 0

                    For i = 0 To Sepa
                        Xza(1, i) = -D / 2 * Math.Sin(i * pi) + L2 / 2 + X   '大
                        Yza(1, i) = -D / 2 * Math.Cos(i * pi) + Y
                    Next i

                Case 1

                    For i = 0 To Sepa
                        Xza(1, i) = -D / 2 * Math.Sin(i * pi) + L2 / 2 - X
                        Yza(1, i) = -D / 2 * Math.Cos(i * pi) - Y
                    Next i

            End Select

            For i = 0 To Sepa

                ' Plan distances only. The diagonal is skipped at i = Sepa because point i+1 would
                ' lie past the last point, so columns 0..2·Sepa are filled.
                K_Point(ic, 2 * i) = Math.Sqrt((Xza(1, i) - Xza(0, i)) ^ 2 + (Yza(1, i) - Yza(0, i)) ^ 2)
                If i < Sepa Then
                    K_Point(ic, 2 * i + 1) = Math.Sqrt((Xza(1, i + 1) - Xza(0, i)) ^ 2 + (Yza(1, i + 1) - Yza(0, i)) ^ 2)
                End If

            Next i

            ' Turns each plan distance into a true length with the height: a plan length of 30 and
            ' H = 40 give 50.
            For i = 0 To 2 * Sepa
                K_Point(ic, i) = Math.Sqrt(K_Point(ic, i) ^ 2 + Hight ^ 2)
            Next i

        Next ic

        '2サイクル目
        ReDim XXH(0 To 1), YYH(0 To 1)
        ' Second pass: lays the strip triangles flat one after another, each sharing an edge with
        ' the one before.
        For ic = 0 To 1

            ' Hinge point where the strip meets the corner triangle: the third vertex for sides
            ' K_Point(ic,0), L2/2 and Thet(ic). The Y value is negated so it falls on the other
            ' side of the base line from the strip.
            Call Zahyou_Keisan2(K_Point(ic, 0), L2 / 2, Thet(ic), 0, 0, 0)
            Lzah = Ans3
            XXH(ic) = Ans1 : YYH(ic) = -Ans2

            XXR(ic, 0) = 0 : YYR(ic, 0) = 0
            XXR(ic, 1) = K_Point(ic, 0) : YYR(ic, 1) = 0

            ' First strip triangle, built on the base edge from the origin to (K_Point(ic,0), 0)
            ' with pie as its third side. Slot 2 repeats the origin and slot 3 takes the new
            ' vertex.
            Call Zahyou_Keisan2(K_Point(ic, 0), K_Point(ic, 1), pie, 0, 0, 0)
            Lzah = Ans3
            Area = Area + Ans4

            XXR(ic, 2) = 0 : YYR(ic, 2) = 0
            XXR(ic, 3) = Ans1 : YYR(ic, 3) = Ans2


            ' Triangles alternate between a small-circle arc r (Zahyou_Keisan1) and a large-circle
            ' arc pie (Zahyou_Keisan2). Each call is given the previous Lzah and the previous
            ' vertex so the triangles chain. With Sepa = 4: at i = 1 it uses K_Point 1 and 2 and
            ' writes slots 4 and 5, and at i = 3 it uses K_Point 3 and 4 and writes slot 6 only.
            For i = 1 To Sepa Step 2

                Call Zahyou_Keisan1(K_Point(ic, i), K_Point(ic, i + 1), r, Lzah, XXR(ic, i + 2), YYR(ic, i + 2))

                Lzah = Ans3
                Area = Area + Ans4
                XXR(ic, i + 3) = Ans1 : YYR(ic, i + 3) = Ans2

                If i < Sepa - 1 Then
                    Call Zahyou_Keisan2(K_Point(ic, i + 1), K_Point(ic, i + 2), pie, Lzah, XXR(ic, i + 3), YYR(ic, i + 3))

                    Lzah = Ans3
                    Area = Area + Ans4
                    XXR(ic, i + 4) = Ans1 : YYR(ic, i + 4) = Ans2

                End If

            Next i

        Next ic


        ' Called only once Area holds every triangle's Ans4. The report prints the resulting
        ' Weigth divided by 1000.
        Call WeigthCalc()

        Dim Ad, Bd As Double

        For ic = 0 To 1

            ' Theta(ic) is taken from the last strip edge, slot Sepa+1 to slot Sepa+2, as
            ' −atan(dy/dx), plus π when dx ≥ 0. Example: dy = 1 and dx = 1 give −π/4 + π = 3π/4.
            Ad = YYR(ic, Sepa + 2) - YYR(ic, Sepa + 1)
            Bd = XXR(ic, Sepa + 2) - XXR(ic, Sepa + 1)

            If Bd >= 0 Then
                Theta(ic) = -Math.Atan(Ad / Bd) + 3.14159265358979
            Else
                Theta(ic) = -Math.Atan(Ad / Bd)
            End If

        Next ic


        For ic = 0 To 1

            ' Finds the largest Y over slots 0..Sepa+2, then mirrors every Y as Ad − Y. Because
            ' slot 0 is always at Y = 0, Ad is simply that maximum: with a maximum of 40, a point
            ' at 10 moves to 30 and the origin moves to 40.
            Ad = YYR(ic, 0)
            For i = 1 To Sepa + 2
                If YYR(ic, i) > Ad Then Ad = YYR(ic, i)
            Next i

            Ad = Ad - YYR(ic, 0)

            For i = 0 To Sepa + 4
                YYR(ic, i) = Ad - YYR(ic, i)
            Next i
            YYH(ic) = Ad - YYH(ic)

        Next ic

        Dim Bsin, Bang, Btan, Bdata, KD As Double
        For ic = 0 To 1

            ' Btan is arcsin(Bsin) + 1.5708, written as Atan(s/√(1−s²)), where Bsin is the
            ' base-to-apex X drop over the slant length. ic = 0 uses corner row 3 with L0(4), and
            ' ic = 1 uses row 1 with L0(2). Example: Bsin = 0.5 gives 0.5236 + 1.5708 = 2.0944.
            ' |Bsin| must not exceed 1.
            Bsin = (XX(3 - ic * 2, 1) - XX(3 - ic * 2, 2)) / L0(4 - ic * 2)
            Btan = Math.Atan(Bsin / Math.Sqrt(-Bsin * Bsin + 1)) + 1.5708

            For i = 0 To Sepa + 5

                ' Rewrites each point as a radius KD and an angle Bang = arcsin(x/KD) + π/2. For y
                ' ≥ 0 this equals π minus the point's polar angle. Adding Btan + Theta + π
                ' therefore mirrors the point about the Y axis and then rotates it. Points on an
                ' axis skip the arcsin, and a point within 0.00001 of the origin stays at the
                ' origin.
                If (Math.Abs(XXR(ic, i)) > 0.00001) And (Math.Abs(YYR(ic, i)) > 0.00001) Then

                    KD = Math.Sqrt(XXR(ic, i) ^ 2 + YYR(ic, i) ^ 2)
                    Bsin = XXR(ic, i) / KD
                    Bang = Math.Atan(Bsin / Math.Sqrt(-Bsin * Bsin + 1)) + 1.5708

                ElseIf (Math.Abs(XXR(ic, i)) < 0.00001) And (Math.Abs(YYR(ic, i)) > 0.00001) Then

                    KD = YYR(ic, i)
                    Bang = 90 * 3.14159265358979 / 180

                ElseIf (Math.Abs(YYR(ic, i)) < 0.00001) And (Math.Abs(XXR(ic, i)) > 0.00001) Then

                    KD = XXR(ic, i)
                    Bang = 3.14159265358979

                Else
                    KD = 0
                    Bang = 0
                End If

                ' The extra π here is a half turn added on top of Btan + Theta(ic).
                Bdata = Btan + Bang + Theta(ic)
                XXR(ic, i) = KD * Math.Cos(Bdata + 3.14159265358979)
                YYR(ic, i) = KD * Math.Sin(Bdata + 3.14159265358979)

            Next i


            ' The hinge point gets the same mirror-and-rotate as the strip, so it keeps its place
            ' relative to the strip vertices.
            If (Math.Abs(XXH(ic)) > 0.00001) And (Math.Abs(YYH(ic)) > 0.00001) Then

                KD = Math.Sqrt(XXH(ic) ^ 2 + YYH(ic) ^ 2)
                Bsin = XXH(ic) / KD
                Bang = Math.Atan(Bsin / Math.Sqrt(-Bsin * Bsin + 1)) + 1.5708

            ElseIf (Math.Abs(XXH(ic)) < 0.00001) And (Math.Abs(YYH(ic)) > 0.00001) Then

                KD = YYH(ic)
                Bang = 90 * 3.14159265358979 / 180

            ElseIf (Math.Abs(YYH(ic)) < 0.00001) And (Math.Abs(XXH(ic)) > 0.00001) Then

                KD = XXH(ic)
                Bang = 3.14159265358979

            Else
                KD = 0
                Bang = 0
            End If


            Bdata = Btan + Bang + Theta(ic)

            XXH(ic) = KD * Math.Cos(Bdata + 3.14159265358979)
            YYH(ic) = KD * Math.Sin(Bdata + 3.14159265358979)

        Next ic

        '展開図の修正

        For ic = 0 To 1

            ' Shifts the whole half, hinge included, so that strip slot Sepa+2 lands exactly on
            ' the corner triangle's point (L2/2, 0).
            dx = XX(ic, 1) - XXR(ic, Sepa + 2)
            dy = YY(ic, 1) - YYR(ic, Sepa + 2)

            For i = 0 To Sepa + 5
                XXR(ic, i) = XXR(ic, i) + dx
                YYR(ic, i) = YYR(ic, i) + dy
            Next i

            XXH(ic) = XXH(ic) + dx
            YYH(ic) = YYH(ic) + dy

        Next ic

        ' Each segment is stored as (X1, Y1) to (X2, Y2) in row II, slot K. Row 0 holds the corner
        ' triangles and hinge edges, row 1 holds strip ic = 0, and row 2 holds strip ic = 1 after
        ' rotation. Each row has Sepa·2+4 slots.
        ReDim X1(0 To 2, Sepa * 2 + 3), Y1(0 To 2, Sepa * 2 + 3)
        ReDim X2(0 To 2, Sepa * 2 + 3), Y2(0 To 2, Sepa * 2 + 3)

        II = 0

        K = 0

        ' Row 0 slots 0 and 1 are the base edge and slanted edge of corner triangle 3. Slots 3 and
        ' 4 join the first two strip vertices to the hinge point.
        X1(II, K) = XX(3, 0) : Y1(II, K) = YY(3, 0)
        X2(II, K) = XX(3, 1) : Y2(II, K) = YY(3, 1)

        K = 1
        X1(II, K) = XX(3, 0) : Y1(II, K) = YY(3, 0)
        X2(II, K) = XX(3, 2) : Y2(II, K) = YY(3, 2)

        K = 3
        X1(II, K) = XXR(0, 0) : Y1(II, K) = YYR(0, 0)
        X2(II, K) = XXH(0) : Y2(II, K) = YYH(0)

        K = 4
        X1(II, K) = XXR(0, 1) : Y1(II, K) = YYR(0, 1)
        X2(II, K) = XXH(0) : Y2(II, K) = YYH(0)

        '--------------------------
        II = 1 '2段目
        ' Row 1 starts with the strip's base edge (slot 0), the first triangle's outer edge (slot
        ' 1) and the diagonal between them (slot 2).
        K = 0
        X1(II, K) = XXR(0, 0) : Y1(II, K) = YYR(0, 0)
        X2(II, K) = XXR(0, 1) : Y2(II, K) = YYR(0, 1)

        K = 1
        X1(II, K) = XXR(0, 2) : Y1(II, K) = YYR(0, 2)
        X2(II, K) = XXR(0, 3) : Y2(II, K) = YYR(0, 3)

        K = 2
        X1(II, K) = XXR(0, 1) : Y1(II, K) = YYR(0, 1)
        X2(II, K) = XXR(0, 3) : Y2(II, K) = YYR(0, 3)


        '--------------------------


        For i = 1 To Sepa Step 2

            ' For each i, slot i+2 is edge i+2→i+3 and slot i+3 is edge i+1→i+3. When more
            ' triangles follow, slots Sepa+i+2 and Sepa+i+3 get edges i+3→i+4 and i+2→i+4. With
            ' Sepa = 4, i = 1 fills slots 3, 4, 7 and 8, and i = 3 fills slots 5 and 6.
            X1(II, i + 2) = XXR(0, i + 2) : Y1(II, i + 2) = YYR(0, i + 2)
            X2(II, i + 2) = XXR(0, i + 3) : Y2(II, i + 2) = YYR(0, i + 3)

            X1(II, i + 3) = XXR(0, i + 1) : Y1(II, i + 3) = YYR(0, i + 1)
            X2(II, i + 3) = XXR(0, i + 3) : Y2(II, i + 3) = YYR(0, i + 3)

            If i < Sepa - 1 Then

                X1(II, Sepa + i + 3 - 1) = XXR(0, i + 3) : Y1(II, Sepa + i + 3 - 1) = YYR(0, i + 3)
                X2(II, Sepa + i + 3 - 1) = XXR(0, i + 4) : Y2(II, Sepa + i + 3 - 1) = YYR(0, i + 4)

                X1(II, Sepa + i + 3) = XXR(0, i + 2) : Y1(II, Sepa + i + 3) = YYR(0, i + 2)
                X2(II, Sepa + i + 3) = XXR(0, i + 4) : Y2(II, Sepa + i + 3) = YYR(0, i + 4)

            End If

        Next i

        '--------------------------
        II = 0
        K = 4
        ' The pivot is the hinge end of row 0 slot 4, and the reference edge is row 0 slot 3.
        ' RotationAng is called once here, before every Rotation call below, and each rotated
        ' result is then offset by XNe and YNe.
        XNe = X2(0, K) : YNe = Y2(0, K)
        Xa11 = X1(0, K - 1) : Ya11 = Y1(0, K - 1)
        Xa21 = X2(0, K - 1) : Ya21 = Y2(0, K - 1)
        Call RotationAng()

        II = 0
        K = 5
        ' Corner triangle 2 and the second half's hinge edges are carried over by the same
        ' rotation into row 0 slots 5, 8 and 9.
        Xa11 = XX(2, 0) : Ya11 = YY(2, 0)
        Xa21 = XX(2, 1) : Ya21 = YY(2, 1)
        Call Rotation()
        X1(II, K) = Xa11 + XNe : Y1(II, K) = Ya11 + YNe
        X2(II, K) = Xa21 + XNe : Y2(II, K) = Ya21 + YNe

        K = 8
        Xa11 = XXR(1, 0) : Ya11 = YYR(1, 0)
        Xa21 = XXH(1) : Ya21 = YYH(1)
        Call Rotation()
        X1(II, K) = Xa11 + XNe : Y1(II, K) = Ya11 + YNe
        X2(II, K) = Xa21 + XNe : Y2(II, K) = Ya21 + YNe

        K = 9
        Xa11 = XXR(1, 1) : Ya11 = YYR(1, 1)
        Xa21 = XXH(1) : Ya21 = YYH(1)
        Call Rotation()
        X1(II, K) = Xa11 + XNe : Y1(II, K) = Ya11 + YNe
        X2(II, K) = Xa21 + XNe : Y2(II, K) = Ya21 + YNe

        '--------------------------
        II = 2
        ' Row 2 repeats row 1's slot layout for strip ic = 1, passing each edge through Rotation
        ' and then the XNe/YNe offset.
        K = 0
        Xa11 = XXR(1, 0) : Ya11 = YYR(1, 0)
        Xa21 = XXR(1, 1) : Ya21 = YYR(1, 1)
        Call Rotation()
        X1(II, K) = Xa11 + XNe : Y1(II, K) = Ya11 + YNe
        X2(II, K) = Xa21 + XNe : Y2(II, K) = Ya21 + YNe

        K = 1
        Xa11 = XXR(1, 2) : Ya11 = YYR(1, 2)
        Xa21 = XXR(1, 3) : Ya21 = YYR(1, 3)
        Call Rotation()
        X1(II, K) = Xa11 + XNe : Y1(II, K) = Ya11 + YNe
        X2(II, K) = Xa21 + XNe : Y2(II, K) = Ya21 + YNe

        K = 2
        Xa11 = XXR(1, 1) : Ya11 = YYR(1, 1)
        Xa21 = XXR(1, 3) : Ya21 = YYR(1, 3)
        Call Rotation()
        X1(II, K) = Xa11 + XNe : Y1(II, K) = Ya11 + YNe
        X2(II, K) = Xa21 + XNe : Y2(II, K) = Ya21 + YNe

        For i = 1 To Sepa Step 2

            Xa11 = XXR(1, i + 2) : Ya11 = YYR(1, i + 2)
            Xa21 = XXR(1, i + 3) : Ya21 = YYR(1, i + 3)
            Call Rotation()
            X1(II, i + 2) = Xa11 + XNe : Y1(II, i + 2) = Ya11 + YNe
            X2(II, i + 2) = Xa21 + XNe : Y2(II, i + 2) = Ya21 + YNe

            Xa11 = XXR(1, i + 1) : Ya11 = YYR(1, i + 1)
            Xa21 = XXR(1, i + 3) : Ya21 = YYR(1, i + 3)
            Call Rotation()
            X1(II, i + 3) = Xa11 + XNe : Y1(II, i + 3) = Ya11 + YNe
            X2(II, i + 3) = Xa21 + XNe : Y2(II, i + 3) = Ya21 + YNe

            If i < Sepa - 1 Then

                Xa11 = XXR(1, i + 3) : Ya11 = YYR(1, i + 3)
                Xa21 = XXR(1, i + 4) : Ya21 = YYR(1, i + 4)
                Call Rotation()
                X1(II, Sepa + i + 2) = Xa11 + XNe : Y1(II, Sepa + i + 2) = Ya11 + YNe
                X2(II, Sepa + i + 2) = Xa21 + XNe : Y2(II, Sepa + i + 2) = Ya21 + YNe

                Xa11 = XXR(1, i + 2) : Ya11 = YYR(1, i + 2)
                Xa21 = XXR(1, i + 4) : Ya21 = YYR(1, i + 4)
                Call Rotation()
                X1(II, Sepa + i + 3) = Xa11 + XNe : Y1(II, Sepa + i + 3) = Ya11 + YNe
                X2(II, Sepa + i + 3) = Xa21 + XNe : Y2(II, Sepa + i + 3) = Ya21 + YNe

            End If

        Next i

        ' Called after all three rows are filled and before the extents are measured, so any
        ' change it makes is included in the bounds.
        Call SetuzokuhoseiB1()

        ' The minimum starts at 2000 for X and 1000 for Y, so XMIN or YMIN stays at that start
        ' value if every coordinate is larger. Every slot up to Sepa·2+3 is scanned, including
        ' slots left at 0.
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000

        For ic = 0 To 2
            For K = 0 To Sepa * 2 + 3
                If X1(ic, K) > XMAX Then XMAX = X1(ic, K)
                If Y1(ic, K) > YMAX Then YMAX = Y1(ic, K)
                If X1(ic, K) < XMIN Then XMIN = X1(ic, K)
                If Y1(ic, K) < YMIN Then YMIN = Y1(ic, K)

                If X2(ic, K) > XMAX Then XMAX = X2(ic, K)
                If Y2(ic, K) > YMAX Then YMAX = Y2(ic, K)
                If X2(ic, K) < XMIN Then XMIN = X2(ic, K)
                If Y2(ic, K) < YMIN Then YMIN = Y2(ic, K)
            Next K
        Next ic

        For ic = 0 To 2
            For K = 0 To Sepa * 2 + 3
                ' Moves the pattern so its lowest X and lowest Y are 0.
                X1(ic, K) = X1(ic, K) - XMIN
                Y1(ic, K) = Y1(ic, K) - YMIN
                X2(ic, K) = X2(ic, K) - XMIN
                Y2(ic, K) = Y2(ic, K) - YMIN
            Next K
        Next ic

        LENGXX = XMAX - XMIN
        WIDEXX = YMAX - YMIN

        ' Adds a 4 mm margin, then takes the scale Red from the larger side divided by 100. For
        ' example, 796 becomes 800, so Red = 8.
        LENGXX = LENGXX + 4
        WIDEXX = WIDEXX + 4

        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If

        ' No arcs are drawn, and LineCount covers slots 0..Sepa·2+3.
        ArcCount = 0
        PicCount = 2
        LineCount = Sepa * 2 + 3

        ' With Area = 0, setting Err.Number to 6 and falling through passes 6 to Err_Message.
        ' Neither file is written and CC is left unchanged.
        If Area = 0 Then

            Err.Number = 6
        Else

            ' Text report on channel 1. Area is in mm² and divided by 100 to print cm², so 123456
            ' prints as 1235. Weigth is divided by 1000 and printed with MateN.
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊＊　ベルマウス_1 展開データ　＊＊＊")
            PrintLine(1)

            Print(1, TAB(20), "1.口径  mm                  D= " & TxtD.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If

            PrintLine(1, TAB(20), "2.幅　  mm                  W= " & TxtW.Text)
            PrintLine(1, TAB(20), "3.ズレ  mm                  X= " & TxtX.Text)
            PrintLine(1, TAB(20), "4.ズレ  mm                  Y= " & TxtY.Text)
            PrintLine(1, TAB(20), "5.幅　  mm                  B= " & TxtB.Text)
            PrintLine(1, TAB(20), "6.高さ　mm                  H= " & TxtH.Text)
            PrintLine(1, TAB(20), "7.口径分割数  　　          S= " & TxtS.Text)
            PrintLine(1, TAB(20), "8.板厚 mm                   t= " & TxtT.Text)

            PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1)

            PrintLine(1, TAB(20), "　　　－－－　平板データ　－－－")
            PrintLine(1, TAB(20), "・展開幅                    L= " & Format(L2, "####0.0"))
            PrintLine(1)

            PrintLine(1, TAB(20), " No. X (mm)")
            For i = 1 To 4

                Print(1, TAB(20), Format(i, "##0"))
                PrintLine(1, TAB(50), Format(L0(i), "####0.0"))

            Next i
            PrintLine(1)

            PrintLine(1, TAB(20), "　－－－　コーナーＲ部データ　－－－")
            ' The corner division count is printed as half of S. For example, S = 12 prints s = 6.
            PrintLine(1, TAB(20), "・ｺｰﾅｰ分割数  　　          s= " & Val(TxtS.Text) / 2)

            PrintLine(1, TAB(20), "・分割円弧長さ mm          L1= " & Format(pie, "####0.0"))
            PrintLine(1, TAB(20), "・分割円弧長さ mm          L2= " & Format(r, "####0.0"))

            PrintLine(1)

            PrintLine(1, TAB(20), " No. X (mm)")

            ' Prints lengths 0..Sepa of K_Point for each half, labelled "ic-i".
            For ic = 0 To 1
                For i = 0 To Sepa

                    Print(1, TAB(20), Format(ic, "##0") & "-" & Format(i, "##0"))
                    PrintLine(1, TAB(50), Format(K_Point(ic, i), "####0.0"))
                Next i
            Next ic

            FileClose(1)

            ' Called only after BANKIN.TMP is closed.
            Call Print_C()

            ' CC = 1 allows Button3_Click to export. Only a successful calculation reaches this
            ' line.
            CC = 1
            ' Save record: form name, 1, 8, the two radio states as a 1/0 pair, then index/value
            ' pairs 0..7 for D, W, X, Y, B, H, S and t. The pair indexes follow the same numbering
            ' as the Index cases in FEnen12_Activated.
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)

            PrintLine(1, "FEnen12")
            PrintLine(1, 1)
            PrintLine(1, 8)
            If RadioButton1.Checked = True Then
                PrintLine(1, 1)
                PrintLine(1, 0)
            Else
                PrintLine(1, 0)
                PrintLine(1, 1)
            End If
            PrintLine(1, 0)
            PrintLine(1, TxtD.Text)
            PrintLine(1, 1)
            PrintLine(1, TxtW.Text)
            PrintLine(1, 2)
            PrintLine(1, TxtX.Text)
            PrintLine(1, 3)
            PrintLine(1, TxtY.Text)
            PrintLine(1, 4)
            PrintLine(1, TxtB.Text)
            PrintLine(1, 5)
            PrintLine(1, TxtH.Text)
            PrintLine(1, 6)
            PrintLine(1, TxtS.Text)
            PrintLine(1, 7)
            PrintLine(1, TxtT.Text)
            FileClose(1)

            File_S = 1

            Exit Sub

        End If

' Reached from any runtime error after On Error and from the Area = 0 case.
Err_Sub__Handles:

        Call Err_Message(Err.Number)
        TxtD.Focus()

    End Sub

    ''' <summary>
    ''' DXF export of the arrays left by the last calculation. It stops when DOut_Check leaves Flagp
    ''' at 0, and calls CalCheck instead when CC is 0 (no calculation since the form opened or since
    ''' the preview).
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim I1 As Byte
        Dim K As Short

        Call DOut_Check()

        If Flagp = 0 Then Exit Sub

        '出力ボタンを押した時にだけカウント 
        If CC = 0 Then

            Call CalCheck() : Exit Sub

        End If
        ' Ac and Bc collect the slope and intercept (Aconst, Bconst) of each solid line drawn, for
        ' the bend-line intersections below. HXX and HYY receive those intersection points.
        ReDim Ac(0 To 2, Sepa * 2 + 2), Bc(0 To 2, Sepa * 2 + 2)
        ReDim HXX(0 To 2, Sepa * 2 + 2), HYY(0 To 2, Sepa * 2 + 2)

        ' Start and DXF_Kaishi come before any line is drawn, and DXF_End and DXFKakidashi come
        ' after the last one.
        Call Start()

        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"

        For I1 = 0 To 0

            ' Row 0 slots 0..8 are drawn. Slot 1, when it is not vertical, gets its slope from
            ' DXF_Katamuki_1, and the other slots use DXF_Katamuki_2.
            For K = 0 To 8
                X1t = X1(I1, K) : Y1t = Y1(I1, K)
                X2t = X2(I1, K) : Y2t = Y2(I1, K)
                Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

                If K = 1 And X1t - X2t <> 0 Then
                    Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
                Else
                    Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
                End If

                Ac(I1, K) = Aconst
                Bc(I1, K) = Bconst

            Next K

            ' When the loop above ends, K is 9, so these lines draw and record row 0 slot 9.
            X1t = X1(I1, K) : Y1t = Y1(I1, K)
            X2t = X2(I1, K) : Y2t = Y2(I1, K)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
            Ac(I1, K) = Aconst
            Bc(I1, K) = Bconst

        Next I1

        For I1 = 1 To 2
            For K = 0 To Sepa * 2 + 2
                X1t = X1(I1, K) : Y1t = Y1(I1, K)
                X2t = X2(I1, K) : Y2t = Y2(I1, K)
                ' In rows 1 and 2, even slots from 2 up are solid lines whose slopes are recorded.
                ' Slots 4 to 26 use DXF_Katamuki_1. Odd slots and slot 0 go to DXF_Line_d and get
                ' no slope.
                If K Mod 2 = 0 And K <> 0 Then
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

                    If K > 2 And K < 27 Then
                        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
                    Else
                        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
                    End If
                    Ac(I1, K) = Aconst
                    Bc(I1, K) = Bconst
                Else
                    Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
                End If

            Next K
        Next I1

        Layer = "0-1"

        ' Swaps the recorded lines of row 0 slots 0↔3, 1↔4, 5↔8 and 6↔9. After this, slots 0 and 1
        ' (and 5 and 6) hold the hinge edges and slots 3 and 4 (and 8 and 9) hold the corner edges
        ' for the intersections below.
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

        '0層の2つの直線の焼線位置を取得

        For I1 = 1 To 2

            ' Intersection of y = a1·x + b1 and y = a2·x + b2 is x = (b2 − b1)/(a1 − a2). Example:
            ' a1 = 1, b1 = 0, a2 = −1, b2 = 10 gives (5, 5). The offset 5·(I1−1) picks row 0 slots
            ' 0 and 1 for I1 = 1, or slots 5 and 6 for I1 = 2.
            HXX(I1, 0) = (Bc(0, 1 + (5 * (I1 - 1))) - Bc(0, 5 * (I1 - 1))) / (Ac(0, 5 * (I1 - 1)) - Ac(0, 1 + (5 * (I1 - 1))))
            HYY(I1, 0) = Ac(0, 1 + (5 * (I1 - 1))) * HXX(I1, 0) + Bc(0, 1 + (5 * (I1 - 1)))

            HXX(I1, 1) = (Bc(I1, 2) - Bc(0, 1 + (5 * (I1 - 1)))) / (Ac(0, 1 + (5 * (I1 - 1))) - Ac(I1, 2))
            HYY(I1, 1) = Ac(I1, 2) * HXX(I1, 1) + Bc(I1, 2)

            ' Sepa·2 − 2·(Sepa/2 − 2) reduces to Sepa + 4. For Sepa = 12, this intersects slot 2
            ' with slot 16.
            HXX(I1, 2) = (Bc(I1, (Sepa * 2 - 2 * (Sepa / 2 - 2))) - Bc(I1, 2)) / (Ac(I1, 2) - Ac(I1, Sepa * 2 - 2 * (Sepa / 2 - 2)))
            HYY(I1, 2) = Ac(I1, Sepa * 2 - 2 * (Sepa / 2 - 2)) * HXX(I1, 2) + Bc(I1, Sepa * 2 - 2 * (Sepa / 2 - 2))

            ' Intersects neighbouring even slots Sepa+2+2K and Sepa+4+2K. For Sepa = 12 that is
            ' 16/18, 18/20, 20/22 and 22/24. A comparison converts to −1 when True, so equal
            ' slopes make the denominator 0.00000001 instead of 0.
            For K = 1 To Sepa / 2 - 2

                HXX(I1, K + 2) = (Bc(I1, Sepa + 4 + 2 * K) - Bc(I1, Sepa + 2 + 2 * K)) / _
                (Ac(I1, Sepa + 2 + 2 * K) - Ac(I1, Sepa + 4 + 2 * K) - (Ac(I1, Sepa + 2 + 2 * K) - Ac(I1, Sepa + 4 + 2 * K) = 0) * 0.00000001)
                HYY(I1, K + 2) = Ac(I1, Sepa + 4 + 2 * K) * HXX(I1, K + 2) + Bc(I1, Sepa + 4 + 2 * K)

            Next K

            ' After the loop, K = Sepa/2 − 1. For Sepa = 12, indexes 7, 8 and 9 take the joins
            ' between the strip's last slot and the corner slots 4 and 3.
            HXX(I1, K + 2) = (Bc(0, 4 + 5 * (I1 - 1)) - Bc(I1, Sepa * 2)) / (Ac(I1, Sepa * 2) - Ac(0, 4 + 5 * (I1 - 1)))
            HYY(I1, K + 2) = Ac(0, 4 + 5 * (I1 - 1)) * HXX(I1, K + 2) + Bc(0, 4 + 5 * (I1 - 1))

            HXX(I1, K + 3) = (Bc(0, 3 + 5 * (I1 - 1)) - Bc(0, 4 + 5 * (I1 - 1))) / (Ac(0, 4 + 5 * (I1 - 1)) - Ac(0, 3 + 5 * (I1 - 1)))
            HYY(I1, K + 3) = Ac(0, 3 + 5 * (I1 - 1)) * HXX(I1, K + 3) + Bc(0, 3 + 5 * (I1 - 1))


            HXX(I1, K + 4) = (Bc(I1, Sepa + 2) - Bc(0, 3 + 5 * (I1 - 1))) / (Ac(0, 3 + 5 * (I1 - 1)) - Ac(I1, Sepa + 2))
            HYY(I1, K + 4) = Ac(I1, Sepa + 2) * HXX(I1, K + 4) + Bc(I1, Sepa + 2)                                               '中央点

            ' Walks back over slots 2K and 2K+2 from K = Sepa/2 down to 2, filling indexes
            ' 4+Sepa−K. For Sepa = 12, those are 10..14. The line after the loop uses K = 1 to
            ' close at index Sepa+3 against row 0 slot 0 or 5.
            For K = Sepa / 2 To 2 Step -1

                HXX(I1, 4 + Sepa - K) = (Bc(I1, Sepa - 2 * (Sepa / 2 - K)) - Bc(I1, Sepa + 2 - 2 * (Sepa / 2 - K))) / _
                (Ac(I1, Sepa + 2 - 2 * (Sepa / 2 - K)) - Ac(I1, Sepa - 2 * (Sepa / 2 - K)) - (Ac(I1, Sepa + 2 - 2 * (Sepa / 2 - K)) - Ac(I1, Sepa - 2 * (Sepa / 2 - K)) = 0) * 0.00000001)
                HYY(I1, 4 + Sepa - K) = Ac(I1, Sepa - 2 * (Sepa / 2 - K)) * HXX(I1, 4 + Sepa - K) + Bc(I1, Sepa - 2 * (Sepa / 2 - K))

            Next K

            HXX(I1, 4 + Sepa - K) = (Bc(0, 5 * (I1 - 1)) - Bc(I1, Sepa + 2 - 2 * (Sepa / 2 - K))) / (Ac(I1, Sepa + 2 - 2 * (Sepa / 2 - K)) - Ac(0, 5 * (I1 - 1)))
            HYY(I1, 4 + Sepa - K) = Ac(0, 5 * (I1 - 1)) * HXX(I1, 4 + Sepa - K) + Bc(0, 5 * (I1 - 1))

        Next I1

        '----------2

        For I1 = 1 To 2

            ' Only the first half is revisited. Its points 0 and 1 are recomputed against row 0
            ' slot 8 and row 2's last slot, and the new point 1 is copied into row 2 at Sepa/2+1
            ' so that both halves share it.
            If I1 < 2 Then

                HXX(I1, 0) = (Bc(0, 8 + (5 * (I1 - 1))) - Bc(0, 5 * (I1 - 1))) / (Ac(0, 5 * (I1 - 1)) - Ac(0, 8 + (5 * (I1 - 1))))
                HYY(I1, 0) = Ac(0, 8 + 5 * (I1 - 1)) * HXX(I1, 0) + Bc(0, 8 + 5 * (I1 - 1))
                HXX(I1, 1) = (Bc(I1, 2) - Bc(I1 + 1, Sepa * 2)) / (Ac(I1 + 1, Sepa * 2) - Ac(I1, 2))
                HYY(I1, 1) = Ac(I1, 2) * HXX(I1, 1) + Bc(I1, 2)

                HXX(I1 + 1, Sepa / 2 + 1) = HXX(I1, 1)
                HYY(I1 + 1, Sepa / 2 + 1) = HYY(I1, 1)
            End If

            ' Bend lines are drawn as polylines through points 1..Sepa/2+1 and Sepa/2+3..Sepa+3.
            ' The step through Sepa/2+2 is drawn separately below, for row 1 only.
            For K = 1 To Sepa / 2

                Call DXF_Line_p(Layer, HXX(I1, K), HYY(I1, K), HXX(I1, K + 1), HYY(I1, K + 1))

            Next K
            For K = Sepa / 2 + 3 To Sepa + 2

                Call DXF_Line_p(Layer, HXX(I1, K), HYY(I1, K), HXX(I1, K + 1), HYY(I1, K + 1))

            Next K

            If I1 < 2 Then

                ' Joins the end of the first half's bend line to the second half's point Sepa/2+3.
                Call DXF_Line_p(Layer, HXX(I1, Sepa + 3), HYY(I1, Sepa + 3), HXX(I1 + 1, 4 + Sepa / 2 - 1), HYY(I1 + 1, 4 + Sepa / 2 - 1))

            End If

        Next I1

        Call DXF_Line_p(Layer, HXX(1, Sepa / 2 + 1), HYY(1, Sepa / 2 + 1), HXX(1, Sepa / 2 + 2), HYY(1, Sepa / 2 + 2))
        Call DXF_Line_p(Layer, HXX(1, Sepa / 2 + 2), HYY(1, Sepa / 2 + 2), HXX(1, Sepa / 2 + 3), HYY(1, Sepa / 2 + 3))

        '0-2
        Call DXF_Line_p(Layer, HXX(2, 0), HYY(2, 0), HXX(2, 1), HYY(2, 1))
        ' For the second half, point 0 is linked to point 1 and to the last point, Sepa+3.
        Call DXF_Line_p(Layer, HXX(2, 0), HYY(2, 0), HXX(2, Sepa + 3), HYY(2, Sepa + 3))

        Call DXF_End()
        Call DXFKakidashi()

    End Sub


    ''' <summary>
    ''' Label clicks record the target box's TabIndex in Index and its text in cald, then call Calc.
    ''' FEnen12_Activated later writes cald back into the box chosen by Index.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD.TabIndex
        cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtW.TabIndex
        cald = TxtW.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtB.TabIndex
        cald = TxtB.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtH.TabIndex
        cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        cald = TxtT.Text
        Call Calc()
    End Sub
    ''' <summary>
    ''' Maps Index back to a text box: 0 D, 1 W, 2 X, 3 Y, 4 B, 5 H, 6 S, 7 T. Case 8 sets the two
    ''' radio buttons from cald and caldr. Resetting Index to 99 matches no case, so later
    ''' activations change nothing.
    ''' </summary>
    Private Sub FEnen12_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtD.Text = cald
                TxtD.Focus()
            Case 1
                TxtW.Text = cald
                TxtW.Focus()
            Case 2
                TxtX.Text = cald
                TxtX.Focus()
            Case 3
                TxtY.Text = cald
                TxtY.Focus()
            Case 4
                TxtB.Text = cald
                TxtB.Focus()
            Case 5
                TxtH.Text = cald
                TxtH.Focus()
            Case 6
                TxtS.Text = cald
                TxtS.Focus()
            Case 7
                TxtT.Text = cald
                TxtT.Focus()
            Case 8
                RadioButton1.Checked = cald
                RadioButton2.Checked = caldr
        End Select
        cald = "0"
        Index = 99
    End Sub


    ''' <summary>
    ''' If TxtS_Check leaves Scheck at 0 for any text, empty too, focus returns here and TxtSg is
    ''' restored.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' The text is replaced by whatever Atai holds after Go_Calc. TxtS is then also passed
        ' through TxtS_Check.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If

    End Sub

    ''' <summary>
    ''' Same Atai round trip through Go_Calc as the other boxes, without a range check.
    ''' </summary>
    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai

    End Sub

    Private Sub TxtW_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtW.LostFocus
        Atai = TxtW.Text
        Call Go_Calc()
        TxtW.Text = Atai

    End Sub

    Private Sub TxtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text
        Call Go_Calc()
        TxtB.Text = Atai

    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai

    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai

    End Sub


    ''' <summary>
    ''' MFlag picks the help text that Go_Massage leaves in Massage: 9 for the form, 2 for text
    ''' boxes, 1 for labels, 5 for the picture.
    ''' </summary>
    Private Sub FEnen12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtW_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtW.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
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

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub


    Private Sub Label8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label8.Click
        Index = TxtX.TabIndex
        cald = TxtX.Text
        Call Calc()
    End Sub

    Private Sub Label8_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text
        Call Go_Calc()
        TxtX.Text = Atai

    End Sub

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub


    Private Sub Label9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label9.Click
        Index = TxtY.TabIndex
        cald = TxtY.Text
        Call Calc()
    End Sub

    Private Sub Label9_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY.LostFocus
        Atai = TxtY.Text
        Call Go_Calc()
        TxtY.Text = Atai

    End Sub

    Private Sub TxtY_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub


    ''' <summary>
    ''' Side-view preview. It applies the same W &gt; B check, rebuilds one row of seven segments in
    ''' X1/Y1/X2/Y2 between Fk.Hide and Fk.Show, and so replaces any calculated pattern.
    ''' </summary>
    Private Sub KEIJYOU()

        Dim Xz, Yz As Double        'X:ズレ、Y:表示位置

        If (Val(TxtW.Text) - Val(TxtB.Text)) <= 0 Then

            Beep()
            MsgBox("幅Wは幅Bより大きくしてください。！！！　再入力して下さい。")
            TxtW.Text = ""
            TxtW.Focus()
            Exit Sub
        End If

        Fk.Hide()

        Hight = Val(TxtH.Text)

        Dim KK, KK1, LL As Double
        KK = Val(TxtD.Text)
        KK1 = Val(TxtW.Text)
        LL = Val(TxtB.Text)

        Dim KW, KB As Double
        Dim X1X1, X2X2 As Double

        Dim XAA As Double

        Xz = Val(TxtX.Text)

        ' XAA is the overall width: max(D/2 − X, W/2) + max(D/2 + X, W/2). Example: D = 200, W =
        ' 300, X = 80 gives 150 + 180 = 330.
        X1X1 = KK / 2 - Xz
        KW = KK1 / 2
        X2X2 = KK / 2 + Xz
        KB = KK1 / 2

        If X1X1 > KW Then
            XAA = X1X1
        Else
            XAA = KW
        End If

        If X2X2 > KB Then
            XAA = XAA + X2X2
        Else
            XAA = XAA + KB
        End If

        ReDim X1(0 To 0, 6), X2(0 To 0, 6), Y1(0 To 0, 6), Y2(0 To 0, 6)

        ReDim Xa(0 To 0), Ya(0 To 0), W(0 To 0), H(0 To 0), Startangle(0 To 0), Sweepangle(0 To 0)
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100 : Startangle(0) = 0 : Sweepangle(0) = 0

        ' Red is set only when the height is not 0. It is the larger of XAA and H divided by 200,
        ' so a zero height keeps the previous Red.
        If Hight = 0 Then

        Else

            If XAA > Hight Then
                Red = XAA / 200
            Else
                Red = Hight / 200
            End If

        End If

        ' The top edge sits at y = 2·Yz and the bottom edge is H lower.
        Yz = Red * 125

        Dim jh As Double

        If Xz = 0.0# Then
            jh = XAA / 2
        Else
            ' A comparison converts to −1 when True. So X > 0 gives jh = KW, and X < 0 gives jh =
            ' XAA − KW. Example: XAA = 330, KW = 150, X = 80 gives jh = 150, which puts W at
            ' 0..300 and the D edge at 130..330.
            jh = XAA / 2 + (Xz > 0) * (XAA / 2 - KW) - (Xz < 0) * (XAA / 2 - KW)
        End If

        ' Slot 0 is the W edge and slot 1 is the D edge shifted by X. Slots 4 and 5 run from
        ' points B/2 inside each W end down to the D centre.
        X1(0, 0) = jh - KK1 / 2 : Y1(0, 0) = 2 * Yz
        X2(0, 0) = jh + KK1 / 2 : Y2(0, 0) = 2 * Yz
        X1(0, 1) = jh - KK / 2 + Xz : Y1(0, 1) = 2 * Yz - Hight
        X2(0, 1) = jh + KK / 2 + Xz : Y2(0, 1) = 2 * Yz - Hight

        '上面
        X1(0, 2) = X1(0, 0) : Y1(0, 2) = Y1(0, 0)
        X2(0, 2) = X1(0, 1) : Y2(0, 2) = Y1(0, 1)
        '下面
        X1(0, 3) = X2(0, 0) : Y1(0, 3) = Y2(0, 0)
        X2(0, 3) = X2(0, 1) : Y2(0, 3) = Y2(0, 1)
        '左（羽根）
        X1(0, 4) = X1(0, 0) + LL / 2 : Y1(0, 4) = Y1(0, 0)
        X2(0, 4) = jh + Xz : Y2(0, 4) = Y1(0, 1)
        '右（羽根）
        X1(0, 5) = X2(0, 0) - LL / 2 : Y1(0, 5) = Y1(0, 0)
        X2(0, 5) = jh + Xz : Y2(0, 5) = Y1(0, 1)
        '芯
        X1(0, 6) = jh : Y1(0, 6) = Y1(0, 0)
        X2(0, 6) = jh + Xz : Y2(0, 6) = Y1(0, 1)

        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 5
        DotCounts = 6

        Fk.Show()

    End Sub
    ''' <summary>
    ''' Draws the side-view preview from the current text boxes.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.

    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD.TextChanged

    End Sub

    Private Sub Label9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label9.GotFocus

    End Sub
End Class
