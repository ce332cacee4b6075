' Button1's handler turns the form's inputs into flat layouts. It measures 3-D distances from the
' corners of a CA by CB rectangle to points on a circle of diameter D2, tilted by angle C and
' raised by Hight, and unfolds four side panels from them through Zahyou_Keisan2. It also unfolds
' the opening on a cylinder of diameter d into the LENG and WIDE rows. The panels are chained end
' to end with RotationAng, Rotation and Rotationb, which work through the shared Xa11..Ya22 and
' CNe values, then shifted by XMIN and YMIN into the X1, Y1, X2, Y2 segment arrays. Both areas go
' through WeigthCalc via the shared Area and Weigth values. A report is written to BANKIN.TMP and
' the inputs to SAVE.TMP, and any runtime error or a NaN area lands at Err_Renamed.
Option Strict Off
Partial Public Class FTokan6
    Inherits System.Windows.Forms.Form
    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Any runtime error, such as an index past an array bound, jumps to Err_Renamed at the
        ' end. Double division by zero raises nothing and yields Infinity or NaN instead, which is
        ' why Area1 is tested for NaN before the files are written.
        On Error GoTo Err_Renamed

        ' LENGXmax and WIDEXmax get one slot for each of LENG and WIDE rows 0 to 3; they are
        ' filled after the opening rows are built.
        ReDim LENGXmax(3)
        ReDim WIDEXmax(3)

        ' The totals are reset on every click because Area1 is accumulated step by step below and
        ' Area is handed to WeigthCalc twice.
        Area = 0
        Area1 = 0
        Area2 = 0

        ' Sepa is the number of divisions of the circles, and Val turns blank or non-numeric text
        ' into 0. Index arithmetic below uses Sepa / 2, Sepa / 4 and Sepa * 2.25. With Option
        ' Strict Off, fractional results are rounded when they become indices or integer values,
        ' so a Sepa that is a multiple of 4 keeps those indices exact.
        Sepa = Val(TxtS.Text)

        Thick = Val(TxtT.Text)
        Dim KC As Double
        KC = Val(TxtK.Text)

        ' LENG and WIDE hold ten rows of Sepa + 1 points. Rows 0 and 1 are the two edges of the
        ' cylinder opening, 2 and 3 are intermediate widths, 4 and 5 are the correction lines, and
        ' 6 to 9 are offsets derived from the same circle points.
        ReDim LENG(9, Sepa)
        ReDim WIDE(9, Sepa)

        ' X1, Y1, X2 and Y2 store line segments as start and end points, one row per outline. Rows
        ' 0 to 3 hold the panels, row 4 the opening sheet, and rows 5 and 6 the corner profiles.
        ' The bound Sepa * 3 + 9 reappears as LineCount near the end.
        ReDim X1(6, Sepa * 3 + 9)
        ReDim Y1(6, Sepa * 3 + 9)
        ReDim X2(6, Sepa * 3 + 9)
        ReDim Y2(6, Sepa * 3 + 9)

        ' LC keeps one 3-D length per correction-line step, row 0 from the first correction loop
        ' and row 1 from the second; they become radii in the quarter-circle loops.
        Dim LC(1, Sepa / 4) As Double
        Dim I As Short

        ' The arc arrays are cut to a single placeholder entry of size 10 with zero angles; the
        ' same reset is repeated a little further down.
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


        Dim d As Double
        Dim D2 As Double
        Dim D2N As Double

        Dim D1 As Double

        Dim D1N As Double
        Dim D2X As Double
        Dim D2Z As Double

        ' RadioButton1 selects the convention recorded as Outside in SAVE.TMP. In both branches
        ' D1N exceeds d by exactly Thick, which keeps the square roots with D1N / 2 in the opening
        ' loop real. For D1 = 200 and Thick = 5, Outside gives d = 195 and D1N = 200, while the
        ' other branch gives d = 205 and D1N = 210.
        If RadioButton1.Checked Then
            d = Val(TxtD1.Text) - Thick
            D1 = Val(TxtD1.Text) - Thick * 2

            D1N = Val(TxtD1.Text)

            D2 = Val(TxtD2.Text) - Thick
            D2N = Val(TxtD2.Text)
            D2X = Thick
            D2Z = Val(TxtD2.Text)

        Else
            d = Val(TxtD1.Text) + Thick
            D1 = Val(TxtD1.Text)

            D1N = Val(TxtD1.Text) + Thick * 2
            D2 = Val(TxtD2.Text) + Thick
            D2N = Val(TxtD2.Text)
            D2X = Val(TxtD2.Text)
            D2Z = Thick
        End If
        Dim hh As Double
        Dim CAX As Double
        Dim D2CB As Double
        ' hh is the area of a circle of diameter D2, and CB is chosen so that the CA by CB
        ' rectangle has about KC times that area, truncated by Int. For example, D2 = 100, KC = 1
        ' and CA = 200 give hh = 7853.98 and CB = Int(39.27) = 39.
        hh = PI / 4 * Math.Pow(D2, 2)
        CA = d
        CB = Int(hh * KC / CA)
        D2CB = CB
        CAX = Thick
        D2CB = CB
        CAX = Thick


        ' LXX holds Sepa + 4 distances, one per point of the four index ranges, with every shared
        ' boundary point stored twice.
        Dim LXX(Sepa + 3) As Double


        ' XX and YY hold points per row: rows 0 to 3 for the four panels and rows 4 to 7 for the
        ' quarter-circle corner points.
        ReDim XX(7, Sepa + 7)
        ReDim YY(7, Sepa + 7)
        Dim Kakudo2 As Double
        ' C is read in degrees and kept in radians; Ina is its complement and is the tilt applied
        ' to every circle point below.
        cNozzle = Val(TxtC.Text) * PI / 180
        Dim Ina As Double
        Ina = PI / 2 - cNozzle
        Hight = Val(TxtH.Text)
        Dim J As Double


        J = Val(TxtJ.Text)

        ' Only one of H and J is needed: an H of 0 means H is derived from J, otherwise J is
        ' derived from H, both through H = J * sin(C). With C = 30 and J = 100, H becomes 50. A C
        ' of 0 makes the sine 0, so a nonzero H then gives an infinite J.
        If Hight = 0 Then
            Hight = J * Math.Sin(cNozzle)
        Else
            J = Hight / Math.Sin(cNozzle)
        End If


        Dim XW1 As Double
        Dim XX1 As Double

        Dim YW1 As Double
        Dim YY1 As Double
        ' XW1 and XX1 are half of CA; YW1 and YY1 shift CB / 2 up and down by the horizontal reach
        ' J * cos(C). All four are also printed in the report.
        XW1 = CA / 2
        XX1 = CA / 2
        YW1 = CB / 2 + J * Math.Cos(cNozzle)
        YY1 = CB / 2 - J * Math.Cos(cNozzle)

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


        Dim Y1N As Double
        Dim YY1M As Double
        Dim X1N As Double
        Dim XX1M As Double
        Dim YY1N As Double

        ' The half-widths move inward by 0.8 * Thick for RadioButton1 and outward by 0.2 * Thick
        ' otherwise. X and Y are the resulting full widths used as panel bases. For example, CA =
        ' 200 and Thick = 5 with RadioButton1 give X = 96 + 96 = 192.
        If RadioButton1.Checked Then
            Y1N = D2
            X1N = XW1 - Thick * 0.8
            XX1M = XX1 - Thick * 0.8
            YY1M = YW1 - Thick * 0.8
            YY1N = YY1 - Thick * 0.8
        Else

            Y1N = D2
            X1N = XW1 + Thick * 0.2
            XX1M = XX1 + Thick * 0.2
            YY1M = YW1 + Thick * 0.2
            YY1N = YY1 + Thick * 0.2
        End If
        X = X1N + XX1M
        Y = YY1M + YY1N

        ' DC works out to Sepa + 4 and bounds the segment scan that finds XMIN and XMAX.
        DC = (Sepa / 2 + 2) * 2

        Dim L1 As Double
        ' L1 is the arc length of one division on the circle of diameter Y1N (D2) and is the
        ' middle length passed to Zahyou_Keisan2 at every step; Kakudo is the matching angle. Sepa
        ' = 16 and D2 = 100 give L1 = 19.63 and Kakudo = 0.3927.
        L1 = Y1N * PI / Sepa

        Dim Kakudo As Double
        Kakudo = 2 * PI / Sepa


        Dim Bright As Double

        Bright = 0

        Dim B3 As Double
        Dim B2 As Double
        Dim B1 As Double
        Dim LJX As Double
        Dim B2N As Integer
        Dim B7 As Integer

        Dim I2 As Short

        For I = Sepa / 4 To Sepa * 3 / 4
            LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(I * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(I * Kakudo) * Math.Cos(Ina), 2))
            If I < Sepa / 2 Then
                B1 = Math.Acos(Y1N / 2 * Math.Cos(I * Kakudo) / LJX)
            Else
                B1 = 2 * PI - Math.Acos(Y1N / 2 * Math.Cos(I * Kakudo) / LJX)
            End If
            B1 = B1 - Kakudo2
            B2 = -LJX * Math.Cos(B1)
            If Bright < B2 Then
                Bright = B2
                B2N = I

                B2N = B2N - Sepa / 4
            End If

        Next I

        Dim B6 As Double
        Dim L2 As Short
        B6 = 0

        ' Scans the upper half, L2 from 0 to Sepa / 2, for the largest tilted y value LJX *
        ' sin(B1). B7 keeps the first index reaching it and stays 0 if no value exceeds 0. For
        ' Sepa = 16, with cos(Ina) positive, the maximum is at L2 = 4.
        For L2 = 0 To Sepa / 2

            LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(L2 * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(L2 * Kakudo) * Math.Cos(Ina), 2))
            B1 = Math.Acos(Y1N / 2 * Math.Cos(L2 * Kakudo) / LJX)

            B1 = B1 - Kakudo2
            B2 = LJX * Math.Sin(B1)

            If B6 < B2 Then
                B6 = B2
                B7 = L2
            End If
        Next L2

        Dim CCL(3) As Double

        Dim B21 As Double
        Dim B22 As Double
        Dim B4X As Double
        Dim B6X As Double
        Dim Kakudo11 As Double
        Dim Kakudo22 As Double
        ' Recomputes the tilted point at B7: B21 and B22 are its x and y, and B4X is its height
        ' component r * sin * sin(Ina). The negated copies are used for CCL(2).
        LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(B7 * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(B7 * Kakudo) * Math.Cos(Ina), 2))
        B1 = Math.Acos(Y1N / 2 * Math.Cos(B7 * Kakudo) / LJX)
        B1 = B1 - Kakudo2
        B21 = -LJX * Math.Cos(B1)

        B22 = LJX * Math.Sin(B1)
        B4X = Y1N / 2 * Math.Sin(B7 * Kakudo) * Math.Sin(Ina)
        B6X = -B21
        Kakudo11 = -B22
        Kakudo22 = -B4X

        ' The same three components at B2N, but with sine and cosine swapped, which is the point
        ' at angle PI / 2 - B2N * Kakudo. B11X, B22Y and B44X are their negatives, used for
        ' CCL(3).
        LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Sin(B2N * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Cos(B2N * Kakudo) * Math.Cos(Ina), 2))
        B1 = Math.Acos(Y1N / 2 * Math.Cos(B2N * Kakudo) * Math.Cos(Ina) / LJX)
        B1 = B1 - Kakudo2
        Dim B2X As Double
        Dim B2XY As Double
        Dim B4XX As Double
        B2X = LJX * Math.Sin(B1)
        B2XY = LJX * Math.Cos(B1)
        B4XX = Y1N / 2 * Math.Cos(B2N * Kakudo) * Math.Sin(Ina)
        Dim B6XY As Double
        Dim B11X As Double
        Dim B22Y As Double
        Dim B44X As Double
        B11X = -B2X
        B22Y = -B2XY
        B44X = -B4XX

        ' Each CCL is the distance from a point on the X / 2 or Y / 2 base to one of the extreme
        ' circle points, with Hight added to the height term. Adjacent panels share one: panel 0
        ' starts with CCL(3) and ends with CCL(0), panel 1 uses CCL(0) and CCL(1), panel 2 uses
        ' CCL(1) and CCL(2), and panel 3 uses CCL(2) and CCL(3).
        CCL(0) = Math.Sqrt(Math.Pow((X / 2) - (XX1M - B21), 2) + Math.Pow((YY1M - B22), 2) + Math.Pow(Hight + B4X, 2))
        CCL(1) = Math.Sqrt(Math.Pow((Y / 2) - (YY1M - B2XY), 2) + Math.Pow((XX1M - B2X), 2) + Math.Pow(Hight + B4XX, 2))
        CCL(2) = Math.Sqrt(Math.Pow((X / 2) - (X1N + B6X), 2) + Math.Pow((YY1N + Kakudo11), 2) + Math.Pow(Hight + Kakudo22, 2))
        CCL(3) = Math.Sqrt(Math.Pow((Y / 2) - (YY1N + B22Y), 2) + Math.Pow((X1N + B11X), 2) + Math.Pow(Hight + B44X, 2))


        ' Splits the circle indices into four consecutive ranges, one per panel, each beginning
        ' where the previous one ends; Kaishi_1 is wrapped into 0..Sepa - 1. For Sepa = 16, B2N =
        ' 4 and B7 = 4, Kaishi_1 = 16 wraps to 0 and the ranges are 0-4, 4-8, 8-12 and 12-16.
        Kaishi_1 = (B2N + (Sepa * 3 / 4))


        If Kaishi_1 >= Sepa Then
            Kaishi_1 = (Kaishi_1 - Sepa)
        End If


        Owari_1 = B7


        Kaishi_2 = Owari_1


        Owari_2 = ((Sepa / 4) + B2N)
        Kaishi_3 = Owari_2
        Owari_3 = ((Sepa / 2) + Owari_1)
        Kaishi_4 = Owari_3
        ' Owari_4 closes the last range back at Kaishi_1. It is Sepa when Kaishi_1 is 0, Kaishi_1
        ' itself when Kaishi_1 lies between Kaishi_4 and Sepa, and otherwise one full turn on at
        ' Sepa + Kaishi_1.
        If Kaishi_1 = 0 Then

            Owari_4 = (Sepa)
        Else
            If Kaishi_1 > Kaishi_4 And Kaishi_1 < Sepa Then
                Owari_4 = Kaishi_1
            Else

                Owari_4 = (Sepa + Kaishi_1)
            End If
        End If

        Dim Kakudo1 As Double
        Dim DX As Double
        Dim IX As Short
        Dim XX3 As Double
        Dim YY3 As Double
        Dim Kakudo32 As Double
        Dim Kakudo33 As Double
        Dim LI As Short
        Dim I1 As Short


        ' This branch runs when range 1 wraps past Sepa (Kaishi_1 > Owari_1), so range 1 is walked
        ' as Kaishi_1..Sepa and then 1..Owari_1. The Else branch covers the unwrapped case, such
        ' as the Sepa = 16 example. Both fill LXX and then XX and YY for the four panels in the
        ' same order.
        If Kaishi_1 > Owari_1 Then
            For I = Kaishi_1 To Sepa
                ' For each circle point, LJX and Kakudo1 give the tilted point in polar form, with
                ' angles past PI mirrored to 2 * PI minus the Acos value. LXX stores the 3-D
                ' distance from (X1N, YY1M) to that point, whose height is Hight plus r * sin *
                ' sin(Ina).
                LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(I * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(I * Kakudo) * Math.Cos(Ina), 2))
                Kakudo1 = Math.Acos(Y1N / 2 * Math.Cos(I * Kakudo) / LJX)
                If I * Kakudo > PI And I * Kakudo <= 2 * PI Then
                    Kakudo1 = PI + (PI - Kakudo1)

                    If I * Kakudo > 2 * PI Then
                        Kakudo1 = 2 * PI + Kakudo1
                    End If
                End If
                Kakudo1 = Kakudo1 - Kakudo2
                XX3 = LJX * Math.Cos(Kakudo1)
                YY3 = LJX * Math.Sin(Kakudo1)
                LXX(I - Kaishi_1) = Math.Sqrt(Math.Pow(X1N - XX3, 2) + Math.Pow(YY1M - YY3, 2) + Math.Pow(Hight + Y1N / 2 * Math.Sin(I * Kakudo) * Math.Sin(Ina), 2))

            Next I
            ' Continues range 1 after the wrap. Point 0 equals point Sepa, so counting restarts at
            ' 1 and the LXX slot carries on from Sepa - Kaishi_1.
            For I = 1 To Owari_1
                LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(I * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(I * Kakudo) * Math.Cos(Ina), 2))
                Kakudo1 = Math.Acos(Y1N / 2 * Math.Cos(I * Kakudo) / LJX)
                Kakudo1 = Kakudo1 - Kakudo2
                XX3 = LJX * Math.Cos(Kakudo1)
                YY3 = LJX * Math.Sin(Kakudo1)
                LXX(Sepa - Kaishi_1 + I) = Math.Sqrt(Math.Pow(X1N - XX3, 2) + Math.Pow(YY1M - YY3, 2) + Math.Pow(Hight + Y1N / 2 * Math.Sin(I * Kakudo) * Math.Sin(Ina), 2))
            Next I

            ' Range 2 measures from (-XX1M, YY1M), written as XX1M + XX3. The + 1 in the LXX index
            ' makes room for the boundary point Owari_1, which is stored again as this range's
            ' first entry.
            For I = Kaishi_2 To Owari_2

                LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(I * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(I * Kakudo) * Math.Cos(Ina), 2))
                Kakudo1 = Math.Acos(Y1N / 2 * Math.Cos(I * Kakudo) / LJX)
                If I * Kakudo > PI Then
                    Kakudo1 = PI + (PI - Kakudo1)
                End If
                Kakudo1 = Kakudo1 - Kakudo2
                XX3 = LJX * Math.Cos(Kakudo1)
                YY3 = LJX * Math.Sin(Kakudo1)
                LXX(Sepa - Kaishi_1 + I + 1) = Math.Sqrt(Math.Pow(XX1M + XX3, 2) + Math.Pow(YY1M - YY3, 2) + Math.Pow(Hight + Y1N / 2 * Math.Sin(I * Kakudo) * Math.Sin(Ina), 2))
            Next I
            ' Range 3 measures from (-XX1M, -YY1N) and is shifted by + 2 for the two repeated
            ' boundaries before it.
            For I = Kaishi_3 To Owari_3

                LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(I * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(I * Kakudo) * Math.Cos(Ina), 2))
                Kakudo1 = Math.Acos(Y1N / 2 * Math.Cos(I * Kakudo) / LJX)
                If I * Kakudo > PI Then
                    Kakudo1 = PI + (PI - Kakudo1)
                End If
                Kakudo1 = Kakudo1 - Kakudo2
                XX3 = LJX * Math.Cos(Kakudo1)
                YY3 = LJX * Math.Sin(Kakudo1)
                LXX(Sepa - Kaishi_1 + I + 2) = Math.Sqrt(Math.Pow(XX1M + XX3, 2) + Math.Pow(YY1N + YY3, 2) + Math.Pow(Hight + Y1N / 2 * Math.Sin(I * Kakudo) * Math.Sin(Ina), 2))
            Next I
            ' Range 4 measures from (X1N, -YY1N) and is shifted by + 3; angles beyond PI are
            ' mirrored as in range 1.
            For I = Kaishi_4 To Owari_4

                LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(I * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(I * Kakudo) * Math.Cos(Ina), 2))
                Kakudo1 = Math.Acos(Y1N / 2 * Math.Cos(I * Kakudo) / LJX)

                If I * Kakudo > PI And I * Kakudo <= 2 * PI Then
                    Kakudo1 = PI + (PI - Kakudo1)

                    If I * Kakudo > 2 * PI Then
                        Kakudo1 = 2 * PI + Kakudo1
                    End If
                End If
                Kakudo1 = Kakudo1 - Kakudo2
                XX3 = LJX * Math.Cos(Kakudo1)
                YY3 = LJX * Math.Sin(Kakudo1)
                LXX(Sepa - Kaishi_1 + I + 3) = Math.Sqrt(Math.Pow(X1N - XX3, 2) + Math.Pow(YY1N + YY3, 2) + Math.Pow(Hight + Y1N / 2 * Math.Sin(I * Kakudo) * Math.Sin(Ina), 2))
            Next I

            ' Panel 0 is laid out on a base of Y / 2. Slots 0 and 1 form the base segment. After
            ' that, each even slot repeats the fixed point (Y / 2, 0) and each odd slot holds a
            ' point from Zahyou_Keisan2 at Y / 2 - Ans1 across and Ans2 up. The first call uses
            ' CCL(3) and an angle of 0.
            XX(0, 0) = 0
            YY(0, 0) = 0
            XX(0, 1) = Y / 2
            YY(0, 1) = 0
            Zahyou_Keisan2(Y / 2, LXX(0), CCL(3), 0, 0, 0)
            XX(0, 2) = Y / 2
            YY(0, 2) = 0

            XX(0, 3) = (Y / 2) - (Ans1)
            YY(0, 3) = Ans2
            ' Area2 restarts from this first Ans4, and every later call adds its own, so Area2
            ' ends as the total over all four panels.
            Area2 = Ans4
            ' Ans3 is kept in Kakudo2 and passed back negated as the next call's angle, so the
            ' steps must run in index order.
            Kakudo2 = Ans3
            Dim X3 As Double
            Dim Y3 As Double
            Dim x4 As Double
            Dim Y4 As Double
            Dim AAAA As Double

            ' One step per pair of neighbouring LXX values, with L1 as the third length. When the
            ' loop ends, LI is the index of range 1's last point, which the closing call reads.
            For LI = 0 To Owari_1 + Sepa - Kaishi_1 - 1
                Zahyou_Keisan2(LXX(LI), LXX(LI + 1), L1, -Kakudo2, 0, 0)

                XX(0, LI * 2 + 4) = Y / 2
                YY(0, LI * 2 + 4) = 0

                XX(0, LI * 2 + 5) = (Y / 2) - (Ans1)
                YY(0, LI * 2 + 5) = Ans2
                Area2 = Area2 + Ans4
                Kakudo2 = Ans3
            Next LI
            ' Closes panel 0 against the X / 2 base with CCL(0).
            Zahyou_Keisan2(LXX(LI), X / 2, CCL(0), -Kakudo2, 0, 0)
            XX(0, LI * 2 + 4) = Y / 2
            YY(0, LI * 2 + 4) = 0

            XX(0, LI * 2 + 5) = (Y / 2) - (Ans1)
            YY(0, LI * 2 + 5) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3

            ' Kakudo32 keeps PI minus panel 0's last angle for rotating row 6 of LENG and WIDE.
            ' Kakudo2 is then zeroed so panel 1 starts from angle 0.
            Kakudo32 = PI - Kakudo2

            Kakudo2 = 0

            XX(1, 0) = 0
            YY(1, 0) = 0
            XX(1, 1) = X / 2
            YY(1, 1) = 0
            ' Panel 1 opens at the repeated boundary point that starts range 2. Kaishi_2S is that
            ' start index, so (LI - Kaishi_2S) * 2 + 4 restarts the slot numbering at 4 for this
            ' panel.
            Zahyou_Keisan2(X / 2, LXX(Kaishi_2 + Sepa - Kaishi_1 + 1), CCL(0), 0, 0, 0)
            XX(1, 2) = X / 2
            YY(1, 2) = 0

            XX(1, 3) = (X / 2) - (Ans1)
            YY(1, 3) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3
            Dim Kaishi_2S As Double
            Kaishi_2S = (Kaishi_2 - Kaishi_1 + Sepa + 1)
            For LI = (Kaishi_2 - Kaishi_1 + Sepa + 1) To (Owari_2 - Kaishi_1 + Sepa)

                Zahyou_Keisan2(LXX(LI), LXX(LI + 1), L1, -Kakudo2, 0, 0)
                XX(1, ((LI - Kaishi_2S) * 2) + 4) = X / 2
                YY(1, ((LI - Kaishi_2S) * 2) + 4) = 0

                XX(1, ((LI - Kaishi_2S) * 2) + 5) = (X / 2) - (Ans1)
                YY(1, ((LI - Kaishi_2S) * 2) + 5) = Ans2
                Area2 = Area2 + Ans4
                Kakudo2 = Ans3
            Next LI
            Zahyou_Keisan2(LXX(LI), Y / 2, CCL(1), -Kakudo2, 0, 0)
            XX(1, ((LI - Kaishi_2S) * 2) + 4) = X / 2
            YY(1, ((LI - Kaishi_2S) * 2) + 4) = 0

            XX(1, ((LI - Kaishi_2S) * 2) + 5) = (X / 2) - (Ans1)
            YY(1, ((LI - Kaishi_2S) * 2) + 5) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3

            Kakudo2 = 0

            ' Panel 2 is built on the Y / 2 base like panel 0, starting from CCL(1).
            XX(2, 0) = 0
            YY(2, 0) = 0
            XX(2, 1) = Y / 2
            YY(2, 1) = 0
            Zahyou_Keisan2(Y / 2, LXX(Kaishi_3 + Sepa - Kaishi_1 + 2), CCL(1), 0, 0, 0)
            XX(2, 2) = Y / 2
            YY(2, 2) = 0

            XX(2, 3) = (Y / 2) - (Ans1)
            YY(2, 3) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3
            Dim Kaishi_3S As Double

            Kaishi_3S = (Kaishi_3 - Kaishi_1 + Sepa + 2)

            For LI = (Kaishi_3 - Kaishi_1 + Sepa + 2) To (Owari_3 - Kaishi_1 + Sepa + 1)

                Zahyou_Keisan2(LXX(LI), LXX(LI + 1), L1, -Kakudo2, 0, 0)

                XX(2, ((LI - Kaishi_3S) * 2) + 4) = Y / 2
                YY(2, ((LI - Kaishi_3S) * 2) + 4) = 0

                XX(2, ((LI - Kaishi_3S) * 2) + 5) = (Y / 2) - (Ans1)
                YY(2, ((LI - Kaishi_3S) * 2) + 5) = Ans2
                Area2 = Area2 + Ans4
                Kakudo2 = Ans3
            Next LI
            Zahyou_Keisan2(LXX(LI), X / 2, CCL(2), -Kakudo2, 0, 0)
            XX(2, ((LI - Kaishi_3S) * 2) + 4) = Y / 2
            YY(2, ((LI - Kaishi_3S) * 2) + 4) = 0

            XX(2, ((LI - Kaishi_3S) * 2) + 5) = (Y / 2) - (Ans1)
            YY(2, ((LI - Kaishi_3S) * 2) + 5) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3

            ' Kakudo33 keeps the matching closing angle of panel 2, used to rotate row 8 of LENG
            ' and WIDE.
            Kakudo33 = PI - Kakudo2


            Kakudo2 = 0

            ' Panel 3 is built on the X / 2 base, starting from CCL(2) and closing with CCL(3).
            XX(3, 0) = 0
            YY(3, 0) = 0
            XX(3, 1) = X / 2
            YY(3, 1) = 0
            Zahyou_Keisan2(X / 2, LXX(Kaishi_4 + Sepa - Kaishi_1 + 3), CCL(2), 0, 0, 0)
            XX(3, 2) = X / 2
            YY(3, 2) = 0

            XX(3, 3) = (X / 2) - (Ans1)
            YY(3, 3) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3

            Dim Kaishi_4S As Double

            Kaishi_4S = (Kaishi_4 - Kaishi_1 + Sepa + 3)

            For LI = (Kaishi_4 - Kaishi_1 + Sepa + 3) To (Owari_4 - Kaishi_1 + Sepa + 2)

                Zahyou_Keisan2(LXX(LI), LXX(LI + 1), L1, -Kakudo2, 0, 0)

                XX(3, ((LI - Kaishi_4S) * 2) + 4) = X / 2
                YY(3, ((LI - Kaishi_4S) * 2) + 4) = 0

                XX(3, ((LI - Kaishi_4S) * 2) + 5) = (X / 2) - (Ans1)
                YY(3, ((LI - Kaishi_4S) * 2) + 5) = Ans2
                Area2 = Area2 + Ans4
                Kakudo2 = Ans3
            Next LI
            Zahyou_Keisan2(LXX(LI), Y / 2, CCL(3), -Kakudo2, 0, 0)
            XX(3, ((LI - Kaishi_4S) * 2) + 4) = X / 2
            YY(3, ((LI - Kaishi_4S) * 2) + 4) = 0

            XX(3, ((LI - Kaishi_4S) * 2) + 5) = (X / 2) - (Ans1)
            YY(3, ((LI - Kaishi_4S) * 2) + 5) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3
        Else

            ' Unwrapped case: the four ranges are walked directly. For Sepa = 16 they fill
            ' LXX(0..4), LXX(5..9), LXX(10..14) and LXX(15..19), reaching LXX's last slot.
            For I1 = Kaishi_1 To Owari_1

                LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(I1 * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(I1 * Kakudo) * Math.Cos(Ina), 2))
                Kakudo1 = Math.Acos(Y1N / 2 * Math.Cos(I1 * Kakudo) / LJX)
                Kakudo1 = Kakudo1 - Kakudo2
                XX3 = LJX * Math.Cos(Kakudo1)
                YY3 = LJX * Math.Sin(Kakudo1)
                LXX(I1 - Kaishi_1) = Math.Sqrt(Math.Pow(X1N - XX3, 2) + Math.Pow(YY1M - YY3, 2) + Math.Pow(Hight + Y1N / 2 * Math.Sin(I1 * Kakudo) * Math.Sin(Ina), 2))

            Next I1
            For I1 = Kaishi_2 To Owari_2
                LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(I1 * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(I1 * Kakudo) * Math.Cos(Ina), 2))
                Kakudo1 = Math.Acos(Y1N / 2 * Math.Cos(I1 * Kakudo) / LJX)

                If I1 * Kakudo > PI Then
                    Kakudo1 = PI + (PI - Kakudo1)
                End If

                Kakudo1 = Kakudo1 - Kakudo2
                XX3 = LJX * Math.Cos(Kakudo1)
                YY3 = LJX * Math.Sin(Kakudo1)
                LXX(I1 - Kaishi_1 + 1) = Math.Sqrt(Math.Pow(XX1M + XX3, 2) + Math.Pow(YY1M - YY3, 2) + Math.Pow(Hight + Y1N / 2 * Math.Sin(I1 * Kakudo) * Math.Sin(Ina), 2))
            Next I1

            For I1 = Kaishi_3 To Owari_3
                LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(I1 * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(I1 * Kakudo) * Math.Cos(Ina), 2))
                Kakudo1 = Math.Acos(Y1N / 2 * Math.Cos(I1 * Kakudo) / LJX)
                If I1 * Kakudo > PI Then
                    Kakudo1 = PI + (PI - Kakudo1)
                End If
                Kakudo1 = Kakudo1 - Kakudo2
                XX3 = LJX * Math.Cos(Kakudo1)
                YY3 = LJX * Math.Sin(Kakudo1)

                LXX(I1 - Kaishi_1 + 2) = Math.Sqrt(Math.Pow(XX1M + XX3, 2) + Math.Pow(YY1N + YY3, 2) + Math.Pow(Hight + Y1N / 2 * Math.Sin(I1 * Kakudo) * Math.Sin(Ina), 2))
            Next I1
            For I1 = Kaishi_4 To Owari_4

                LJX = Math.Sqrt(Math.Pow(Y1N / 2 * Math.Cos(I1 * Kakudo), 2) + Math.Pow(Y1N / 2 * Math.Sin(I1 * Kakudo) * Math.Cos(Ina), 2))
                Kakudo1 = Math.Acos(Y1N / 2 * Math.Cos(I1 * Kakudo) / LJX)
                ' Angles up to 2 * PI are mirrored from Acos; beyond 2 * PI one full turn is added
                ' instead.
                If I1 * Kakudo > PI And I1 * Kakudo <= 2 * PI Then
                    Kakudo1 = PI + (PI - Kakudo1)
                ElseIf I1 * Kakudo > 2 * PI Then
                    Kakudo1 = 2 * PI + Kakudo1
                End If
                Kakudo1 = Kakudo1 - Kakudo2
                XX3 = LJX * Math.Cos(Kakudo1)
                YY3 = LJX * Math.Sin(Kakudo1)

                LXX(I1 - Kaishi_1 + 3) = Math.Sqrt(Math.Pow(X1N - XX3, 2) + Math.Pow(YY1N + YY3, 2) + Math.Pow(Hight + Y1N / 2 * Math.Sin(I1 * Kakudo) * Math.Sin(Ina), 2))
            Next I1

            XX(0, 0) = 0
            YY(0, 0) = 0
            XX(0, 1) = Y / 2
            YY(0, 1) = 0
            ' Same panel 0 layout as the wrapped branch, with LXX indexed relative to Kaishi_1.
            Zahyou_Keisan2(Y / 2, LXX(0), CCL(3), 0, 0, 0)
            XX(0, 2) = Y / 2
            YY(0, 2) = 0

            XX(0, 3) = (Y / 2) - (Ans1)
            YY(0, 3) = Ans2
            Area2 = Ans4
            Kakudo2 = Ans3

            ' The lower bound Kaishi_1 - Kaishi_1 is 0; the loop makes Owari_1 - Kaishi_1 steps.
            For LI = Kaishi_1 - Kaishi_1 To Owari_1 - Kaishi_1 - 1

                Zahyou_Keisan2(LXX(LI), LXX(LI + 1), L1, -Kakudo2, 0, 0)

                XX(0, LI * 2 + 4) = Y / 2
                YY(0, LI * 2 + 4) = 0

                XX(0, LI * 2 + 5) = (Y / 2) - (Ans1)
                YY(0, LI * 2 + 5) = Ans2
                Area2 = Area2 + Ans4
                Kakudo2 = Ans3
            Next LI

            Zahyou_Keisan2(LXX(LI), X / 2, CCL(0), -Kakudo2, 0, 0)
            XX(0, LI * 2 + 4) = Y / 2
            YY(0, LI * 2 + 4) = 0

            XX(0, LI * 2 + 5) = (Y / 2) - (Ans1)
            YY(0, LI * 2 + 5) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3


            ' Kakudo32 is captured before Kakudo2 is zeroed for panel 1, exactly as in the other
            ' branch.
            Kakudo32 = PI - Kakudo2
            Kakudo2 = 0


            XX(1, 0) = 0
            YY(1, 0) = 0
            XX(1, 1) = X / 2
            YY(1, 1) = 0
            ' Kaishi_2 - Kaishi_1 + 1 points at the repeated boundary that opens range 2 in LXX.
            Zahyou_Keisan2(X / 2, LXX(Kaishi_2 - Kaishi_1 + 1), CCL(0), 0, 0, 0)
            XX(1, 2) = X / 2
            YY(1, 2) = 0

            XX(1, 3) = (X / 2) - (Ans1)
            YY(1, 3) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3
            Dim Kaishi_2S As Double
            Kaishi_2S = (Kaishi_2 - Kaishi_1 + 1)
            For LI = Kaishi_2S To (Owari_2 - Kaishi_1)
                Zahyou_Keisan2(LXX(LI), LXX(LI + 1), L1, -Kakudo2, 0, 0)

                XX(1, ((LI - Kaishi_2S) * 2) + 4) = X / 2
                YY(1, ((LI - Kaishi_2S) * 2) + 4) = 0

                XX(1, ((LI - Kaishi_2S) * 2) + 5) = (X / 2) - (Ans1)
                YY(1, ((LI - Kaishi_2S) * 2) + 5) = Ans2
                Area2 = Area2 + Ans4
                Kakudo2 = Ans3
            Next LI
            Zahyou_Keisan2(LXX(LI), Y / 2, CCL(1), -Kakudo2, 0, 0)
            XX(1, ((LI - Kaishi_2S) * 2) + 4) = X / 2
            YY(1, ((LI - Kaishi_2S) * 2) + 4) = 0

            XX(1, ((LI - Kaishi_2S) * 2) + 5) = (X / 2) - (Ans1)
            YY(1, ((LI - Kaishi_2S) * 2) + 5) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3

            Kakudo2 = 0
            XX(2, 0) = 0
            YY(2, 0) = 0
            XX(2, 1) = Y / 2
            YY(2, 1) = 0
            ' Panel 2 starts at the second repeated boundary, hence + 2.
            Zahyou_Keisan2(Y / 2, LXX(Kaishi_3 - Kaishi_1 + 2), CCL(1), 0, 0, 0)
            XX(2, 2) = Y / 2
            YY(2, 2) = 0


            XX(2, 3) = (Y / 2) - (Ans1)
            YY(2, 3) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3
            Dim Kaishi_3S As Double

            Kaishi_3S = (Kaishi_3 - Kaishi_1 + 2)

            For LI = Kaishi_3S To (Owari_3 - Kaishi_1 + 1)

                Zahyou_Keisan2(LXX(LI), LXX(LI + 1), L1, -Kakudo2, 0, 0)

                XX(2, ((LI - Kaishi_3S) * 2) + 4) = Y / 2
                YY(2, ((LI - Kaishi_3S) * 2) + 4) = 0

                XX(2, ((LI - Kaishi_3S) * 2) + 5) = (Y / 2) - (Ans1)
                YY(2, ((LI - Kaishi_3S) * 2) + 5) = Ans2
                Area2 = Area2 + Ans4
                Kakudo2 = Ans3
            Next LI
            Zahyou_Keisan2(LXX(LI), X / 2, CCL(2), -Kakudo2, 0, 0)
            XX(2, ((LI - Kaishi_3S) * 2) + 4) = Y / 2
            YY(2, ((LI - Kaishi_3S) * 2) + 4) = 0

            XX(2, ((LI - Kaishi_3S) * 2) + 5) = (Y / 2) - (Ans1)
            YY(2, ((LI - Kaishi_3S) * 2) + 5) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3

            Kakudo33 = PI - Kakudo2


            Kakudo2 = 0

            XX(3, 0) = 0
            YY(3, 0) = 0
            XX(3, 1) = X / 2
            YY(3, 1) = 0
            ' Panel 3 starts at the third repeated boundary, hence + 3.
            Zahyou_Keisan2(X / 2, LXX(Kaishi_4 - Kaishi_1 + 3), CCL(2), 0, 0, 0)
            XX(3, 2) = X / 2
            YY(3, 2) = 0

            XX(3, 3) = (X / 2) - (Ans1)
            YY(3, 3) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3

            Dim Kaishi_4S As Double
            Kaishi_4S = (Kaishi_4 - Kaishi_1 + 3)

            For LI = Kaishi_4S To (Owari_4 - Kaishi_1 + 2)

                Zahyou_Keisan2(LXX(LI), LXX(LI + 1), L1, -Kakudo2, 0, 0)

                XX(3, ((LI - Kaishi_4S) * 2) + 4) = X / 2
                YY(3, ((LI - Kaishi_4S) * 2) + 4) = 0

                XX(3, ((LI - Kaishi_4S) * 2) + 5) = (X / 2) - (Ans1)
                YY(3, ((LI - Kaishi_4S) * 2) + 5) = Ans2
                Area2 = Area2 + Ans4
                Kakudo2 = Ans3
            Next LI

            Zahyou_Keisan2(LXX(LI), Y / 2, CCL(3), -Kakudo2, 0, 0)

            XX(3, ((LI - Kaishi_4S) * 2) + 4) = X / 2
            YY(3, ((LI - Kaishi_4S) * 2) + 4) = 0
            XX(3, ((LI - Kaishi_4S) * 2) + 5) = (X / 2) - (Ans1)
            YY(3, ((LI - Kaishi_4S) * 2) + 5) = Ans2
            Area2 = Area2 + Ans4
            Kakudo2 = Ans3

        End If



        ' Area and Weigth are shared values: Area is set just before WeigthCalc and Weigth is read
        ' just after. The panel weight W2 must therefore be captured here, before Area is reused
        ' for the opening.
        Area = Area2
        WeigthCalc()
        Dim W2 As Double
        W2 = Weigth

        ' Turns panel 0's points into segments. Segment 0 joins the origin to the first computed
        ' point, and segment 1 is the base. Each loop step adds two segments: base point to
        ' computed point, then computed point back to slot I3 - 1, which is the base end on the
        ' first step and the previous computed point afterwards.
        X1(0, 0) = XX(0, 0)
        Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 3)
        Y2(0, 0) = YY(0, 3)
        X1(0, 1) = XX(0, 0)
        Y1(0, 1) = YY(0, 0)
        X2(0, 1) = XX(0, 1)
        Y2(0, 1) = YY(0, 1)

        Dim I3 As Short


        If Kaishi_1 > Owari_1 Then
            ' The bound covers every Zahyou_Keisan2 call for panel 0, including the closing one;
            ' in the Sepa = 16 example it is 12, and the last step writes segments 13 and 14.
            For I3 = 2 To ((Owari_1 + Sepa - Kaishi_1 + 1) * 2 + 2) Step 2

                X1(0, I3 + 1) = XX(0, I3)
                Y1(0, I3 + 1) = YY(0, I3)
                X2(0, I3 + 1) = XX(0, I3 + 1)
                Y2(0, I3 + 1) = YY(0, I3 + 1)
                X1(0, I3 + 2) = XX(0, I3 + 1)
                Y1(0, I3 + 2) = YY(0, I3 + 1)
                X2(0, I3 + 2) = XX(0, I3 - 1)
                Y2(0, I3 + 2) = YY(0, I3 - 1)
            Next I3
        Else
            For I3 = 2 To ((Owari_1 - Kaishi_1 + 1) * 2 + 2) Step 2

                X1(0, I3 + 1) = XX(0, I3)
                Y1(0, I3 + 1) = YY(0, I3)
                X2(0, I3 + 1) = XX(0, I3 + 1)
                Y2(0, I3 + 1) = YY(0, I3 + 1)
                X1(0, I3 + 2) = XX(0, I3 + 1)
                Y1(0, I3 + 2) = YY(0, I3 + 1)
                X2(0, I3 + 2) = XX(0, I3 - 1)
                Y2(0, I3 + 2) = YY(0, I3 - 1)
            Next I3

        End If
        Dim XXA1(2) As Double
        Dim YYA1(2) As Double
        Dim ANG1(2) As Double

        ' After the loop I3 is one step past the bound, so X1(0, I3) is the start of the last
        ' segment, the final computed point of panel 0 (XX(0, 13) in the example). That point
        ' becomes panel 1's origin, and RotationAng measures segment I3 - 1 into ANG1(0).
        XXA1(0) = X1(0, I3)
        YYA1(0) = Y1(0, I3)

        Xa11 = X1(0, I3 - 1)
        Ya11 = Y1(0, I3 - 1)
        Xa21 = X2(0, I3 - 1)
        Ya21 = Y2(0, I3 - 1)
        RotationAng()
        ANG1(0) = CNe

        ' Panel 1's first two segments are loaded into the shared Xa/Ya pairs, passed through
        ' Rotation, read back from the same variables, and offset by XXA1(0), which attaches panel
        ' 1 to the end of panel 0.
        Xa11 = XX(1, 0)
        Ya11 = YY(1, 0)
        Xa21 = XX(1, 3)
        Ya21 = YY(1, 3)
        Xa12 = XX(1, 0)
        Ya12 = YY(1, 0)
        Xa22 = XX(1, 1)
        Ya22 = YY(1, 1)
        Rotation()

        X1(1, 0) = Xa11 + XXA1(0)
        Y1(1, 0) = Ya11 + YYA1(0)
        X2(1, 0) = Xa21 + XXA1(0)
        Y2(1, 0) = Ya21 + YYA1(0)
        X1(1, 1) = Xa12 + XXA1(0)
        Y1(1, 1) = Ya12 + YYA1(0)
        X2(1, 1) = Xa22 + XXA1(0)
        Y2(1, 1) = Ya22 + YYA1(0)
        Dim I4 As Short

        ' Same two-segments-per-step pattern as panel 0, with each pair rotated and then offset by
        ' XXA1(0).
        For I4 = 2 To ((Owari_2 - Kaishi_2 + 1) * 2 + 2) Step 2
            Xa11 = XX(1, I4)
            Ya11 = YY(1, I4)

            Xa21 = XX(1, I4 + 1)
            Ya21 = YY(1, I4 + 1)

            Xa12 = XX(1, I4 + 1)
            Ya12 = YY(1, I4 + 1)

            Xa22 = XX(1, I4 - 1)
            Ya22 = YY(1, I4 - 1)
            Rotation()
            X1(1, I4 + 1) = Xa11 + XXA1(0)
            Y1(1, I4 + 1) = Ya11 + YYA1(0)
            X2(1, I4 + 1) = Xa21 + XXA1(0)
            Y2(1, I4 + 1) = Ya21 + YYA1(0)
            X1(1, I4 + 2) = Xa12 + XXA1(0)
            Y1(1, I4 + 2) = Ya12 + YYA1(0)
            X2(1, I4 + 2) = Xa22 + XXA1(0)
            Y2(1, I4 + 2) = Ya22 + YYA1(0)

        Next I4
        ' The end point of panel 1 and its last segment's direction become XXA1(1) and ANG1(1) for
        ' panel 2; panel 3 is chained from panel 2 the same way.
        XXA1(1) = X1(1, I4)
        YYA1(1) = Y1(1, I4)
        Xa11 = X1(1, I4 - 1)
        Ya11 = Y1(1, I4 - 1)
        Xa21 = X2(1, I4 - 1)
        Ya21 = Y2(1, I4 - 1)
        RotationAng()
        ANG1(1) = CNe

        Xa11 = XX(2, 0)
        Ya11 = YY(2, 0)
        Xa21 = XX(2, 3)
        Ya21 = YY(2, 3)

        Xa12 = XX(2, 0)
        Ya12 = YY(2, 0)
        Xa22 = XX(2, 1)
        Ya22 = YY(2, 1)
        Rotation()

        X1(2, 0) = Xa11 + XXA1(1)
        Y1(2, 0) = Ya11 + YYA1(1)
        X2(2, 0) = Xa21 + XXA1(1)
        Y2(2, 0) = Ya21 + YYA1(1)
        X1(2, 1) = Xa12 + XXA1(1)
        Y1(2, 1) = Ya12 + YYA1(1)
        X2(2, 1) = Xa22 + XXA1(1)
        Y2(2, 1) = Ya22 + YYA1(1)

        Dim I5 As Short
        For I5 = 2 To ((Owari_3 - Kaishi_3 + 1) * 2 + 2) Step 2
            Xa11 = XX(2, I5)
            Ya11 = YY(2, I5)

            Xa21 = XX(2, I5 + 1)
            Ya21 = YY(2, I5 + 1)

            Xa12 = XX(2, I5 + 1)
            Ya12 = YY(2, I5 + 1)

            Xa22 = XX(2, I5 - 1)
            Ya22 = YY(2, I5 - 1)
            Rotation()
            X1(2, I5 + 1) = Xa11 + XXA1(1)
            Y1(2, I5 + 1) = Ya11 + YYA1(1)
            X2(2, I5 + 1) = Xa21 + XXA1(1)
            Y2(2, I5 + 1) = Ya21 + YYA1(1)
            X1(2, I5 + 2) = Xa12 + XXA1(1)
            Y1(2, I5 + 2) = Ya12 + YYA1(1)
            X2(2, I5 + 2) = Xa22 + XXA1(1)
            Y2(2, I5 + 2) = Ya22 + YYA1(1)
        Next I5
        XXA1(2) = X1(2, I5)
        YYA1(2) = Y1(2, I5)
        Xa11 = X1(2, I5 - 1)
        Ya11 = Y1(2, I5 - 1)
        Xa21 = X2(2, I5 - 1)
        Ya21 = Y2(2, I5 - 1)
        RotationAng()
        ANG1(2) = CNe

        Xa11 = XX(3, 0)
        Ya11 = YY(3, 0)
        Xa21 = XX(3, 3)
        Ya21 = YY(3, 3)

        Xa12 = XX(3, 0)
        Ya12 = YY(3, 0)
        Xa22 = XX(3, 1)
        Ya22 = YY(3, 1)
        Rotation()

        X1(3, 0) = Xa11 + XXA1(2)
        Y1(3, 0) = Ya11 + YYA1(2)
        X2(3, 0) = Xa21 + XXA1(2)
        Y2(3, 0) = Ya21 + YYA1(2)

        X1(3, 1) = Xa12 + XXA1(2)
        Y1(3, 1) = Ya12 + YYA1(2)
        X2(3, 1) = Xa22 + XXA1(2)
        Y2(3, 1) = Ya22 + YYA1(2)

        Dim I6 As Short
        For I6 = 2 To ((Owari_4 - Kaishi_4 + 1) * 2 + 2) Step 2
            Xa11 = XX(3, I6)
            Ya11 = YY(3, I6)

            Xa21 = XX(3, I6 + 1)
            Ya21 = YY(3, I6 + 1)

            Xa12 = XX(3, I6 + 1)
            Ya12 = YY(3, I6 + 1)

            Xa22 = XX(3, I6 - 1)
            Ya22 = YY(3, I6 - 1)
            Rotation()
            X1(3, I6 + 1) = Xa11 + XXA1(2)
            Y1(3, I6 + 1) = Ya11 + YYA1(2)
            X2(3, I6 + 1) = Xa21 + XXA1(2)
            Y2(3, I6 + 1) = Ya21 + YYA1(2)
            X1(3, I6 + 2) = Xa12 + XXA1(2)
            Y1(3, I6 + 2) = Ya12 + YYA1(2)
            X2(3, I6 + 2) = Xa22 + XXA1(2)
            Y2(3, I6 + 2) = Ya22 + YYA1(2)

        Next I6

        ' Bounding box of every segment in rows 0 to 3 over indices 0 to DC + 2 (Sepa + 6). XMIN
        ' and YMIN start at 2000 and 1000 and only decrease, so they never end above those values.
        Dim ZZ As Short
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000
        For ZZ = 0 To 3
            For I = 0 To DC + 2
                If X1(ZZ, I) > XMAX Then XMAX = X1(ZZ, I)
                If Y1(ZZ, I) > YMAX Then YMAX = Y1(ZZ, I)
                If X1(ZZ, I) < XMIN Then XMIN = X1(ZZ, I)
                If Y1(ZZ, I) < YMIN Then YMIN = Y1(ZZ, I)
                If X2(ZZ, I) > XMAX Then XMAX = X2(ZZ, I)
                If Y2(ZZ, I) > YMAX Then YMAX = Y2(ZZ, I)
                If X2(ZZ, I) < XMIN Then XMIN = X2(ZZ, I)
                If Y2(ZZ, I) < YMIN Then YMIN = Y2(ZZ, I)
            Next I


        Next ZZ


        ' Shifts rows 0 to 3 so their smallest coordinates become 0. The corner-profile segments
        ' added later subtract the same XMIN and YMIN so they stay aligned with the panels.
        For ZZ = 0 To 3
            For I = 0 To DC + 2
                X1(ZZ, I) = X1(ZZ, I) - XMIN
                Y1(ZZ, I) = Y1(ZZ, I) - YMIN
                X2(ZZ, I) = X2(ZZ, I) - XMIN
                Y2(ZZ, I) = Y2(ZZ, I) - YMIN
            Next I
        Next ZZ

        ' Each extent gets 4 units of margin, and Red is one hundredth of the larger: extents of
        ' 396 by 196 become 400 and 200, so Red = 4.
        LENGXX = XMAX - XMIN
        WIDEXX = YMAX - YMIN
        LENGXX = LENGXX + 4
        WIDEXX = WIDEXX + 4

        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If
        Dim CAA As Double
        Dim tan3 As Double
        Dim tan4 As Double
        Dim AB1 As Double
        Dim BC1 As Double
        Dim CA1 As Double
        Dim Ra1 As Double
        Dim tanx As Double
        Dim tan1 As Double
        Dim tan2 As Double
        Dim tan5 As Double
        Dim Ina1 As Double
        Dim dTheta As Double
        Dim dThetaL As Double
        Dim dThetaR As Double

        ' CAA is the slope angle from 0 to the rim point (CB / 2 + J cos C - D2 / 2 sin C, Hight +
        ' D2 / 2 cos C). tan4 is the slope angle from CB to the opposite rim point (CB / 2 + J cos
        ' C + D2 / 2 sin C, Hight - D2 / 2 cos C). Both use plain Atan, so each lies in (-PI / 2,
        ' PI / 2).
        CA1 = CB / 2 + J * Math.Cos(cNozzle) - D2 / 2 * Math.Sin(cNozzle)
        BC1 = Hight + D2 / 2 * Math.Cos(cNozzle)

        CAA = Math.Atan(BC1 / CA1)

        AB1 = J * Math.Cos(cNozzle) + D2 / 2 * Math.Sin(cNozzle) - CB / 2
        tan3 = Hight - D2 / 2 * Math.Cos(cNozzle)
        tan4 = Math.Atan(tan3 / AB1)

        Dim L As Double
        L = CA / Sepa 'l 短い対角線の長さ
        ' DD is the circumference of the circle of diameter d and is the sheet width used for row
        ' 4.
        DD = d * PI

        For I = 0 To Sepa / 2
            Dim ab As Double
            Dim XX1F As Double
            Dim YY1F As Double
            LENG(2, I) = L * I
            LENG(3, I) = LENG(2, I)
            B3 = CA / 2 - L * I
            XX1F = BC1 - Math.Sqrt(Math.Pow(D1N / 2, 2) - Math.Pow(B3, 2))
            tanx = XX1F / Math.Sin(CAA) + Thick * 0.8 * Math.Tan(CAA)
            tan1 = XX1F / Math.Sin(CAA) - Thick * 0.2 * Math.Tan(CAA)
            YY1F = tan3 - Math.Sqrt(Math.Pow(D1N / 2, 2) - Math.Pow(B3, 2))
            tan2 = (YY1F) / Math.Sin(tan4) - Thick * 0.8 * Math.Tan(tan4)
            tan5 = (YY1F) / Math.Sin(tan4) + Thick * 0.2 * Math.Tan(tan4)

            ' Each width keeps the smaller of two candidates that differ only in adding or
            ' removing a share of Thick times the tangent. That is the - 0.2 candidate for row 2
            ' and the - 0.8 candidate for row 3 when the tangents are positive.
            If tan1 > tanx Then
                WIDE(2, I) = (tanx)
            Else
                WIDE(2, I) = (tan1)
            End If
            If tan5 > tan2 Then
                WIDE(3, I) = (tan2)
            Else
                WIDE(3, I) = (tan5)
            End If

            ' Rows 2 and 3 are completed by symmetry: LENG continues past CA / 2, and WIDE is
            ' mirrored about Sepa / 2.
            LENG(2, Sepa / 2 + I) = CA / 2 + LENG(2, I)
            LENG(3, Sepa / 2 + I) = LENG(2, Sepa / 2 + I)
            WIDE(2, Sepa - I) = WIDE(2, I)
            WIDE(3, Sepa - I) = WIDE(3, I)


            ' Rows 6 and 8 rotate the vector (L * I, circle offset / sine) by Kakudo32 and
            ' Kakudo33, the closing angles kept from panels 0 and 2. When LENG is 0 the Atan term
            ' is left out. Rows 7 and 9 keep the unrotated vector.
            LENG(6, I) = (LENG(2, I))


            WIDE(6, I) = Math.Abs(Math.Sqrt(Math.Pow(D1N / 2, 2) - Math.Pow(B3, 2)) / Math.Sin(CAA))

            ab = Math.Sqrt(Math.Pow(LENG(6, I), 2) + Math.Pow(WIDE(6, I), 2))

            If (LENG(6, I)) = 0 Then
                Ina1 = Kakudo32
            Else

                Ina1 = Kakudo32 + Math.Atan((WIDE(6, I)) / (LENG(6, I)))
            End If
            LENG(6, I) = ab * Math.Cos(Ina1)
            WIDE(6, I) = ab * Math.Sin(Ina1)

            LENG(7, I) = (LENG(2, I))
            WIDE(7, I) = Math.Abs(Math.Sqrt(Math.Pow(D1N / 2, 2) - Math.Pow(B3, 2)) / Math.Sin(CAA))

            LENG(8, I) = (LENG(2, I))
            WIDE(8, I) = Math.Abs(Math.Sqrt(Math.Pow(D1N / 2, 2) - Math.Pow(B3, 2)) / Math.Sin(tan4))

            ab = Math.Sqrt(Math.Pow(LENG(8, I), 2) + Math.Pow(WIDE(8, I), 2))

            If LENG(8, I) = 0 Then
                Ina1 = Kakudo33
            Else

                Ina1 = Kakudo33 + Math.Atan((WIDE(8, I)) / (LENG(8, I)))
            End If


            LENG(8, I) = ab * Math.Cos(Ina1)
            WIDE(8, I) = ab * Math.Sin(Ina1)

            LENG(9, I) = (LENG(2, I))
            WIDE(9, I) = Math.Abs(Math.Sqrt(Math.Pow(D1N / 2, 2) - Math.Pow(B3, 2)) / Math.Sin(tan4))

            ' Rows 0 and 1 are the opening's edges: row 0 starts at width 0 and row 1 at CB. LENG
            ' adds d / 2 times the drop in arcsine per step, since Atan(t / Sqrt(1 - t * t)) is
            ' arcsine. Because CA = d, the sum telescopes to d / 2 * (PI / 2 - asin(1 - 2 * I /
            ' Sepa)): for d = 100 and Sepa = 4, I = 1 gives 52.36.
            If I = 0 Then
                LENG(0, 0) = 0
                LENG(1, 0) = 0
                WIDE(0, 0) = 0
                WIDE(1, 0) = CB
            Else
                dTheta = ((CA / 2) - (L * (I - 1))) / (d / 2)

                dThetaL = Math.Atan(dTheta / (Math.Sqrt(-(dTheta * dTheta) + 1)))

                dTheta = ((CA / 2) - (L * I)) / (CA / 2)

                dThetaR = Math.Atan((dTheta) / (Math.Sqrt(-(dTheta * dTheta) + 1)))

                LENG(0, I) = LENG(0, I - 1) + d / 2 * (dThetaL - dThetaR)

                LENG(1, I) = LENG(0, I)

                ' Widths are measured from the I = 0 values of rows 2 and 3 and scaled by the
                ' cosine of each side's angle, with row 1 offset by CB.
                WIDE(0, I) = (WIDE(2, 0) - WIDE(2, I)) * Math.Cos(CAA)
                WIDE(1, I) = CB + (WIDE(3, 0) - WIDE(3, I)) * Math.Cos(tan4)
            End If
            ' D2DIS is 1, so Sqrt(1 - 1) is 0, 1 / 0 is positive infinity and Atan returns PI / 2.
            ' The mirror puts LENG(0, Sepa - I) at d * PI / 2 - LENG(0, I): continuing the
            ' example, I = 1 mirrors to 157.08 - 52.36 = 104.72, and the midpoint stays at d * PI
            ' / 4.
            Dim D2DIS As Double
            D2DIS = (1) / (1 / 1)
            dThetaR = Math.Atan((D2DIS) / (Math.Sqrt(-(D2DIS * D2DIS) + 1)))

            LENG(0, Sepa - I) = d * dThetaR - LENG(0, I)
            LENG(1, Sepa - I) = LENG(0, Sepa - I)
            WIDE(0, Sepa - I) = WIDE(0, I)
            WIDE(1, Sepa - I) = WIDE(1, I)
        Next I
        Dim S1 As Single
        Dim S2 As Single
        Dim C7 As Double
        Dim C8 As Double
        Dim Area5 As Double
        Dim Area6 As Double
        ' Trapezoid rule over the first half: each step adds the strip under row 1 and removes the
        ' strip under row 0, using the mean of neighbouring widths. Doubling the total covers the
        ' mirrored half.
        For I = 0 To Sepa / 2 - 1


            Area1 = Area1 + (LENG(1, I + 1) - LENG(1, I)) * (WIDE(1, I) + (WIDE(1, I + 1) - WIDE(1, I)) / 2)
            Area1 = Area1 - (LENG(0, I + 1) - LENG(0, I)) * (WIDE(0, I) + (WIDE(0, I + 1) - WIDE(0, I)) / 2)

        Next I
        Area1 = Area1 * 2

        ' Same Area and Weigth handoff as for the panels, now giving the weight of the opening
        ' sheet.
        Area = Area1
        WeigthCalc()
        Dim W1 As Double
        W1 = Weigth


        ' Maximum LENG and WIDE for rows 0 to 3, seeded from index 0; WIDEXmax(1) sets the height
        ' of the frame drawn in row 4.
        For ZZ = 0 To 3
            LENGXmax(ZZ) = LENG(ZZ, 0)
            WIDEXmax(ZZ) = WIDE(ZZ, 0)
            For I = 0 To Sepa

                If LENG(ZZ, I) > LENGXmax(ZZ) Then LENGXmax(ZZ) = LENG(ZZ, I)
                If WIDE(ZZ, I) > WIDEXmax(ZZ) Then WIDEXmax(ZZ) = WIDE(ZZ, I)
                If WIDE(ZZ, I) > WIDEXmax(ZZ) Then WIDEXmax(ZZ) = WIDE(ZZ, I)

            Next I
        Next ZZ

        II = 4
        ' Row 4 draws the opening on a sheet of width DD: segments 0..Sepa - 1 trace row 0, and
        ' Sepa..2 * Sepa - 1 trace row 1. Adding DD / 2 - LENG(0, Sepa) / 2 centres the curves;
        ' that offset is DD / 4, since LENG(0, Sepa) = d * PI / 2. The + 1 keeps a one-unit
        ' margin.
        For I = 0 To Sepa - 1
            X1(4, I) = LENG(0, I) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
            Y1(4, I) = WIDE(0, I) + 1
            X2(4, I) = LENG(0, I + 1) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
            Y2(4, I) = WIDE(0, I + 1) + 1
            X1(4, Sepa + I) = LENG(1, I) + DD / 2 - LENG(1, Sepa / 1) / 2 + 1
            Y1(4, Sepa + I) = WIDE(1, I) + 1
            X2(4, Sepa + I) = LENG(1, I + 1) + DD / 2 - LENG(1, Sepa / 1) / 2 + 1
            Y2(4, Sepa + I) = WIDE(1, I + 1) + 1

        Next I
        X1(4, Sepa + I) = LENG(0, 0) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y1(4, Sepa + I) = WIDE(0, 0) + 1
        X2(4, Sepa + I) = LENG(Int(0), 0) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y2(4, Sepa + I) = WIDE(1, 0) + 1

        X1(4, Sepa + I + 1) = LENG(0, Sepa) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y1(4, Sepa + I + 1) = WIDE(0, Sepa / 1) + 1
        X2(4, Sepa + I + 1) = LENG(0, Sepa) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y2(4, Sepa + I + 1) = WIDE(1, Sepa / 1) + 1
        X1(4, Sepa + I + 2) = DD / 2 + 1
        Y1(4, Sepa + I + 2) = 1
        X2(4, Sepa + I + 2) = DD / 2 + 1
        Y2(4, Sepa + I + 2) = WIDEXmax(1) + 1
        X1(4, Sepa + I + 3) = 1
        Y1(4, Sepa + I + 3) = 1
        X2(4, Sepa + I + 3) = DD + 1
        Y2(4, Sepa + I + 3) = 1
        X1(4, Sepa + I + 4) = 1
        Y1(4, Sepa + I + 4) = WIDEXmax(1) + 1
        X2(4, Sepa + I + 4) = DD + 1
        Y2(4, Sepa + I + 4) = WIDEXmax(1) + 1

        X1(4, Sepa + I + 5) = 1
        Y1(4, Sepa + I + 5) = 1
        X2(4, Sepa + I + 5) = 1
        Y2(4, Sepa + I + 5) = WIDEXmax(1) + 1

        X1(4, Sepa + I + 6) = DD + 1
        Y1(4, Sepa + I + 6) = 1
        X2(4, Sepa + I + 6) = DD + 1
        Y2(4, Sepa + I + 6) = WIDEXmax(1) + 1

        ' C8 is D2 exactly as typed, without the thickness adjustment applied earlier.
        C8 = Val(TxtD2.Text)
        Dim B2B As Double
        Dim B3B As Double
        Dim B4B As Double
        Dim B5B As Double
        Dim B44X1 As Double

        B4B = CB / 2 + J * Math.Cos(cNozzle) + C8 / 2 * Math.Cos(PI / 2 - cNozzle)
        B44X1 = Hight - C8 / 2 * Math.Sin(PI / 2 - cNozzle)
        B5B = CB
        Dim BamenH As Double
        Dim BamenP As Double

        BamenP = B44X1 / (B4B - B5B)
        Dim B21G As Double
        Dim B22G As Double

        Dim B11 As Short

        For I = 0 To Sepa / 4

            B4B = C8 / 2 * Math.Sin(Kakudo * I)

            B44X1 = Hight - C8 / 2 * Math.Cos(Kakudo * I) * Math.Sin(PI / 2 - cNozzle)

            If B4B >= d / 2 Then
                dCount4 = I - 1

                Exit For
            End If
            B5B = d / 2
            ' B3 and B21G are the slope and intercept of a line through (d / 2, 0). B2B, B3B and
            ' B4B are the a, b and c of its intersection with the circle x * x + y * y = (d / 2) *
            ' (d / 2).
            B3 = B44X1 / (B4B - B5B)
            B21G = -B3 * B5B
            B2B = 1 + Math.Pow(B3, 2)
            B3B = 2 * B3 * B21G
            B4B = Math.Pow(B21G, 2) - Math.Pow(d / 2, 2)
            ' B11 follows the sign of -b, so the chosen root is the one nearer zero. With b = -6
            ' and a square root of 2, the root is (6 - 2) / (2 * a) rather than (6 + 2) / (2 * a).
            If B3B < 0 Then
                B11 = 1
            Else
                B11 = -1
            End If
            B22G = (-B3B - B11 * Math.Sqrt(Math.Pow(B3B, 2) - 4 * B2B * B4B)) / (2 * B2B)

            B21G = B3 * B22G + B21G

            ' B6XY is the angle of the intersection point, so LENG(4, I) is the arc length d / 2 *
            ' angle around the main circle. WIDE(4, I) comes from the line through the tilted
            ' circle point and the CB edge, with slope BamenH and intercept BamenP.
            B6XY = Math.Atan(B21G / B22G)

            B4B = CB / 2 + J * Math.Cos(cNozzle) + C8 / 2 * Math.Cos(Kakudo * I) * Math.Cos(PI / 2 - cNozzle)

            B44X1 = Hight - C8 / 2 * Math.Cos(Kakudo * I) * Math.Sin(PI / 2 - cNozzle)

            B5B = CB

            BamenH = B44X1 / (B4B - B5B)
            BamenP = -BamenH * B5B

            B2XY = B21G

            B11X = (B2XY - BamenP) / BamenH

            WIDE(4, I) = B11X

            LENG(4, I) = d / 2 * B6XY

            ' The second half of row 4 mirrors the first at Sepa / 4 + 1 + I, measured back from d
            ' / 2 * PI.
            WIDE(4, (Sepa / 4) + 1 + I) = WIDE(4, I)
            LENG(4, (Sepa / 4) + 1 + I) = d / 2 * PI - LENG(4, I)

            ' LC(0, I) combines the intersection point, the width B11X measured from CB, and B2XY
            ' into one 3-D length; it is later the radius for corner rows 6 and 7.
            LC(0, I) = Math.Sqrt(Math.Pow((d / 2) - B22G, 2) + Math.Pow((B11X - CB), 2) + Math.Pow(B2XY, 2))
            dCount4 = I

        Next I

        Dim DCX As Double

        ' Correction row 4 is drawn into segment rows 0 and 1 from index Sepa * 2.25 + 7, after
        ' the panel segments. Each closing segment joins the last point to the start or end of row
        ' 1 of the opening.
        For I = 0 To dCount4 - 1
            X1(0, Sepa * 2.25 + 6 + 1 + I) = LENG(4, I) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
            Y1(0, Sepa * 2.25 + 6 + 1 + I) = WIDE(4, I) + 1
            X2(0, Sepa * 2.25 + 6 + 1 + I) = LENG(4, I + 1) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
            Y2(0, Sepa * 2.25 + 6 + 1 + I) = WIDE(4, I + 1) + 1
            X1(1, Sepa * 2.25 + 6 + 1 + I) = LENG(4, (Sepa / 4) + 1 + I) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1 + DCX
            Y1(1, Sepa * 2.25 + 6 + 1 + I) = WIDE(4, (Sepa / 4) + 1 + I) + 1
            X2(1, Sepa * 2.25 + 6 + 1 + I) = LENG(4, (Sepa / 4) + 1 + I + 1) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1 + DCX
            Y2(1, Sepa * 2.25 + 6 + 1 + I) = WIDE(4, (Sepa / 4) + 1 + I + 1) + 1
        Next I

        X1(0, Sepa * 2.25 + 6 + 1 + I) = LENG(4, I) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y1(0, Sepa * 2.25 + 6 + 1 + I) = WIDE(4, I) + 1
        X2(0, Sepa * 2.25 + 6 + 1 + I) = LENG(0, 0) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y2(0, Sepa * 2.25 + 6 + 1 + I) = WIDE(1, 0) + 1

        X1(1, Sepa * 2.25 + 6 + 1 + I) = LENG(4, (Sepa / 4) + 1 + I) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1 + DCX
        Y1(1, Sepa * 2.25 + 6 + 1 + I) = WIDE(4, (Sepa / 4) + 1 + I) + 1
        X2(1, Sepa * 2.25 + 6 + 1 + I) = LENG(0, Sepa / 1) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y2(1, Sepa * 2.25 + 6 + 1 + I) = WIDE(1, Sepa / 1) + 1

        Dim B4BB As Double
        Dim B4BB1 As Double

        B4BB = CB / 2 + J * Math.Cos(cNozzle) - C8 / 2 * Math.Cos(PI / 2 - cNozzle)
        B4BB1 = Hight + C8 / 2 * Math.Sin(PI / 2 - cNozzle)

        B5B = 0
        BamenP = B4BB1 / (B4BB - B5B)

        ' Second correction line, built the same way but through x = 0 instead of CB; it fills
        ' LENG and WIDE row 5, LC row 1 and dCount5.
        For I = 0 To Sepa / 4
            B4BB = C8 / 2 * Math.Sin(Kakudo * I)
            B4BB1 = Hight + C8 / 2 * Math.Cos(Kakudo * I) * Math.Sin(PI / 2 - cNozzle)

            If B4BB >= d / 2 Then
                dCount5 = I - 1

                Exit For
            End If
            B5B = d / 2
            BamenP = B4BB1 / (B4BB - B5B)
            B21G = -BamenP * B5B
            B2B = 1 + Math.Pow(BamenP, 2)
            B3B = 2 * BamenP * B21G
            B4B = Math.Pow(B21G, 2) - Math.Pow(d / 2, 2)

            If B3B < 0 Then
                B11 = 1
            Else
                B11 = -1
            End If
            B22G = (-B3B - B11 * Math.Sqrt((B3B * B3B) - 4 * B2B * B4B)) / (2 * B2B)

            B21G = BamenP * B22G + B21G

            B6XY = Math.Atan(B21G / B22G)

            B4BB = CB / 2 + J * Math.Cos(cNozzle) - C8 / 2 * Math.Cos(Kakudo * I) * Math.Cos(PI / 2 - cNozzle)
            B4BB1 = Hight + C8 / 2 * Math.Cos(Kakudo * I) * Math.Sin(PI / 2 - cNozzle)

            B5B = 0


            BamenH = B4BB1 / (B4BB - B5B)
            BamenP = -BamenH * B5B

            B2XY = B21G

            B11X = (B2XY - BamenP) / BamenH

            WIDE(5, I) = B11X

            LENG(5, I) = d / 2 * B6XY

            WIDE(5, Sepa / 4 + 1 + I) = WIDE(5, I)
            LENG(5, Sepa / 4 + 1 + I) = d / 2 * PI - LENG(5, I)


            LC(1, I) = Math.Sqrt(Math.Pow((d / 2) - B22G, 2) + Math.Pow((B11X), 2) + Math.Pow(B2XY, 2))
            dCount5 = I

        Next I

        ' Row 5 and its mirror go into segment row 4 from Sepa * 2.5 + 8 and Sepa * 2.75 + 9, each
        ' closed to an end of row 0 of the opening.
        For I = 0 To dCount5 - 1
            X1(4, Sepa * 2.5 + 6 + 2 + I) = LENG(5, I) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
            Y1(4, Sepa * 2.5 + 6 + 2 + I) = WIDE(5, I) + 1
            X2(4, Sepa * 2.5 + 6 + 2 + I) = LENG(5, I + 1) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
            Y2(4, Sepa * 2.5 + 6 + 2 + I) = WIDE(5, I + 1) + 1
        Next I
        X1(4, Sepa * 2.5 + 6 + 2 + I) = LENG(5, I) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y1(4, Sepa * 2.5 + 6 + 2 + I) = WIDE(5, I) + 1
        X2(4, Sepa * 2.5 + 6 + 2 + I) = LENG(0, 0) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y2(4, Sepa * 2.5 + 6 + 2 + I) = WIDE(0, 0) + 1

        For I = 0 To dCount5 - 1
            X1(4, Sepa * 2.75 + 6 + 3 + I) = LENG(5, Sepa / 4 + 1 + I) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
            Y1(4, Sepa * 2.75 + 6 + 3 + I) = WIDE(5, Sepa / 4 + 1 + I) + 1
            X2(4, Sepa * 2.75 + 6 + 3 + I) = LENG(5, Sepa / 4 + 1 + I + 1) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
            Y2(4, Sepa * 2.75 + 6 + 3 + I) = WIDE(5, Sepa / 4 + 1 + I + 1) + 1
        Next I
        X1(4, Sepa * 2.75 + 6 + 3 + I) = LENG(5, Sepa / 4 + 1 + I) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y1(4, Sepa * 2.75 + 6 + 3 + I) = WIDE(5, Sepa / 4 + 1 + I) + 1
        X2(4, Sepa * 2.75 + 6 + 3 + I) = LENG(0, Sepa / 1) + DD / 2 - LENG(0, Sepa / 1) / 2 + 1
        Y2(4, Sepa * 2.75 + 6 + 3 + I) = WIDE(0, Sepa / 1) + 1

        Dim B5BB As Double
        Dim B4BB2 As Double

        Dim DIS7 As Double
        ' For every second panel point, the slope m of its edge segment defines a line through the
        ' origin, met with the circle of radius LC(1, I / 2). With b = 0 the root is x = r /
        ' Sqrt(1 + m * m), negated when m is negative: m = 1, r = 10 gives (7.07, 7.07), and m =
        ' -1 gives (-7.07, 7.07).
        For I = 0 To Sepa / 4 Step 2 'Quater circle

            B4BB2 = YY(0, Sepa / 2 + 3 - I) / (XX(0, Sepa / 2 + 3 - I) - XX(0, Sepa / 2 + 2 - I))
            B5BB = 0
            B2B = 1 + Math.Pow(B4BB2, 2)
            B3B = 2 * B4BB2 * B5BB

            B4B = Math.Pow(B5BB, 2) - Math.Pow(LC(1, (I / 2)), 2)

            If B3B < 0 Then
                B11 = 1
            Else
                B11 = -1
            End If
            If B4BB2 < 0 Then
                B22G = -((-B3B - B11 * Math.Sqrt((B3B * B3B) - 4 * B2B * B4B)) / (2 * B2B))

            Else

                B22G = (-B3B - B11 * Math.Sqrt((B3B * B3B) - 4 * B2B * B4B)) / (2 * B2B)
            End If

            B21G = B4BB2 * B22G + B5BB

            XX(4, (I / 2)) = B22G + CB / 2
            YY(4, (I / 2)) = B21G

            If YY(4, (I / 2)) < 0 Then Exit For
        Next I
        dCount(0) = (I / 2) - 1

        For I = 0 To Sepa / 4 Step 2

            ' Corner row 5 uses panel 1's segment from slot I + 2 to I + 3 and is shifted by CA /
            ' 2.
            B4BB2 = YY(1, (I + 2) + 1) / (XX(1, (I + 2) + 1) - XX(1, (I + 2)))
            B5BB = 0

            B2B = 1 + Math.Pow(B4BB2, 2)
            B3B = 2 * B4BB2 * B5BB

            B4B = Math.Pow(B5BB, 2) - Math.Pow(LC(1, (I / 2)), 2)
            If B3B < 0 Then
                B11 = 1
            Else
                B11 = -1
            End If
            If B4BB2 < 0 Then

                B22G = -((-B3B - B11 * Math.Sqrt((B3B * B3B) - 4 * B2B * B4B)) / (2 * B2B))
            Else

                B22G = (-B3B - B11 * Math.Sqrt((B3B * B3B) - 4 * B2B * B4B)) / (2 * B2B)
            End If

            B21G = B4BB2 * B22G + B5BB

            XX(5, (I / 2)) = B22G + CA / 2
            YY(5, (I / 2)) = B21G

            If YY(5, (I / 2)) < 0 Then Exit For
        Next I
        dCount(1) = (I / 2) - 1


        ' Corner rows 6 and 7 repeat rows 4 and 5 for panels 2 and 3, with radii from LC(0).
        For I = 0 To Sepa / 4 Step 2

            B4BB2 = YY(2, Sepa / 2 + 3 - I) / (XX(2, Sepa / 2 + 3 - I) - XX(2, Sepa / 2 + 2 - I))
            B5BB = 0
            B2B = 1 + Math.Pow(B4BB2, 2)
            B3B = 2 * B4BB2 * B5BB
            B4B = Math.Pow(B5BB, 2) - Math.Pow(LC(0, (I / 2)), 2)


            If B3B < 0 Then
                B11 = 1
            Else
                B11 = -1
            End If
            If B4BB2 < 0 Then
                B22G = -(-B3B - B11 * Math.Sqrt((B3B * B3B) - 4 * B2B * B4B)) / (2 * B2B)

            Else

                B22G = (-B3B - B11 * Math.Sqrt((B3B * B3B) - 4 * B2B * B4B)) / (2 * B2B)
            End If

            B21G = B4BB2 * B22G + B5BB

            XX(6, (I / 2)) = B22G + CB / 2
            YY(6, (I / 2)) = B21G
            If YY(6, (I / 2)) < 0 Then Exit For
        Next I
        dCount(2) = (I / 2) - 1


        For I = 0 To Sepa / 4 Step 2

            B4BB2 = YY(3, (I + 2) + 1) / (XX(3, (I + 2) + 1) - XX(3, (I + 2)))
            B5BB = 0

            B2B = 1 + Math.Pow(B4BB2, 2)
            B3B = 2 * B4BB2 * B5BB
            B4B = Math.Pow(B5BB, 2) - Math.Pow(LC(0, (I / 2)), 2)


            If B3B < 0 Then
                B11 = 1
            Else
                B11 = -1
            End If
            If B4BB2 < 0 Then
                B22G = -(-B3B - B11 * Math.Sqrt((B3B * B3B) - 4 * B2B * B4B)) / (2 * B2B)

            Else

                B22G = (-B3B - B11 * Math.Sqrt((B3B * B3B) - 4 * B2B * B4B)) / (2 * B2B)
            End If

            B21G = B4BB2 * B22G + B5BB


            XX(7, (I / 2)) = B22G + CA / 2

            YY(7, (I / 2)) = B21G
            If YY(7, (I / 2)) < 0 Then Exit For
        Next I

        dCount(3) = (I / 2) - 1

        ' Corner row 4 becomes segments in row 0 from index Sepa * 3, shifted by the same XMIN and
        ' YMIN as the panels and closed to (CB / 2, 0).
        For I1 = 0 To dCount(0) - 1
            X1(0, Sepa * 3 + I1) = XX(4, I1) - XMIN
            Y1(0, Sepa * 3 + I1) = YY(4, I1) - YMIN
            X2(0, Sepa * 3 + I1) = XX(4, I1 + 1) - XMIN
            Y2(0, Sepa * 3 + I1) = YY(4, I1 + 1) - YMIN
        Next I1
        X1(0, Sepa * 3 + I1) = XX(4, I1) - XMIN
        Y1(0, Sepa * 3 + I1) = YY(4, I1) - YMIN
        X2(0, Sepa * 3 + I1) = CB / 2 - XMIN
        Y2(0, Sepa * 3 + I1) = -YMIN


        ' Corner rows 5 to 7 belong to panels 1 to 3, so each pair is rotated by Rotationb with
        ' that panel's ANG1, then offset by its XXA1 and YYA1 before the XMIN and YMIN shift. CNe
        ' is set inside the loop, and the closing segment after it uses whatever CNe then holds.
        For I1 = 0 To dCount(1) - 1
            Xa11 = XX(5, I1)
            Ya11 = YY(5, I1)
            Xa21 = XX(5, I1 + 1)
            Ya21 = YY(5, I1 + 1)
            CNe = ANG1(0)
            Rotationb()

            X1(1, Sepa * 3 + I1) = Xa11 + XXA1(0) - XMIN
            Y1(1, Sepa * 3 + I1) = Ya11 + YYA1(0) - YMIN
            X2(1, Sepa * 3 + I1) = Xa21 + XXA1(0) - XMIN
            Y2(1, Sepa * 3 + I1) = Ya21 + YYA1(0) - YMIN

        Next I1

        Xa11 = XX(5, I1)
        Ya11 = YY(5, I1)
        Xa21 = CA / 2
        Ya21 = 0
        Rotationb()
        X1(1, Sepa * 3 + I1) = Xa11 + XXA1(0) - XMIN
        Y1(1, Sepa * 3 + I1) = Ya11 + YYA1(0) - YMIN
        X2(1, Sepa * 3 + I1) = Xa21 + XXA1(0) - XMIN
        Y2(1, Sepa * 3 + I1) = Ya21 + YYA1(0) - YMIN


        For I1 = 0 To dCount(2) - 1
            Xa11 = XX(6, I1)
            Ya11 = YY(6, I1)
            Xa21 = XX(6, I1 + 1)
            Ya21 = YY(6, I1 + 1)
            CNe = ANG1(1)
            Rotationb()

            X1(2, Sepa * 3 + I1) = Xa11 + XXA1(1) - XMIN
            Y1(2, Sepa * 3 + I1) = Ya11 + YYA1(1) - YMIN
            X2(2, Sepa * 3 + I1) = Xa21 + XXA1(1) - XMIN
            Y2(2, Sepa * 3 + I1) = Ya21 + YYA1(1) - YMIN
        Next I1

        Xa11 = XX(6, I1)
        Ya11 = YY(6, I1)
        Xa21 = CB / 2
        Ya21 = 0
        Rotationb()
        X1(2, Sepa * 3 + I1) = Xa11 + XXA1(1) - XMIN
        Y1(2, Sepa * 3 + I1) = Ya11 + YYA1(1) - YMIN
        X2(2, Sepa * 3 + I1) = Xa21 + XXA1(1) - XMIN
        Y2(2, Sepa * 3 + I1) = Ya21 + YYA1(1) - YMIN


        For I1 = 0 To dCount(3) - 1

            Xa11 = XX(7, I1)
            Ya11 = YY(7, I1)
            Xa21 = XX(7, I1 + 1)
            Ya21 = YY(7, I1 + 1)
            CNe = ANG1(2)
            Rotationb()

            X1(3, Sepa * 3 + I1) = Xa11 + XXA1(2) - XMIN
            Y1(3, Sepa * 3 + I1) = Ya11 + YYA1(2) - YMIN
            X2(3, Sepa * 3 + I1) = Xa21 + XXA1(2) - XMIN
            Y2(3, Sepa * 3 + I1) = Ya21 + YYA1(2) - YMIN

        Next I1
        Xa11 = XX(7, I1)
        Ya11 = YY(7, I1)
        Xa21 = CA / 2
        Ya21 = 0
        Rotationb()
        X1(3, Sepa * 3 + I1) = Xa11 + XXA1(2) - XMIN
        Y1(3, Sepa * 3 + I1) = Ya11 + YYA1(2) - YMIN
        X2(3, Sepa * 3 + I1) = Xa21 + XXA1(2) - XMIN
        Y2(3, Sepa * 3 + I1) = Ya21 + YYA1(2) - YMIN

        I = Sepa
        Do While CA / 2 - LENG(7, I - Sepa / 2 - 1) < XX(5, 0) And WIDE(7, I - Sepa / 2 - 1) > YY(5, 0)

            X1(5, I) = CA / 2 - (LENG(7, I - Sepa / 2))
            Y1(5, I) = (WIDE(7, I - Sepa / 2))
            X2(5, I) = CA / 2 - (LENG(7, I - Sepa / 2 - 1))
            Y2(5, I) = (WIDE(7, I - Sepa / 2 - 1))

            I = I - 1
        Loop
        X1(5, I) = CA / 2 - (LENG(7, I - Sepa / 2))
        Y1(5, I) = (WIDE(7, I - Sepa / 2))
        X2(5, I) = (XX(5, 0))
        Y2(5, I) = (YY(5, 0))

        ' Copies the walked segments, mirrored in x and rotated by ANG1(0), into indices 0..Sepa -
        ' I. This must run before the next walk, which overwrites indices I..Sepa with the
        ' rotated, unmirrored segments.
        For I2 = 0 To Sepa - I
            Xa11 = (-X1(5, Sepa - I2))
            Ya11 = (Y1(5, Sepa - I2))
            Xa21 = (-X2(5, Sepa - I2))
            Ya21 = (Y2(5, Sepa - I2))
            CNe = ANG1(0)
            Rotationb()
            X1(5, I2) = Xa11 + XXA1(0) - XMIN
            Y1(5, I2) = Ya11 + YYA1(0) - YMIN
            X2(5, I2) = Xa21 + XXA1(0) - XMIN
            Y2(5, I2) = Ya21 + YYA1(0) - YMIN
        Next I2

        I = Sepa
        Do While CA / 2 - LENG(7, I - Sepa / 2 - 1) < XX(5, 0) And WIDE(7, I - Sepa / 2 - 1) > YY(5, 0)

            Xa11 = CA / 2 - (LENG(7, I - Sepa / 2))
            Ya11 = (WIDE(7, I - Sepa / 2))
            Xa21 = CA / 2 - (LENG(7, I - Sepa / 2 - 1))
            Ya21 = (WIDE(7, I - Sepa / 2 - 1))

            CNe = ANG1(0)
            Rotationb()


            X1(5, I) = Xa11 + XXA1(0) - XMIN
            Y1(5, I) = Ya11 + YYA1(0) - YMIN
            X2(5, I) = Xa21 + XXA1(0) - XMIN
            Y2(5, I) = Ya21 + YYA1(0) - YMIN

            I = I - 1
        Loop

        ' dCount(4) keeps the lowest index reached, and the report prints row 7 from Sepa down to
        ' it.
        dCount(4) = I


        Xa11 = CA / 2 - LENG(7, I - Sepa / 2)
        Ya11 = (WIDE(7, I - Sepa / 2))
        Xa21 = (XX(5, 0))
        Ya21 = (YY(5, 0))
        Rotationb()
        X1(5, I) = Xa11 + XXA1(0) - XMIN
        Y1(5, I) = Ya11 + YYA1(0) - YMIN
        X2(5, I) = Xa21 + XXA1(0) - XMIN
        Y2(5, I) = Ya21 + YYA1(0) - YMIN

        ' Same two passes for the other side, using row 9, the corner point (XX(7, 0), YY(7, 0))
        ' and ANG1(2), into segment row 6.
        I = Sepa
        Do While CA / 2 - LENG(9, I - Sepa / 2 - 1) < XX(7, 0) And WIDE(9, I - Sepa / 2 - 1) > YY(7, 0)

            X1(6, I) = CA / 2 - (LENG(9, I - Sepa / 2))
            Y1(6, I) = (WIDE(9, I - Sepa / 2))
            X2(6, I) = CA / 2 - (LENG(9, I - Sepa / 2 - 1))
            Y2(6, I) = (WIDE(9, I - Sepa / 2 - 1))

            I = I - 1
        Loop
        X1(6, I) = CA / 2 - (LENG(9, I - Sepa / 2))
        Y1(6, I) = (WIDE(9, I - Sepa / 2))
        X2(6, I) = (XX(7, 0))
        Y2(6, I) = (YY(7, 0))

        For I2 = 0 To Sepa - I
            Xa11 = (-X1(6, Sepa - I2))
            Ya11 = (Y1(6, Sepa - I2))
            Xa21 = (-X2(6, Sepa - I2))
            Ya21 = (Y2(6, Sepa - I2))
            CNe = ANG1(2)
            Rotationb()
            X1(6, I2) = Xa11 + XXA1(2) - XMIN
            Y1(6, I2) = Ya11 + YYA1(2) - YMIN
            X2(6, I2) = Xa21 + XXA1(2) - XMIN
            Y2(6, I2) = Ya21 + YYA1(2) - YMIN
        Next I2

        I = Sepa
        Do While CA / 2 - LENG(9, I - Sepa / 2 - 1) < XX(7, 0) And WIDE(9, I - Sepa / 2 - 1) > YY(7, 0)

            Xa11 = CA / 2 - (LENG(9, I - Sepa / 2))
            Ya11 = (WIDE(9, I - Sepa / 2))
            Xa21 = CA / 2 - (LENG(9, I - Sepa / 2 - 1))
            Ya21 = (WIDE(9, I - Sepa / 2 - 1))

            CNe = ANG1(2)
            Rotationb()


            X1(6, I) = Xa11 + XXA1(2) - XMIN
            Y1(6, I) = Ya11 + YYA1(2) - YMIN
            X2(6, I) = Xa21 + XXA1(2) - XMIN
            Y2(6, I) = Ya21 + YYA1(2) - YMIN

            I = I - 1
        Loop

        dCount(5) = (I)


        Xa11 = CA / 2 - LENG(9, I - Sepa / 2)
        Ya11 = (WIDE(9, I - Sepa / 2))

        Xa21 = (XX(7, 0))
        Ya21 = (YY(7, 0))
        Rotationb()
        X1(6, I) = Xa11 + XXA1(2) - XMIN
        Y1(6, I) = Ya11 + YYA1(2) - YMIN
        X2(6, I) = Xa21 + XXA1(2) - XMIN
        Y2(6, I) = Ya21 + YYA1(2) - YMIN

        ' LineCount repeats the second bound given to X1, Y1, X2 and Y2 at the top.
        ArcCount = 0
        PicCount = 5 + 1
        LineCount = Sepa * 3 + 9

        ' Area1 turns NaN when, for example, a square root receives a negative number. Error
        ' number 6 is then set directly and control jumps to Err_Renamed, so neither file is
        ' written.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo Err_Renamed
        End If

        ' The report lists the inputs, whichever of H and J was derived, the corner widths, both
        ' areas divided by 100, both weights divided by 1000 with MateN, X, Y and L1, followed by
        ' the point tables.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊＊　丸角ト管展開データ　＊＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.主管口径 mm 　           D1= " & TxtD1.Text)

        If RadioButton1.Checked Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.枝管口径 mm 　　         D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.角度 ゜                   C= " & TxtC.Text)
        ' This is the same test that decided whether H or J was derived, so the given value is
        ' printed here and the derived one further down.
        If Val(TxtH.Text) = 0 Then
            PrintLine(1, TAB(20), "4.中心軸長さ mm             J= " & TxtJ.Text)
        Else
            PrintLine(1, TAB(20), "4.高さ  mm                  H= " & TxtH.Text)
        End If

        PrintLine(1, TAB(20), "5.角倍率                    K= " & TxtK.Text)
        PrintLine(1, TAB(20), "6.口径分割数                S= " & TxtS.Text)

        If Val(TxtH.Text) = 0 Then
            PrintLine(1, TAB(20), "・高さ  mm                  H= " & Format(Hight, "###0.0"))
        Else
            PrintLine(1, TAB(20), "・中心軸長さ mm             J= " & Format(J, "###0.0"))
        End If
        PrintLine(1, TAB(20), "・角幅  mm                 X1= " & Format(XW1, "###0.0"))
        PrintLine(1, TAB(20), "・角幅  mm                 X2= " & Format(XX1, "###0.0"))
        PrintLine(1, TAB(20), "・角幅  mm                 Y1= " & Format(YW1, "###0.0"))
        PrintLine(1, TAB(20), "・角幅  mm                 Y2= " & Format(YY1, "###0.0"))
        PrintLine(1, TAB(20), "・主管開口展開面積 cm2  Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(W1 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・枝管展開面積 cm2      Area2= " & Format(Area2 / 100, "#######0"))

        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(W2 / 1000, "####0.##") & "(" & MateN & ")")

        PrintLine(1, TAB(20), "・展開角幅                  X= " & Format(X, "####0.0"))
        PrintLine(1, TAB(20), "・展開角幅                  Y= " & Format(Y, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm           L= " & Format(L1, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) ", TAB(50), "Y (mm)")


        ' Rows 0 and 1 are printed in full, 0 to Sepa.
        For ZZ = 0 To 1

            PrintLine(1)
            If ZZ = 0 Then

                PrintLine(1, TAB(20), "＊＊　主管データ（左側）　＊＊")
                PrintLine(1, TAB(20), "・円周長 (mm)                  " & Format(DD, "####0.0"))

            End If
            If ZZ = 1 Then
                PrintLine(1, TAB(20), "＊＊　主管データ（右側）　＊＊")
                PrintLine(1, TAB(20), "・円周長 (mm)                  " & Format(DD, "####0.0"))

            End If
            PrintLine(1)

            For I = 0 To Sepa
                Print(1, TAB(20), Str(I))
                PrintLine(1, TAB(30), Format(LENG(ZZ, I), "####0.0"), TAB(50), Format(WIDE(ZZ, I), "####0.0"))
            Next I
        Next ZZ

        PrintLine(1)


        ' Counts down so that row 5 is printed before row 4, each up to its own dCount5 or
        ' dCount4.
        For ZZ = 5 To 4 Step -1

            PrintLine(1)
            If ZZ = 4 Then
                PrintLine(1, TAB(20), "＊＊　主管データ（右側補正線）　＊＊")
                PrintLine(1)
                For I = 0 To dCount4
                    Print(1, TAB(20), Str(I))
                    PrintLine(1, TAB(30), Format(LENG(ZZ, I), "####0.0"), TAB(50), Format(WIDE(ZZ, I), "####0.0"))
                Next I
            End If

            If ZZ = 5 Then
                PrintLine(1, TAB(20), "＊＊　主管データ（左側補正線）　＊＊")
                PrintLine(1)

                For I = 0 To dCount5
                    Print(1, TAB(20), Str(I))
                    PrintLine(1, TAB(30), Format(LENG(ZZ, I), "####0.0"), TAB(50), Format(WIDE(ZZ, I), "####0.0"))
                Next I
            End If
        Next ZZ
        PrintLine(1)

        ' Rows 7 and 9 print only the part covered by the corner walks, from Sepa down to
        ' dCount(4) or dCount(5), renumbered from 0 and read at the walks' offset.
        For ZZ = 7 To 9 Step 2

            PrintLine(1)
            Select Case ZZ
                Case 7
                    PrintLine(1, TAB(20), "＊＊　枝管データ（左側平板切り欠き）　＊＊")
                    PrintLine(1)
                    For I = Sepa To dCount(4) Step -1
                        Print(1, TAB(20), Str(Sepa - I))
                        PrintLine(1, TAB(30), Format(LENG(ZZ, I - Sepa / 2), "####0.0"), TAB(50), Format(WIDE(ZZ, I - Sepa / 2), "####0.0"))
                    Next I
                Case 9
                    PrintLine(1, TAB(20), "＊＊　枝管データ（右側平板切り欠き）　＊＊")
                    PrintLine(1)
                    For I = Sepa To dCount(5) Step -1
                        Print(1, TAB(20), Str(Sepa - I))
                        PrintLine(1, TAB(30), Format(LENG(ZZ, I - Sepa / 2), "####0.0"), TAB(50), Format(WIDE(ZZ, I - Sepa / 2), "####0.0"))
                    Next I

            End Select
        Next ZZ

        ' Corner points from the quarter-circle loops, XX and YY rows 5 and 7, each up to its
        ' dCount.
        For ZZ = 5 To 7 Step 2

            PrintLine(1)
            Select Case ZZ
                Case 5
                    PrintLine(1, TAB(20), "＊＊　枝管データ（左側コーナー補正）　＊＊")
                    PrintLine(1)
                    For I = 0 To dCount(1)
                        Print(1, TAB(20), Str(I))
                        PrintLine(1, TAB(30), Format(XX(ZZ, I), "####0.0"), TAB(50), Format(YY(ZZ, I), "####0.0"))
                    Next I


                Case 7
                    PrintLine(1, TAB(20), "＊＊　枝管データ（右側コーナー補正）　＊＊")
                    PrintLine(1)
                    For I = 0 To dCount(3)
                        Print(1, TAB(20), Str(I))
                        PrintLine(1, TAB(30), Format(XX(ZZ, I), "####0.0"), TAB(50), Format(YY(ZZ, I), "####0.0"))

                    Next I

            End Select
        Next ZZ


        PrintLine(1)

        PrintLine(1, TAB(20), "＊＊　枝管本体展開データ　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "・稜線長さ")

        PrintLine(1, TAB(20), " No. ", TAB(50), "X (mm)")


        ' All Sepa + 4 entries of LXX, including each repeated boundary point.
        For I = 0 To Sepa + 3
            Print(1, TAB(20), Str(I))
            PrintLine(1, TAB(50), Format(LXX(I), "####0.0"))
        Next I


        FileClose(1)

        Print_C()

        Dim File_O As Short
        CC = 1

        ' SAVE.TMP records the form name, the fixed 1 and 8, the two RadioButton flags, then each
        ' of the eight inputs as an index line followed by the text exactly as typed.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FTokan6")
        PrintLine(1, 1) 'Unit  1=mm  2=inch
        PrintLine(1, 8) 'SIZE
        If RadioButton1.Checked Then
            PrintLine(1, 1) 'Outside
            PrintLine(1, 0) 'INSIDE
        Else

            PrintLine(1, 0) 'Outside
            PrintLine(1, 1) 'INSIDE
        End If

        PrintLine(1, 0)
        PrintLine(1, TxtD1.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtD2.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtC.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtH.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtJ.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtK.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 7)
        PrintLine(1, TxtT.Text)

        FileClose(1)

        File_S = 1


        Exit Sub
' FileClose(1) covers errors raised while either file was open; the handler then reports
' Err.Number through Err_Message and returns focus to TxtD1.
Err_Renamed:

        FileClose(1)
        Err_Message(Err.Number)


        TxtD1.Focus()

    End Sub

End Class
