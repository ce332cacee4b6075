''' <summary>
''' Takes the sizes of a rectangle (X1, X2, Y1, Y2), a round opening of diameter D, a height or axis
''' length, a division count S and a plate thickness T, and lays the surface between them out flat.
''' Button1 measures 3-D distances from four rectangle corners to the circle's division points into
''' CD. It unfolds four fans of pieces through Zahyou_Keisan2 into XX/YY, then joins and rotates
''' them into the shared segment arrays X1/Y1/X2/Y2. It also writes a text report and a SAVE.TMP
''' record, and sets CC to 1. Button3 needs CC = 1; it writes those segments as DXF, plus an outline
''' whose vertices come from intersecting the drawn lines. Label clicks hand a box's value to Calc
''' through Index and Cald, and the Activated handler copies the result back; clicking the picture
''' runs KEIJYOU, which reuses the same arrays and sets CC back to 0.
''' </summary>
Public Class FKakuma6

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Close()
    End Sub

    ''' <summary>
    ''' Runs on every activation, including the return from Calc: Index, set by a label click to a
    ''' box's TabIndex, picks which box receives Cald. The cases assume tab indexes 0 to 8 belong to
    ''' TxtX1, TxtX2, TxtY1, TxtY2, TxtD, TxtH, TxtJ, TxtS, TxtT in that order, so changing the tab
    ''' order in the designer sends values to the wrong box; 9 sets both radio buttons from Cald and
    ''' Caldr.
    ''' </summary>
    Private Sub FKakuma6_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtX1.Text = Cald
                TxtX1.Focus()
            Case 1
                TxtX2.Text = Cald
                TxtX2.Focus()
            Case 2
                TxtY1.Text = Cald
                TxtY1.Focus()
            Case 3
                TxtY2.Text = Cald
                TxtY2.Focus()
            Case 4
                TxtD.Text = Cald
                TxtD.Focus()
            Case 5
                TxtH.Text = Cald
                TxtH.Focus()
            Case 6
                TxtJ.Text = Cald
                TxtJ.Focus()
            Case 7
                TxtS.Text = Cald
                TxtS.Focus()
            Case 8
                TxtT.Text = Cald
                TxtT.Focus()
            Case 9
                RadioButton1.Checked = CBool(Cald)
                RadioButton2.Checked = CBool(Caldr)
        End Select
        ' Index 99 matches no case, so later activations, such as switching back from another
        ' window, leave the boxes alone.
        Cald = "0" : Index = 99
    End Sub

    ''' <summary>
    ''' Builds the whole pattern into module-level arrays that Button3 and the report code read
    ''' afterwards. Any runtime error, and a total Area of 0, ends at Err_Renamed with a message and
    ''' focus on TxtX1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim K As Integer, J As Integer
        On Error GoTo Err_Renamed
        Area = 0
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        Dim A, B, C, D, G, H, I, J1, K1, L, M As Double
        Dim I1, I2, M1 As Short
        Dim T As Double
        ' CD gets Sepa+4 slots (0..Sepa+3): one per division point in each of the four corner
        ' ranges, with the four shared end points counted twice. Sepa = 16 gives CD(0..19).
        Dim CD(Sepa + 3) As Single
        ' One fan per row 0..3: column 0 is the origin, columns 1 and 2 the fan's base point, then
        ' one base point and one apex per piece.
        ReDim XX(3, Sepa + 7), YY(3, Sepa + 7)
        ' A lone X1 is taken as the full width and split evenly, e.g. X1 = 300 with X2 empty
        ' becomes X1 = X2 = 150; Y1/Y2 are handled the same way.
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            TxtX1.Text = Format(Val(TxtX1.Text) / 2, "") : TxtX2.Text = TxtX1.Text
        End If
        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format(Val(TxtY1.Text) / 2, "") : TxtY2.Text = TxtY1.Text
        End If
        ' Replaces any ellipse left by KEIJYOU with a single 10 by 10 entry at the origin with
        ' zero sweep.
        ReDim Xa(0), Ya(0), W(0), Module1.H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 10 : Module1.H(0) = 10 : Startangle(0) = 0 : Sweepangle(0) = 0

        ' Thickness correction: with RadioButton1 the diameter shrinks by T and each half-width by
        ' 0.8·T, otherwise the diameter grows by T and each half-width by 0.2·T. D = 100, X1 =
        ' 100, T = 2 gives A = 98, G = 98.4, or A = 102, G = 100.4.
        If RadioButton1.Checked = True Then
            A = Val(TxtD.Text) - Thick : B = Val(TxtX1.Text) : C = Val(TxtX2.Text) : D = Val(TxtY1.Text) : M = Val(TxtY2.Text)
            G = B - 0.8 * Thick : H = C - 0.8 * Thick : I = D - 0.8 * Thick : J1 = M - 0.8 * Thick
        Else
            A = Val(TxtD.Text) + Thick : B = Val(TxtX1.Text) : C = Val(TxtX2.Text) : D = Val(TxtY1.Text) : M = Val(TxtY2.Text)
            G = B + 0.2 * Thick : H = C + 0.2 * Thick : I = D + 0.2 * Thick : J1 = M + 0.2 * Thick
        End If
        ' X and Y are the corrected full widths, so G - X/2 and I - Y/2 equal half the difference
        ' of opposite half-widths: the circle centre's offset from the rectangle centre in each
        ' direction.
        X = G + H : Y = I + J1
        ' Sepa = 16 gives (8 + 2)·2 = 20, so the segment arrays below get columns 0..22.
        DC = (Sepa / 2 + 2) * 2
        ' L is one Sepa-th of the circumference of diameter A (A = 100, Sepa = 16 gives about
        ' 19.63) and serves as the third length of every inner piece; K1 is the angle between
        ' division points.
        L = A * Math.PI / Sepa
        K1 = 2 * Math.PI / Sepa
        Hight = Val(TxtH.Text)
        T = Val(TxtJ.Text)
        ' A height of 0 means the axis length J was entered, so the height follows from Pythagoras
        ' with the centre offset; otherwise J is derived from the height. Offsets 20 and 0 with J
        ' = 200 give Hight = √39600 ≈ 199.0. A J shorter than the offset makes Math.Sqrt return
        ' NaN. T holds this length from here on, not the thickness.
        If Hight = 0 Then
            Hight = Math.Sqrt(T ^ 2 - (G - X / 2) ^ 2 - (I - Y / 2) ^ 2)
        Else
            T = Math.Sqrt((G - X / 2) ^ 2 + (I - Y / 2) ^ 2 + Hight ^ 2)
        End If
        ' CR = atan(offset length / Hight) and Kaku is the offset's direction in the plane from
        ' Asin of its X part. Offsets 20 and 0 with Hight 200 give CR ≈ 0.0997 rad (5.7°) and Kaku
        ' = π/2.
        CR = Math.Atan(Math.Sqrt((I - Y / 2) ^ 2 + (G - X / 2) ^ 2) / Hight)
        ' The zero test also avoids 0/0 when both offsets are 0, which would make Asin return NaN.
        If G - X / 2 = 0 Then
            Kaku = 0
        Else
            Kaku = Math.Asin((G - X / 2) / Math.Sqrt((G - X / 2) ^ 2 + (I - Y / 2) ^ 2))
        End If
        ' Asin only returns -π/2..π/2, so a negative Y offset is folded in by negating both
        ' angles.
        If I - Y / 2 < 0 Then
            CR = -CR : Kaku = -Kaku
        End If

        Dim Max_1, Max_2, O, P, Q, V As Double
        Max_1 = 0 : Max_2 = 0
        Dim xsx() As Single, asx As Double, bsx As Double, csx As Double, dsx As Double, esx As Double, fsx As Double, gsx As Double, hsx As Double, isx As Double, jsx As Double, ksx As Double, lsx As Double
        ' Searches π/2..3π/2 for the point lying farthest along -cos after tilting and rotating by
        ' Kaku, and stores its index less Sepa/4 in M1. The strict > keeps the first of equal
        ' maxima, and M1 stays 0 if no Q exceeds 0. Untilted and unrotated, Sepa = 16 peaks at I1
        ' = 8, so M1 = 4.
        For I1 = Sepa / 4 To Sepa * 3 / 4
            O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
            ' Acos only yields 0..π, so past the half-turn the angle is mirrored to 2π - acos to
            ' keep P rising with I1.
            If I1 < Sepa / 2 Then
                P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
            Else
                P = 2 * Math.PI - Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
            End If

            P = P - Kaku
            Q = -O * Math.Cos(P)
            If Q > Max_1 Then
                Max_1 = Q : M1 = I1 : M1 = M1 - Sepa / 4
            End If
        Next I1
        ' Finds I2, the index in the first half-turn with the largest O·sin(P); untilted, Sepa =
        ' 16 gives I2 = 4 (90°).
        For I1 = 0 To Sepa / 2
            O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
            P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
            P = P - Kaku
            Q = O * Math.Sin(P)
            If Q > Max_2 Then
                Max_2 = Q : I2 = I1
            End If
        Next I1
        ReDim xsx(3)
        ' asx, bsx, csx are the rotated and tilted coordinates of the I2 point and dsx..fsx its
        ' opposite point; gsx..lsx do the same for the M1 point with sine and cosine swapped.
        O = Math.Sqrt((A / 2 * Math.Cos(I2 * K1)) ^ 2 + (A / 2 * Math.Sin(I2 * K1) * Math.Cos(CR)) ^ 2)
        P = Math.Acos(A / 2 * Math.Cos(I2 * K1) / O)
        P = P - Kaku
        asx = -O * Math.Cos(P) : bsx = O * Math.Sin(P) : csx = A / 2 * Math.Sin(I2 * K1) * Math.Sin(CR)
        dsx = -asx : esx = -bsx : fsx = -csx
        O = Math.Sqrt((A / 2 * Math.Sin(M1 * K1)) ^ 2 + (A / 2 * Math.Cos(M1 * K1) * Math.Cos(CR)) ^ 2)
        P = Math.Acos(A / 2 * Math.Cos(M1 * K1) * Math.Cos(CR) / O)
        P = P - Kaku
        gsx = O * Math.Sin(P) : hsx = O * Math.Cos(P) : isx = A / 2 * Math.Cos(M1 * K1) * Math.Sin(CR)
        jsx = -gsx : ksx = -hsx : lsx = -isx
        ' Four 3-D lengths built from those points, the half-widths and Hight; each closes one end
        ' of a fan below, e.g. xsx(3) opens fan 0 and xsx(0) ends it.
        xsx(0) = Math.Sqrt((X / 2 - (H - asx)) ^ 2 + (I - bsx) ^ 2 + (Hight + csx) ^ 2)
        xsx(1) = Math.Sqrt((Y / 2 - (I - hsx)) ^ 2 + (H - gsx) ^ 2 + (Hight + isx) ^ 2)
        xsx(2) = Math.Sqrt((X / 2 - (G + dsx)) ^ 2 + (J1 + esx) ^ 2 + (Hight + fsx) ^ 2)
        xsx(3) = Math.Sqrt((Y / 2 - (J1 + ksx)) ^ 2 + (G + jsx) ^ 2 + (Hight + lsx) ^ 2)

        ' Cuts the circle into four index ranges, each starting where the previous one ends. With
        ' M1 = 4, I2 = 4 and Sepa = 16, Kaishi_1 = 16 wraps to 0 and the ranges are 0–4, 4–8,
        ' 8–12, 12–16.
        Kaishi_1 = M1 + Sepa * 3 / 4
        If Kaishi_1 >= Sepa Then Kaishi_1 = Kaishi_1 - Sepa
        Owari_1 = I2
        Kaishi_2 = Owari_1
        Owari_2 = Sepa / 4 + M1
        Kaishi_3 = Owari_2
        Owari_3 = Sepa / 2 + Owari_1
        Kaishi_4 = Owari_3
        ' The last range ends where the first starts: at Sepa when that start is 0, at Kaishi_1
        ' when it lies past Kaishi_4, otherwise one turn further at Sepa + Kaishi_1.
        If Kaishi_1 = 0 Then
            Owari_4 = Sepa
        ElseIf Kaishi_1 > Kaishi_4 And Kaishi_1 < Sepa Then
            Owari_4 = Kaishi_1
        Else
            Owari_4 = Sepa + Kaishi_1
        End If
        ' Columns never written stay 0 and are still scanned by the bounding-box loops.
        ReDim X1(3, DC + 2), Y1(3, DC + 2), X2(3, DC + 2), Y2(3, DC + 2)

        ' Here the first range crosses index 0: it runs from Kaishi_1 to Sepa and then from 1 to
        ' Owari_1, skipping 0 because it is the same point as Sepa. Kaishi_1 = 14, Owari_1 = 2,
        ' Sepa = 16 fill CD(0..2) and then CD(3..4). Later ranges shift by Sepa - Kaishi_1, plus
        ' 1, 2 or 3 for the repeated shared points.
        If Kaishi_1 > Owari_1 Then
            For I1 = Kaishi_1 To Sepa
                ' O is the point's radius after the sine part is shrunk by Cos(CR), and P its
                ' angle, later turned by Kaku; the height term A/2·sin·sin(CR) is added to Hight.
                O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
                P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
                ' Angles in the second half-turn are mirrored, because Acos cannot return them.
                If I1 * K1 > Math.PI And I1 * K1 <= 2 * Math.PI Then
                    P = Math.PI + (Math.PI - P)
                    If I1 * K1 > 2 * Math.PI Then P = 2 * Math.PI + P
                End If
                P = P - Kaku
                Q = O * Math.Cos(P) : V = O * Math.Sin(P)
                ' Straight 3-D distance from the corner at (G, I) to the circle point. The other
                ' ranges use the corners (H, I), (H, J1) and (G, J1), with the signs of Q and V
                ' flipped to match.
                CD(I1 - Kaishi_1) = Math.Sqrt((G - Q) ^ 2 + (I - V) ^ 2 + (Hight + A / 2 * Math.Sin(I1 * K1) * Math.Sin(CR)) ^ 2)
            Next
            For I1 = 1 To Owari_1
                O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
                P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
                P = P - Kaku
                Q = O * Math.Cos(P) : V = O * Math.Sin(P)
                CD(Sepa - Kaishi_1 + I1) = Math.Sqrt((G - Q) ^ 2 + (I - V) ^ 2 + (Hight + A / 2 * Math.Sin(I1 * K1) * Math.Sin(CR)) ^ 2)
            Next
            For I1 = Kaishi_2 To Owari_2
                O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
                P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
                If I1 * K1 > Math.PI Then P = Math.PI + (Math.PI - P)
                P = P - Kaku
                Q = O * Math.Cos(P) : V = O * Math.Sin(P)
                CD(Sepa - Kaishi_1 + I1 + 1) = Math.Sqrt((H + Q) ^ 2 + (I - V) ^ 2 + (Hight + A / 2 * Math.Sin(I1 * K1) * Math.Sin(CR)) ^ 2)
            Next
            For I1 = Kaishi_3 To Owari_3
                O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
                P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
                If I1 * K1 > Math.PI Then P = Math.PI + (Math.PI - P)
                P = P - Kaku
                Q = O * Math.Cos(P) : V = O * Math.Sin(P)
                CD(Sepa - Kaishi_1 + I1 + 2) = Math.Sqrt((H + Q) ^ 2 + (J1 + V) ^ 2 + (Hight + A / 2 * Math.Sin(I1 * K1) * Math.Sin(CR)) ^ 2)
            Next
            For I1 = Kaishi_4 To Owari_4
                O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
                P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
                If I1 * K1 > Math.PI And I1 * K1 <= 2 * Math.PI Then
                    P = Math.PI + (Math.PI - P)
                    If I1 * K1 > 2 * Math.PI Then P = 2 * Math.PI + P
                End If
                P = P - Kaku
                Q = O * Math.Cos(P) : V = O * Math.Sin(P)
                CD(Sepa - Kaishi_1 + I1 + 3) = Math.Sqrt((G - Q) ^ 2 + (J1 + V) ^ 2 + (Hight + A / 2 * Math.Sin(I1 * K1) * Math.Sin(CR)) ^ 2)
            Next
            ' Zahyou_Keisan2 returns its results through Ans1..Ans4. The apex is stored as (base -
            ' Ans1, Ans2) and Ans4 is added to Area. Ans3 is fed back negated as the fourth
            ' argument of the next call, so each call gets the previous one's Ans3. Fan 0's first
            ' piece uses Y/2, CD(0) and xsx(3).
            XX(0, 0) = 0 : YY(0, 0) = 0
            XX(0, 1) = Y / 2 : YY(0, 1) = 0
            Zahyou_Keisan2(Y / 2, CD(0), xsx(3), 0, 0, 0)
            XX(0, 2) = Y / 2 : YY(0, 2) = 0
            XX(0, 3) = Y / 2 - Ans1 : YY(0, 3) = Ans2
            Area = Ans4 : M = Ans3
            ' Inner pieces take two consecutive CD lengths and L. When the loop ends, I1 is one
            ' past its bound and points at the last CD entry of this range, which the closing
            ' piece uses.
            For I1 = 0 To Owari_1 + Sepa - Kaishi_1 - 1
                Zahyou_Keisan2(CD(I1), CD(I1 + 1), L, -M, 0, 0)
                XX(0, I1 * 2 + 4) = Y / 2 : YY(0, I1 * 2 + 4) = 0
                XX(0, I1 * 2 + 5) = Y / 2 - Ans1 : YY(0, I1 * 2 + 5) = Ans2
                Area = Area + Ans4 : M = Ans3
            Next
            ' The closing piece uses the last CD entry, X/2 and xsx(0); M is then cleared so the
            ' next fan starts from 0.
            Zahyou_Keisan2(CD(I1), X / 2, xsx(0), -M, 0, 0)
            XX(0, I1 * 2 + 4) = Y / 2 : YY(0, I1 * 2 + 4) = 0
            XX(0, I1 * 2 + 5) = Y / 2 - Ans1 : YY(0, I1 * 2 + 5) = Ans2
            Area = Area + Ans4 : M = Ans3
            M = 0
            XX(1, 0) = 0 : YY(1, 0) = 0
            XX(1, 1) = X / 2 : YY(1, 1) = 0
            ' Fan 1 starts at the repeated copy of the shared point, CD(Kaishi_2 + Sepa - Kaishi_1
            ' + 1). I2 is reused to hold that start, so its columns restart at 4; it no longer
            ' holds the division found above.
            Zahyou_Keisan2(X / 2, CD(Kaishi_2 + Sepa - Kaishi_1 + 1), xsx(0), 0, 0, 0)
            XX(1, 2) = X / 2 : YY(1, 2) = 0
            XX(1, 3) = X / 2 - Ans1 : YY(1, 3) = Ans2
            Area = Area + Ans4 : M = Ans3 : I2 = Kaishi_2 + Sepa - Kaishi_1 + 1
            For I1 = Kaishi_2 + Sepa - Kaishi_1 + 1 To Owari_2 + Sepa - Kaishi_1
                Zahyou_Keisan2(CD(I1), CD(I1 + 1), L, -M, 0, 0)
                XX(1, (I1 - I2) * 2 + 4) = X / 2 : YY(1, (I1 - I2) * 2 + 4) = 0
                XX(1, (I1 - I2) * 2 + 5) = X / 2 - Ans1 : YY(1, (I1 - I2) * 2 + 5) = Ans2
                Area = Area + Ans4 : M = Ans3
            Next
            Zahyou_Keisan2(CD(I1), Y / 2, xsx(1), -M, 0, 0)
            XX(1, (I1 - I2) * 2 + 4) = X / 2 : YY(1, (I1 - I2) * 2 + 4) = 0
            XX(1, (I1 - I2) * 2 + 5) = X / 2 - Ans1 : YY(1, (I1 - I2) * 2 + 5) = Ans2
            Area = Area + Ans4 : M = Ans3
            M = 0
            XX(2, 0) = 0 : YY(2, 0) = 0
            XX(2, 1) = Y / 2 : YY(2, 1) = 0
            Zahyou_Keisan2(Y / 2, CD(Kaishi_3 + Sepa - Kaishi_1 + 2), xsx(1), 0, 0, 0)
            XX(2, 2) = Y / 2 : YY(2, 2) = 0
            XX(2, 3) = Y / 2 - Ans1 : YY(2, 3) = Ans2
            Area = Area + Ans4 : M = Ans3 : I2 = Kaishi_3 + Sepa - Kaishi_1 + 2
            For I1 = Kaishi_3 + Sepa - Kaishi_1 + 2 To Owari_3 + Sepa - Kaishi_1 + 1
                Zahyou_Keisan2(CD(I1), CD(I1 + 1), L, -M, 0, 0)
                XX(2, (I1 - I2) * 2 + 4) = Y / 2 : YY(2, (I1 - I2) * 2 + 4) = 0
                XX(2, (I1 - I2) * 2 + 5) = Y / 2 - Ans1 : YY(2, (I1 - I2) * 2 + 5) = Ans2
                Area = Area + Ans4 : M = Ans3
            Next
            Zahyou_Keisan2(CD(I1), X / 2, xsx(2), -M, 0, 0)
            XX(2, (I1 - I2) * 2 + 4) = Y / 2 : YY(2, (I1 - I2) * 2 + 4) = 0
            XX(2, (I1 - I2) * 2 + 5) = Y / 2 - Ans1 : YY(2, (I1 - I2) * 2 + 5) = Ans2
            Area = Area + Ans4 : M = Ans3
            M = 0
            XX(3, 0) = 0 : YY(3, 0) = 0
            XX(3, 1) = X / 2 : YY(3, 1) = 0
            Zahyou_Keisan2(X / 2, CD(Kaishi_4 + Sepa - Kaishi_1 + 3), xsx(2), 0, 0, 0)
            XX(3, 2) = X / 2 : YY(3, 2) = 0
            XX(3, 3) = X / 2 - Ans1 : YY(3, 3) = Ans2
            Area = Area + Ans4 : M = Ans3 : I2 = Kaishi_4 + Sepa - Kaishi_1 + 3
            For I1 = Kaishi_4 + Sepa - Kaishi_1 + 3 To Owari_4 + Sepa - Kaishi_1 + 2
                Zahyou_Keisan2(CD(I1), CD(I1 + 1), L, -M, 0, 0)
                XX(3, (I1 - I2) * 2 + 4) = X / 2 : YY(3, (I1 - I2) * 2 + 4) = 0
                XX(3, (I1 - I2) * 2 + 5) = X / 2 - Ans1 : YY(3, (I1 - I2) * 2 + 5) = Ans2
                Area = Area + Ans4 : M = Ans3
            Next
            Zahyou_Keisan2(CD(I1), Y / 2, xsx(3), -M, 0, 0)
            XX(3, (I1 - I2) * 2 + 4) = X / 2 : YY(3, (I1 - I2) * 2 + 4) = 0
            XX(3, (I1 - I2) * 2 + 5) = X / 2 - Ans1 : YY(3, (I1 - I2) * 2 + 5) = Ans2
            Area = Area + Ans4 : M = Ans3
        Else
            ' Same four ranges without wrap-around: the CD offsets are I1 - Kaishi_1 plus 0, 1, 2,
            ' 3. In the example the ranges land in CD(0..4), (5..9), (10..14) and (15..19).
            For I1 = Kaishi_1 To Owari_1
                O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
                P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
                P = P - Kaku
                Q = O * Math.Cos(P) : V = O * Math.Sin(P)
                CD(I1 - Kaishi_1) = Math.Sqrt((G - Q) ^ 2 + (I - V) ^ 2 + (Hight + A / 2 * Math.Sin(I1 * K1) * Math.Sin(CR)) ^ 2)
            Next
            For I1 = Kaishi_2 To Owari_2
                O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
                P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
                If I1 * K1 > Math.PI Then P = Math.PI + (Math.PI - P)
                P = P - Kaku
                Q = O * Math.Cos(P) : V = O * Math.Sin(P)
                CD(I1 - Kaishi_1 + 1) = Math.Sqrt((H + Q) ^ 2 + (I - V) ^ 2 + (Hight + A / 2 * Math.Sin(I1 * K1) * Math.Sin(CR)) ^ 2)
            Next
            For I1 = Kaishi_3 To Owari_3
                O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
                P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
                If I1 * K1 > Math.PI Then P = Math.PI + (Math.PI - P)
                P = P - Kaku
                Q = O * Math.Cos(P) : V = O * Math.Sin(P)
                CD(I1 - Kaishi_1 + 2) = Math.Sqrt((H + Q) ^ 2 + (J1 + V) ^ 2 + (Hight + A / 2 * Math.Sin(I1 * K1) * Math.Sin(CR)) ^ 2)
            Next
            For I1 = Kaishi_4 To Owari_4
                O = Math.Sqrt((A / 2 * Math.Cos(I1 * K1)) ^ 2 + (A / 2 * Math.Sin(I1 * K1) * Math.Cos(CR)) ^ 2)
                P = Math.Acos(A / 2 * Math.Cos(I1 * K1) / O)
                ' Past 2π the angle gets 2π added instead of being mirrored.
                If I1 * K1 > Math.PI And I1 * K1 <= 2 * Math.PI Then
                    P = Math.PI + (Math.PI - P)
                ElseIf I1 * K1 > 2 * Math.PI Then
                    P = 2 * Math.PI + P
                End If
                P = P - Kaku
                Q = O * Math.Cos(P) : V = O * Math.Sin(P)
                CD(I1 - Kaishi_1 + 3) = Math.Sqrt((G - Q) ^ 2 + (J1 + V) ^ 2 + (Hight + A / 2 * Math.Sin(I1 * K1) * Math.Sin(CR)) ^ 2)
            Next
            XX(0, 0) = 0 : YY(0, 0) = 0
            XX(0, 1) = Y / 2 : YY(0, 1) = 0
            Zahyou_Keisan2(Y / 2, CD(0), xsx(3), 0, 0, 0)
            XX(0, 2) = Y / 2 : YY(0, 2) = 0
            XX(0, 3) = Y / 2 - Ans1 : YY(0, 3) = Ans2
            Area = Ans4 : M = Ans3
            ' The lower bound is just 0, so the pieces run over CD(0) to CD(Owari_1 - Kaishi_1).
            For I1 = Kaishi_1 - Kaishi_1 To Owari_1 - Kaishi_1 - 1
                Zahyou_Keisan2(CD(I1), CD(I1 + 1), L, -M, 0, 0)
                XX(0, I1 * 2 + 4) = Y / 2 : YY(0, I1 * 2 + 4) = 0
                XX(0, I1 * 2 + 5) = Y / 2 - Ans1 : YY(0, I1 * 2 + 5) = Ans2
                Area = Area + Ans4 : M = Ans3
            Next
            Zahyou_Keisan2(CD(I1), X / 2, xsx(0), -M, 0, 0)
            XX(0, I1 * 2 + 4) = Y / 2 : YY(0, I1 * 2 + 4) = 0
            XX(0, I1 * 2 + 5) = Y / 2 - Ans1 : YY(0, I1 * 2 + 5) = Ans2
            Area = Area + Ans4 : M = Ans3
            M = 0
            XX(1, 0) = 0 : YY(1, 0) = 0
            XX(1, 1) = X / 2 : YY(1, 1) = 0
            Zahyou_Keisan2(X / 2, CD(Kaishi_2 - Kaishi_1 + 1), xsx(0), 0, 0, 0)
            XX(1, 2) = X / 2 : YY(1, 2) = 0
            XX(1, 3) = X / 2 - Ans1 : YY(1, 3) = Ans2
            Area = Area + Ans4 : M = Ans3 : I2 = Kaishi_2 - Kaishi_1 + 1
            For I1 = Kaishi_2 - Kaishi_1 + 1 To Owari_2 - Kaishi_1
                Zahyou_Keisan2(CD(I1), CD(I1 + 1), L, -M, 0, 0)
                XX(1, (I1 - I2) * 2 + 4) = X / 2 : YY(1, (I1 - I2) * 2 + 4) = 0
                XX(1, (I1 - I2) * 2 + 5) = X / 2 - Ans1 : YY(1, (I1 - I2) * 2 + 5) = Ans2
                Area = Area + Ans4 : M = Ans3
            Next
            Zahyou_Keisan2(CD(I1), Y / 2, xsx(1), -M, 0, 0)
            XX(1, (I1 - I2) * 2 + 4) = X / 2 : YY(1, (I1 - I2) * 2 + 4) = 0
            XX(1, (I1 - I2) * 2 + 5) = X / 2 - Ans1 : YY(1, (I1 - I2) * 2 + 5) = Ans2
            Area = Area + Ans4 : M = Ans3
            M = 0
            XX(2, 0) = 0 : YY(2, 0) = 0
            XX(2, 1) = Y / 2 : YY(2, 1) = 0
            Zahyou_Keisan2(Y / 2, CD(Kaishi_3 - Kaishi_1 + 2), xsx(1), 0, 0, 0)
            XX(2, 2) = Y / 2 : YY(2, 2) = 0
            XX(2, 3) = Y / 2 - Ans1 : YY(2, 3) = Ans2
            Area = Area + Ans4 : M = Ans3 : I2 = Kaishi_3 - Kaishi_1 + 2
            For I1 = Kaishi_3 - Kaishi_1 + 2 To Owari_3 - Kaishi_1 + 1
                Zahyou_Keisan2(CD(I1), CD(I1 + 1), L, -M, 0, 0)
                XX(2, (I1 - I2) * 2 + 4) = Y / 2 : YY(2, (I1 - I2) * 2 + 4) = 0
                XX(2, (I1 - I2) * 2 + 5) = Y / 2 - Ans1 : YY(2, (I1 - I2) * 2 + 5) = Ans2
                Area = Area + Ans4 : M = Ans3
            Next
            Zahyou_Keisan2(CD(I1), X / 2, xsx(2), -M, 0, 0)
            XX(2, (I1 - I2) * 2 + 4) = Y / 2 : YY(2, (I1 - I2) * 2 + 4) = 0
            XX(2, (I1 - I2) * 2 + 5) = Y / 2 - Ans1 : YY(2, (I1 - I2) * 2 + 5) = Ans2
            Area = Area + Ans4 : M = Ans3
            M = 0
            XX(3, 0) = 0 : YY(3, 0) = 0
            XX(3, 1) = X / 2 : YY(3, 1) = 0
            Zahyou_Keisan2(X / 2, CD(Kaishi_4 - Kaishi_1 + 3), xsx(2), 0, 0, 0)
            XX(3, 2) = X / 2 : YY(3, 2) = 0
            XX(3, 3) = X / 2 - Ans1 : YY(3, 3) = Ans2
            Area = Area + Ans4 : M = Ans3 : I2 = Kaishi_4 - Kaishi_1 + 3
            For I1 = Kaishi_4 - Kaishi_1 + 3 To Owari_4 - Kaishi_1 + 2
                Zahyou_Keisan2(CD(I1), CD(I1 + 1), L, -M, 0, 0)
                XX(3, (I1 - I2) * 2 + 4) = X / 2 : YY(3, (I1 - I2) * 2 + 4) = 0
                XX(3, (I1 - I2) * 2 + 5) = X / 2 - Ans1 : YY(3, (I1 - I2) * 2 + 5) = Ans2
                Area = Area + Ans4 : M = Ans3
            Next
            Zahyou_Keisan2(CD(I1), Y / 2, xsx(3), -M, 0, 0)
            XX(3, (I1 - I2) * 2 + 4) = X / 2 : YY(3, (I1 - I2) * 2 + 4) = 0
            XX(3, (I1 - I2) * 2 + 5) = X / 2 - Ans1 : YY(3, (I1 - I2) * 2 + 5) = Ans2
            Area = Area + Ans4 : M = Ans3
        End If
        ' Runs only after Area holds the sum over all four fans.
        WeigthCalc()

        ' Fan 0 is laid out unrotated. Segment 0 joins the origin to the first apex and segment 1
        ' the origin to the base point. Each piece then adds a segment from the base point to its
        ' apex and one from that apex back to the previous apex.
        X1(0, 0) = XX(0, 0) : Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 3) : Y2(0, 0) = YY(0, 3)
        X1(0, 1) = XX(0, 0) : Y1(0, 1) = YY(0, 0)
        X2(0, 1) = XX(0, 1) : Y2(0, 1) = YY(0, 1)

        If Kaishi_1 > Owari_1 Then
            ' A range of 0–4 has 5 pieces, so the loop runs 2..12; on exit I1 is 14, the last
            ' column written, which the next lines read.
            For I1 = 2 To (Owari_1 + Sepa - Kaishi_1 + 1) * 2 + 2 Step 2
                X1(0, I1 + 1) = XX(0, I1) : Y1(0, I1 + 1) = YY(0, I1)
                X2(0, I1 + 1) = XX(0, I1 + 1) : Y2(0, I1 + 1) = YY(0, I1 + 1)
                X1(0, I1 + 2) = XX(0, I1 + 1) : Y1(0, I1 + 2) = YY(0, I1 + 1)
                X2(0, I1 + 2) = XX(0, I1 - 1) : Y2(0, I1 + 2) = YY(0, I1 - 1)
            Next I1
        Else
            For I1 = 2 To (Owari_1 - Kaishi_1 + 1) * 2 + 2 Step 2
                X1(0, I1 + 1) = XX(0, I1) : Y1(0, I1 + 1) = YY(0, I1)
                X2(0, I1 + 1) = XX(0, I1 + 1) : Y2(0, I1 + 1) = YY(0, I1 + 1)
                X1(0, I1 + 2) = XX(0, I1 + 1) : Y1(0, I1 + 2) = YY(0, I1 + 1)
                X2(0, I1 + 2) = XX(0, I1 - 1) : Y2(0, I1 + 2) = YY(0, I1 - 1)
            Next I1
        End If
        ' XNe/YNe take the end of fan 0, and Xa11..Ya21 its last segment. RotationAng is called
        ' with these, then each Rotation call turns the next fan's two segments, which are shifted
        ' by XNe/YNe so fan 1 continues from fan 0.
        XNe = X1(0, I1) : YNe = Y1(0, I1)
        Xa11 = X1(0, I1 - 1) : Ya11 = Y1(0, I1 - 1) : Xa21 = X2(0, I1 - 1) : Ya21 = Y2(0, I1 - 1)
        RotationAng()

        Xa11 = XX(1, 0) : Ya11 = YY(1, 0) : Xa21 = XX(1, 3) : Ya21 = YY(1, 3)
        Xa12 = XX(1, 0) : Ya12 = YY(1, 0) : Xa22 = XX(1, 1) : Ya22 = YY(1, 1) : Rotation()
        X2(1, 1) = Xa22 + XNe : Y2(1, 1) = Ya22 + YNe
        ' Each pass sends two XX/YY segments through Rotation in the shared Xa/Ya variables and
        ' stores them offset by XNe/YNe.
        For J = 2 To (Owari_2 - Kaishi_2 + 1) * 2 + 2 Step 2
            Xa11 = XX(1, J) : Ya11 = YY(1, J) : Xa21 = XX(1, J + 1) : Ya21 = YY(1, J + 1)
            Xa12 = XX(1, J + 1) : Ya12 = YY(1, J + 1) : Xa22 = XX(1, J - 1) : Ya22 = YY(1, J - 1) : Rotation()
            X1(1, J + 1) = Xa11 + XNe : Y1(1, J + 1) = Ya11 + YNe : X2(1, J + 1) = Xa21 + XNe : Y2(1, J + 1) = Ya21 + YNe
            X1(1, J + 2) = Xa12 + XNe : Y1(1, J + 2) = Ya12 + YNe : X2(1, J + 2) = Xa22 + XNe : Y2(1, J + 2) = Ya22 + YNe
        Next J
        ' J is now the last column written; its end point and segment seed the join for fan 2, and
        ' the same chain follows for fan 3.
        XNe = X1(1, J) : YNe = Y1(1, J)
        Xa11 = X1(1, J - 1) : Ya11 = Y1(1, J - 1) : Xa21 = X2(1, J - 1) : Ya21 = Y2(1, J - 1)
        RotationAng()

        Xa11 = XX(2, 0) : Ya11 = YY(2, 0) : Xa21 = XX(2, 3) : Ya21 = YY(2, 3)
        Xa12 = XX(2, 0) : Ya12 = YY(2, 0) : Xa22 = XX(2, 1) : Ya22 = YY(2, 1) : Rotation()
        X1(2, 0) = Xa11 + XNe : Y1(2, 0) = Ya11 + YNe : X2(2, 0) = Xa21 + XNe : Y2(2, 0) = Ya21 + YNe
        X1(2, 1) = Xa12 + XNe : Y1(2, 1) = Ya12 + YNe : X2(2, 1) = Xa22 + XNe : Y2(2, 1) = Ya22 + YNe
        For J = 2 To (Owari_3 - Kaishi_3 + 1) * 2 + 2 Step 2
            Xa11 = XX(2, J) : Ya11 = YY(2, J) : Xa21 = XX(2, J + 1) : Ya21 = YY(2, J + 1)
            Xa12 = XX(2, J + 1) : Ya12 = YY(2, J + 1) : Xa22 = XX(2, J - 1) : Ya22 = YY(2, J - 1) : Rotation()
            X1(2, J + 1) = Xa11 + XNe : Y1(2, J + 1) = Ya11 + YNe : X2(2, J + 1) = Xa21 + XNe : Y2(2, J + 1) = Ya21 + YNe
            X1(2, J + 2) = Xa12 + XNe : Y1(2, J + 2) = Ya12 + YNe : X2(2, J + 2) = Xa22 + XNe : Y2(2, J + 2) = Ya22 + YNe
        Next J
        XNe = X1(2, J) : YNe = Y1(2, J)
        Xa11 = X1(2, J - 1) : Ya11 = Y1(2, J - 1) : Xa21 = X2(2, J - 1) : Ya21 = Y2(2, J - 1)
        RotationAng()

        Xa11 = XX(3, 0) : Ya11 = YY(3, 0) : Xa21 = XX(3, 3) : Ya21 = YY(3, 3)
        Xa12 = XX(3, 0) : Ya12 = YY(3, 0) : Xa22 = XX(3, 1) : Ya22 = YY(3, 1) : Rotation()
        X1(3, 0) = Xa11 + XNe : Y1(3, 0) = Ya11 + YNe : X2(3, 0) = Xa21 + XNe : Y2(3, 0) = Ya21 + YNe
        X1(3, 1) = Xa12 + XNe : Y1(3, 1) = Ya12 + YNe : X2(3, 1) = Xa22 + XNe : Y2(3, 1) = Ya22 + YNe
        For J = 2 To (Owari_4 - Kaishi_4 + 1) * 2 + 2 Step 2
            Xa11 = XX(3, J) : Ya11 = YY(3, J) : Xa21 = XX(3, J + 1) : Ya21 = YY(3, J + 1)
            Xa12 = XX(3, J + 1) : Ya12 = YY(3, J + 1) : Xa22 = XX(3, J - 1) : Ya22 = YY(3, J - 1) : Rotation()
            X1(3, J + 1) = Xa11 + XNe : Y1(3, J + 1) = Ya11 + YNe : X2(3, J + 1) = Xa21 + XNe : Y2(3, J + 1) = Ya21 + YNe
            X1(3, J + 2) = Xa12 + XNe : Y1(3, J + 2) = Ya12 + YNe : X2(3, J + 2) = Xa22 + XNe : Y2(3, J + 2) = Ya22 + YNe
        Next J
        Setuzokuhoseip()


        ' Bounding box over all four fans. X1(0,0) is the origin, so XMIN and YMIN end at 0 or
        ' below, and the shift below moves every point to non-negative coordinates.
        XMAX = 0 : YMAX = 0 : XMIN = 2000 : YMIN = 1000
        For K = 0 To 3
            For J = 0 To DC + 2
                If X1(K, J) > XMAX Then XMAX = X1(K, J)
                If Y1(K, J) > YMAX Then YMAX = Y1(K, J)
                If X1(K, J) < XMIN Then XMIN = X1(K, J)
                If Y1(K, J) < YMIN Then YMIN = Y1(K, J)

                If X2(K, J) > XMAX Then XMAX = X2(K, J)
                If Y2(K, J) > YMAX Then YMAX = Y2(K, J)
                If X2(K, J) < XMIN Then XMIN = X2(K, J)
                If Y2(K, J) < YMIN Then YMIN = Y2(K, J)
            Next J
        Next K
        For K = 0 To 3
            For J = 0 To DC + 2
                X1(K, J) = X1(K, J) - XMIN : Y1(K, J) = Y1(K, J) - YMIN
                X2(K, J) = X2(K, J) - XMIN : Y2(K, J) = Y2(K, J) - YMIN
            Next J
        Next K
        LENGXX = XMAX - XMIN : WIDEXX = YMAX - YMIN

        ' Adds a 4-unit margin, then Red is the larger extent over 100: 396 × 196 becomes 400 ×
        ' 200, giving Red = 4.
        LENGXX = LENGXX + 4 : WIDEXX = WIDEXX + 4
        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If
        ArcCount = 0 : PicCount = 3 : LineCount = DC + 2

        ' A zero total area is raised as error 6 and reported by the same handler, so no report or
        ' save file is written.
        If Area = 0 Then
            Err.Number = 6
            GoTo Err_Renamed
        End If
        ' The diameter row is written with Print, not PrintLine, so the RadioButton text lands on
        ' the same row. The rows for H and J swap according to which one was entered, and the
        ' other one is printed as derived.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　角丸_4 展開データ（偏芯可　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.角幅  mm                 X1= " & TxtX1.Text)
        PrintLine(1, TAB(20), "2.角幅  mm                 X2= " & TxtX2.Text)
        PrintLine(1, TAB(20), "3.角幅  mm                 Y1= " & TxtY1.Text)
        PrintLine(1, TAB(20), "4.角幅  mm                 Y2= " & TxtY2.Text)
        Print(1, TAB(20), "5.口径  mm                  D= " & TxtD.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        If Val(TxtH.Text) = 0 Then
            PrintLine(1, TAB(20), "6.中心軸長さ mm             J= " & TxtJ.Text)
        Else
            PrintLine(1, TAB(20), "6.高さ  mm                  H= " & TxtH.Text)
        End If
        PrintLine(1, TAB(20), "7.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "8.板厚                      T= " & TxtT.Text)
        If Val(TxtH.Text) = 0 Then
            PrintLine(1, TAB(20), "・高さ  mm                  H= " & Format(Hight, "###0.0"))
        Else
            PrintLine(1, TAB(20), "・中心軸長さ mm             J= " & Format(T, "###0.0"))
        End If
        PrintLine(1, TAB(20), "・傾き  °                 C1= " & Format((CR * 180 / Math.PI), "###0.0"))
        PrintLine(1, TAB(20), "・回転角  °               C2= " & Format((Kaku * 180 / Math.PI), "###0.0"))
        ' Area and Weigth are divided by 100 and 1000 for printing.
        PrintLine(1, TAB(20), "・展開面積  cm2          Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・展開角幅                  X= " & Format(X, "####0.0"))
        PrintLine(1, TAB(20), "・展開角幅                  Y= " & Format(Y, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm           L= " & Format(L, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), "・稜線長さ")
        PrintLine(1, TAB(20), " No. x (mm)")
        ' Lists all Sepa+4 CD entries, shared points included.
        For J = 0 To Sepa + 3
            Print(1, TAB(20), Format(J, "##0"))
            PrintLine(1, TAB(50), Format(CD(J), "####0.0"))
        Next J
        FileClose(1)
        Print_C()
        ' CC = 1 lets Button3 write DXF; clicking the picture sets it back to 0.
        CC = 1
        ' Layout: form name, then 1 and 9, the two radio states, 0, and then each box's text
        ' followed by the next number. The numbers follow the Activated handler's cases (9 radios,
        ' 0 TxtX1 … 8 TxtT), each placed just before its value.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FKakuma6")
        PrintLine(1, 1) : PrintLine(1, 9)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)
        PrintLine(1, TxtX1.Text) : PrintLine(1, 1)
        PrintLine(1, TxtX2.Text) : PrintLine(1, 2)
        PrintLine(1, TxtY1.Text) : PrintLine(1, 3)
        PrintLine(1, TxtY2.Text) : PrintLine(1, 4)
        PrintLine(1, TxtD.Text) : PrintLine(1, 5)
        PrintLine(1, TxtH.Text) : PrintLine(1, 6)
        PrintLine(1, TxtJ.Text) : PrintLine(1, 7)
        PrintLine(1, TxtS.Text) : PrintLine(1, 8)
        PrintLine(1, TxtT.Text) : FileClose(1)
        File_S = 1
        Exit Sub
Err_Renamed:
        Err_Message(Err.Number)
        TxtX1.Focus()
    End Sub
    ''' <summary>
    ''' Shows the reference image from the manual folder and seeds S and T from TxtSg and TxtTg.
    ''' </summary>
    Private Sub FKakuma3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PictureBox1.Image = Image.FromFile(Path & "manual/kakuma6.gif")
        TxtS.Text = TxtSg : TxtT.Text = TxtTg
    End Sub
    ''' <summary>
    ''' Each label click stores its box's TabIndex and text in Index and Cald before Calc; the
    ''' Activated handler writes the result back.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtX1.TabIndex : Cald = TxtX1.Text : Calc()
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtX2.TabIndex : Cald = TxtX2.Text : Calc()
    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtY1.TabIndex : Cald = TxtY1.Text : Calc()
    End Sub
    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click
        Index = TxtY2.TabIndex : Cald = TxtY2.Text : Calc()
    End Sub
    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtD.TabIndex : Cald = TxtD.Text : Calc()
    End Sub
    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
        Index = TxtH.TabIndex : Cald = TxtH.Text : Calc()
    End Sub
    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtJ.TabIndex : Cald = TxtJ.Text : Calc()
    End Sub
    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex : Cald = TxtS.Text : Calc()
    End Sub
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex : Cald = TxtT.Text : Calc()
    End Sub

    ''' <summary>
    ''' Needs a completed calculation: DOut_Check must leave Flagp non-zero, and if CC is 0,
    ''' CalCheck is called and nothing is written.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim K As Byte, J As Short, N As Double
        On Error GoTo Err_Renamed : DOut_Check() : If Flagp = 0 Then Exit Sub
        If CC = 0 Then CalCheck() : Exit Sub
        ' Ac/Bc hold the slope and intercept of each drawn line, as the vertex pass uses y = Ac·x
        ' + Bc; Hxx/Hyy hold the vertices found from them.
        ReDim Ac(3, Sepa / 2 + 3), Bc(3, Sepa / 2 + 3), Hxx(3, Sepa / 2 + 3), Hyy(3, Sepa / 2 + 3)
        Start()
        II = 0 : DXF_Kaishi()
        For K = 0 To 3
            Select Case K
                Case 0
                    If Kaishi_1 > Owari_1 Then
                        ' DC is recomputed per fan from its own range, overwriting the value from
                        ' Button1: a range of 0–4 gives (4 + 2)·2 = 12.
                        DC = (Owari_1 + (Sepa - Kaishi_1) + 2) * 2
                        N = Owari_1 + (Sepa - Kaishi_1)
                    Else
                        DC = (Owari_1 - Kaishi_1 + 2) * 2
                        N = Owari_1 - Kaishi_1
                    End If
                Case 1
                    DC = (Owari_2 - Kaishi_2 + 2) * 2
                    N = (Owari_2 - Kaishi_2)
                Case 2
                    DC = (Owari_3 - Kaishi_3 + 2) * 2
                    N = (Owari_3 - Kaishi_3)
                Case 3
                    DC = (Owari_4 - Kaishi_4 + 2) * 2
                    N = (Owari_4 - Kaishi_4)
            End Select

            ' Segment 0 (origin to first apex) is stored at column Sepa/4+3 and segment 1 at
            ' column 0.
            Layer = "0-0"
            X1T = X1(K, 0) : Y1T = Y1(K, 0)
            X2T = X2(K, 0) : Y2T = Y2(K, 0)
            DXF_Line(Layer, X1T, Y1T, X2T, Y2T)
            DXF_Katamuki_1(X1T, Y1T, X2T, Y2T) : Ac(K, Sepa / 4 + 3) = Aconst : Bc(K, Sepa / 4 + 3) = Bconst
            X1T = X1(K, 1) : Y1T = Y1(K, 1)
            X2T = X2(K, 1) : Y2T = Y2(K, 1)
            DXF_Line(Layer, X1T, Y1T, X2T, Y2T)
            DXF_Katamuki_2(X1T, Y1T, X2T, Y2T) : Ac(K, 0) = Aconst : Bc(K, 0) = Bconst
            ' Inner radial segments go through DXF_Line_d and store no line. The last one (J = DC)
            ' is drawn with DXF_Line and stored at column 1: True is -1 in J + (J = DC)·(DC - 1),
            ' so 12 + (-1)·11 = 1.
            For J = 2 To DC Step 2
                X1T = X1(K, J + 1) : Y1T = Y1(K, J + 1)
                X2T = X2(K, J + 1) : Y2T = Y2(K, J + 1)
                If J <> 0 And J <> DC Then
                    DXF_Line_d(Layer, X1T, Y1T, X2T, Y2T)
                Else
                    DXF_Line(Layer, X1T, Y1T, X2T, Y2T)
                    DXF_Katamuki_2(X1T, Y1T, X2T, Y2T)
                    Ac(K, J + (J = DC) * (DC - 1)) = Aconst : Bc(K, J + (J = DC) * (DC - 1)) = Bconst
                End If
                ' Outline segments from the second piece on are stored downward from Sepa/4+2:
                ' Sepa = 16 with J = 4..12 fills columns 6 down to 2.
                If J > 2 Then
                    X1T = X1(K, J + 2) : Y1T = Y1(K, J + 2)
                    X2T = X2(K, J + 2) : Y2T = Y2(K, J + 2)
                    DXF_Line(Layer, X1T, Y1T, X2T, Y2T) : DXF_Katamuki_2(X1T, Y1T, X2T, Y2T)
                    Ac(K, Sepa / 4 - J / 2 + 4) = Aconst : Bc(K, Sepa / 4 - J / 2 + 4) = Bconst
                End If
            Next J
            ' With Outp = 0 each fan closes its DXF and a new one starts with II = K + 1, so the
            ' fans come out separately.
            If Outp = 0 Then DXF_End() : II = K + 1 : DXF_Kaishi()
        Next K
        ' Vertex pass: each vertex is the intersection of two stored lines, x = (b2 - b1)/(a1 -
        ' a2) and y = a·x + b.
        Layer = "0-1" : K = 0
        Do
            Hxx(K, 0) = (Bc(K, 0) - Bc(K, Sepa / 4 + 3)) / (Ac(K, Sepa / 4 + 3) - Ac(K, 0))
            Hyy(K, 0) = Ac(K, 0) * Hxx(K, 0) + Bc(K, 0)
            For J = 0 To Sepa / 4 + 2
                ' (difference = 0) is -1 when True, so parallel lines give a denominator of 1e-8
                ' instead of 0, and a huge finite x.
                Hxx(K, J + 1) = (Bc(K, J + 1) - Bc(K, J)) / (Ac(K, J) - Ac(K, J + 1) - (Ac(K, J) - Ac(K, J + 1) = 0) * 0.00000001)
                Hyy(K, J + 1) = Ac(K, J + 1) * Hxx(K, J + 1) + Bc(K, J + 1)
            Next J
            If K < 3 Then
                Hxx(K, 3) = (Bc(K, 3) - Bc(K + 1, Sepa / 4 + 2)) / (Ac(K + 1, Sepa / 4 + 2) - Ac(K, 3) - (Ac(K + 1, Sepa / 4 + 2) - Ac(K, 3) = 0) * 0.00000001)
                Hyy(K, 3) = Ac(K, 3) * Hxx(K, 3) + Bc(K, 3)
            End If
            If K <> 0 Then
                Hxx(K, Sepa / 4 + 3) = Hxx(K - 1, 3) : Hyy(K, Sepa / 4 + 3) = Hyy(K - 1, 3)
            End If
            For J = 0 To Sepa / 4 + 2
                ' The edge from vertex 2 to 3 is drawn on fan 3 only; only fan 0 is closed from
                ' its last vertex back to vertex 0.
                If J <> 2 Or K >= 3 Then
                    DXF_Line_p(Layer, Hxx(K, J), Hyy(K, J), Hxx(K, J + 1), Hyy(K, J + 1))
                End If
            Next J
            If K = 0 Then DXF_Line_p(Layer, Hxx(K, Sepa / 4 + 3), Hyy(K, Sepa / 4 + 3), Hxx(K, 0), Hyy(K, 0))
            K = K + 1
        Loop While K <= 3
        DXF_End()
        DXFKakidashi()
        Exit Sub
Err_Renamed:
        Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Go_Calc works on Atai and the result goes back into the box. Text that evaluates
    ''' to 0 is replaced with TxtSg and focus returns.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text : Go_Calc() : TxtS.Text = Atai : Scheck = Val(TxtS.Text) : TxtS_Check()
        If Scheck = 0 Then
            TxtS.Focus() : TxtS.Text = TxtSg
        End If
    End Sub

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' The MouseMove handlers pass an MFlag code to Go_Massage and show Massage. Labels pass 1,
    ''' most boxes 2, TxtX1 alone 3, the picture 5 and the form background 9.
    ''' </summary>
    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' A positive H clears J and a positive J clears H, because Button1 treats H = 0 as J being
    ''' given. Writing 0 fires the other box's handler, which stops because Val of "0" is not above
    ''' 0.
    ''' </summary>
    Private Sub TxtH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.TextChanged
        If Val(TxtH.Text) > 0 Then TxtJ.Text = 0
    End Sub

    Private Sub TxtJ_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtJ.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtJ_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtJ.TextChanged
        If Val(TxtJ.Text) > 0 Then TxtH.Text = 0
    End Sub

    ''' <summary>
    ''' Go_Calc reads and rewrites the shared Atai, so each box's text goes out and comes back
    ''' through it.
    ''' </summary>
    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text : Go_Calc() : TxtD.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Go_Calc() : TxtT.Text = Atai
    End Sub

    Private Sub TxtX1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX1.LostFocus
        Atai = TxtX1.Text : Go_Calc() : TxtX1.Text = Atai
    End Sub

    Private Sub TxtX2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX2.LostFocus
        Atai = TxtX2.Text : Go_Calc() : TxtX2.Text = Atai
    End Sub

    Private Sub TxtY1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY1.LostFocus
        Atai = TxtY1.Text : Go_Calc() : TxtY1.Text = Atai
    End Sub

    Private Sub TxtY2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY2.LostFocus
        Atai = TxtY2.Text : Go_Calc() : TxtY2.Text = Atai
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label9_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX1.MouseMove
        MFlag = 3 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX2.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY1.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY2.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub FKakuma6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Draws from the raw box values without thickness correction, but reuses CR and Kaku from the
    ''' last calculation. Row 0 of X1..Y2 gets 14 segments (rectangle sides, eight corner-to-ellipse
    ''' lines, two centre lines), and Xa/Ya/W/H get one ellipse; Fk is hidden while this runs and
    ''' shown again at the end.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide() : Hight = Val(TxtH.Text)
        Dim Tyoku, Tyoku2, Y3, D2, DCD, DSD, DSK, DCK, X3, DD, K As Double
        ' The rectangle spans 0..A+C by 0..B+D1 with the circle centre at (A, B); D is assigned
        ' without a local declaration.
        Dim A As Double = Val(TxtX1.Text), B As Double = Val(TxtY1.Text), C As Double = Val(TxtX2.Text), D1 As Double = Val(TxtY2.Text)
        D = Val(TxtD.Text) : DCD = CR : DCK = Kaku
        ReDim X1(0, 13), X2(0, 13), Y1(0, 13), Y2(0, 13), Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Red = 1
        ' D2 and Tyoku are the circle's left and bottom edges; when one is negative, the whole
        ' drawing is shifted by its size further down.
        D2 = A - D / 2 : DD = A + D / 2 : X3 = A + C
        Dim OC1, OC2 As Double
        Tyoku = B - D / 2 : Tyoku2 = B + D / 2 : Y3 = B + D1
        ' DSD = D·cos(CR) is the tilted circle's ellipse height: D = 150 with CR = 0.1 gives about
        ' 149.25.
        DSD = D * Math.Cos(DCD)
        ' OC1 and OC2 are the total X and Y extents, including any overhang of the circle. A =
        ' 100, C = 100, D = 150 give D2 = 25, DD = 175, X3 = 200, so OC1 = 200.
        If X3 > DD Then
            If D2 < 0 Then
                OC1 = -D2 + X3
            Else
                OC1 = X3
            End If
        Else
            If D2 < 0 Then
                OC1 = -D2 + DD
            Else
                OC1 = DD
            End If
        End If
        If Y3 > Tyoku2 Then
            If Tyoku < 0 Then
                OC2 = -Tyoku + Y3
            Else
                OC2 = Y3
            End If
        Else
            If Tyoku < 0 Then
                OC2 = -Tyoku + Tyoku2
            Else
                OC2 = Tyoku2
            End If
        End If
        ' Red stays 1 when the height is 0; otherwise it is the larger extent over 250, so an
        ' extent of 200 gives 0.8.
        If Hight <> 0 Then
            If OC1 > OC2 Then
                Red = OC1 / 250
            Else
                Red = OC2 / 250
            End If
        End If
        Kaiten = Kaku * 180 / Math.PI
        ' DSK = atan(cos CR) and K = D/2·√(1 + cos²CR) place the ellipse's box corner. Untilted
        ' and unrotated, DSK = π/4 and K = D/2·√2, so Xa = A - D/2 and Ya = B - D/2.
        DSK = Math.Atan(D / 2 * Math.Cos(DCD) / (D / 2))
        K = Math.Sqrt((D / 2) ^ 2 + (D / 2 * Math.Cos(DCD)) ^ 2)
        Xa(0) = A - K * Math.Cos(DSK - DCK) : Ya(0) = B - K * Math.Sin(DSK - DCK)
        W(0) = D : H(0) = DSD : Startangle(0) = 0 : Sweepangle(0) = 360
        X1(0, 0) = 0 : Y1(0, 0) = 0 : X2(0, 0) = A + C : Y2(0, 0) = 0
        X1(0, 1) = 0 : Y1(0, 1) = B + D1 : X2(0, 1) = A + C : Y2(0, 1) = B + D1
        X1(0, 2) = 0 : Y1(0, 2) = 0 : X2(0, 2) = 0 : Y2(0, 2) = B + D1
        X1(0, 3) = A + C : Y1(0, 3) = 0 : X2(0, 3) = A + C : Y2(0, 3) = B + D1
        X1(0, 4) = 0 : Y1(0, 4) = 0
        ' Each corner gets two lines: one to an end of the short axis (±DSD/2, turned by Kaku) and
        ' one to an end of the long axis (±D/2).
        X2(0, 4) = A - DSD / 2 * Math.Sin(DCK) : Y2(0, 4) = B - DSD / 2 * Math.Cos(DCK)
        X1(0, 5) = 0 : Y1(0, 5) = 0
        X2(0, 5) = A - D / 2 * Math.Cos(DCK) : Y2(0, 5) = B + D / 2 * Math.Sin(DCK)

        X1(0, 6) = 0 : Y1(0, 6) = B + D1
        X2(0, 6) = A + DSD / 2 * Math.Sin(DCK) : Y2(0, 6) = B + DSD / 2 * Math.Cos(DCK)
        X1(0, 7) = 0 : Y1(0, 7) = B + D1
        X2(0, 7) = A - D / 2 * Math.Cos(DCK) : Y2(0, 7) = B + D / 2 * Math.Sin(DCK)

        X1(0, 8) = A + C : Y1(0, 8) = 0
        X2(0, 8) = A - DSD / 2 * Math.Sin(DCK) : Y2(0, 8) = B - DSD / 2 * Math.Cos(DCK)
        X1(0, 9) = A + C : Y1(0, 9) = 0
        X2(0, 9) = A + D / 2 * Math.Cos(DCK) : Y2(0, 9) = B - D / 2 * Math.Sin(DCK)

        X1(0, 10) = A + C : Y1(0, 10) = B + D1
        X2(0, 10) = A + DSD / 2 * Math.Sin(DCK) : Y2(0, 10) = B + DSD / 2 * Math.Cos(DCK)
        X1(0, 11) = A + C : Y1(0, 11) = B + D1
        X2(0, 11) = A + D / 2 * Math.Cos(DCK) : Y2(0, 11) = B - D / 2 * Math.Sin(DCK)

        X1(0, 12) = 0 : Y1(0, 12) = B

        ' Each centre line runs to the farther of the circle edge and the rectangle edge.
        If D / 2 > C Then X2(0, 12) = A + D / 2 Else X2(0, 12) = A + C
        Y2(0, 12) = B
        X1(0, 13) = A : Y1(0, 13) = 0
        X2(0, 13) = A
        If D / 2 > D1 Then Y2(0, 13) = B + D / 2 Else Y2(0, 13) = B + D1
        ' Applies the shift for a negative left or bottom edge to every segment and to the
        ' ellipse, so nothing lies below 0.
        If D2 < 0 Then
            For K = 0 To 13
                X1(0, K) = X1(0, K) - D2
                X2(0, K) = X2(0, K) - D2
            Next K
            Xa(0) = Xa(0) - D2
        End If
        If Tyoku < 0 Then
            For K = 0 To 13
                Y1(0, K) = Y1(0, K) - Tyoku
                Y2(0, K) = Y2(0, K) - Tyoku
            Next K
            Ya(0) = Ya(0) - Tyoku
        End If
        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 11
        DotCounts = 13
        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Go_Massage() : TxtMassage.Text = Massage
    End Sub
End Class
