''' <summary>
''' Computes the flat development of a plate piece that joins a rectangular opening to a round
''' opening of diameter D, set at height H and tilted by angles C1 and C2, then reports it, saves
''' the inputs and exports it as DXF. Button1 turns the ten boxes into ridge lengths, builds each of
''' the four side panels as a chain of triangles in XX/YY, places the panels end to end in the
''' shared X1/Y1/X2/Y2 segment arrays, and writes BANKIN.TMP and SAVE.TMP. Button3 draws those
''' arrays as DXF, but only after Button1 has set CC to 1. Clicking the picture redraws the plan
''' view into the same arrays and sets CC back to 0. Label clicks pass a box's text to the shared
''' calculator through Index and Cald, and Activated writes the result back.
''' </summary>
Public Class FKakuma5
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        '画面消去
        Me.Close()
    End Sub

    ''' <summary>
    ''' Index is the TabIndex of the box whose label was clicked, and Cald holds the calculator's
    ''' result. Each case number must therefore stay equal to that box's TabIndex, or the value
    ''' lands in the wrong box.
    ''' </summary>
    Private Sub FKakuma5_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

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
                TxtC1.Text = Cald
                TxtC1.Focus()
            Case 7
                TxtC2.Text = Cald
                TxtC2.Focus()
            Case 8
                TxtS.Text = Cald
                TxtS.Focus()
            Case 9
                TxtT.Text = Cald
                TxtT.Focus()
            Case 10
                ' Case 10 has no label. It restores the two radio buttons from Cald and Caldr, the
                ' order in which Button1_Click writes their 1/0 states after the 10 in SAVE.TMP.
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select

        ' Index 99 matches no case. Activations without a new label click, such as returning from
        ' another window, therefore leave the boxes untouched.
        Cald = "0"
        Index = 99

    End Sub

    ''' <summary>
    ''' Any runtime error, and a total area of zero, jumps to Err1. Err1 shows Err_Message for the
    ''' error number and puts focus back on TxtX1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err1

        Area = 0

        ' Sepa is the division count S of the round opening, and the quarter layout below assumes
        ' it divides by 4; S=12 gives three divisions per quarter. C1 and C2 are typed in degrees
        ' and converted to radians.
        Sepa = Val(TxtS.Text)
        CR = Val(TxtC1.Text) * Math.PI / 180

        Dim CT As Double = Val(TxtC2.Text) * Math.PI / 180

        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)

        ' Each quarter loop includes both of its end divisions, so every boundary division is
        ' measured twice, once from each adjacent corner. That gives Sepa+4 entries: with Sepa=12
        ' the quarters fill h1(0..3), h1(4..7), h1(8..11) and h1(12..15).
        Dim h1(Sepa + 3) As Single
        ' Per panel, XX/YY hold the fan built by Zahyou_Keisan2. From slot 2 on, even slots are
        ' the fixed fan point and odd slots are the computed points. The bound Sepa/2+7 (13 for
        ' Sepa=12) covers the last slot used, DC+1 = 11.
        ReDim XX(3, Sepa / 2 + 7)
        ReDim YY(3, Sepa / 2 + 7)

        ' Entering only X1 treats it as the full width: it is halved and written to both X1 and
        ' X2, so X1=600 with X2 blank becomes 300 and 300. Y1/Y2 get the same treatment, and
        ' because the boxes themselves change, SAVE.TMP stores the halves.
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            TxtX1.Text = Format(Val(TxtX1.Text) / 2, "")
            TxtX2.Text = TxtX1.Text
        End If

        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format(Val(TxtY1.Text) / 2, "")
            TxtY2.Text = TxtY1.Text
        End If

        ' The arc arrays shared with the drawing code are cut back to one entry with zero start
        ' and sweep, replacing what KEIJYOU left there.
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

        Dim Diameter As Double
        Dim Lx1, Lx2, Wx1, Wx2, D0, Xf, Y0, Yf, D As Double

        ' RadioButton1 marks D as 外径 in the report. The working diameter shrinks by one thickness
        ' and each width by 0.8 of it: D=200, T=2 and X1=100 give D=198 and D0=98.4.
        If RadioButton1.Checked = True Then
            D = Val(TxtD.Text) - Thick
            Lx1 = Val(TxtX1.Text)
            Lx2 = Val(TxtX2.Text)
            Wx1 = Val(TxtY1.Text)
            Wx2 = Val(TxtY2.Text)
            D0 = Lx1 - 0.8 * Thick
            Xf = Lx2 - 0.8 * Thick
            Y0 = Wx1 - 0.8 * Thick
            Yf = Wx2 - 0.8 * Thick

        Else
            ' The 内径 case grows the diameter by one thickness and each width by 0.2 of it: D=200,
            ' T=2 and X1=100 give D=202 and D0=100.4.
            D = Val(TxtD.Text) + Thick
            Lx1 = Val(TxtX1.Text)
            Lx2 = Val(TxtX2.Text)
            Wx1 = Val(TxtY1.Text)
            Wx2 = Val(TxtY2.Text)
            D0 = Lx1 + 0.2 * Thick
            Xf = Lx2 + 0.2 * Thick
            Y0 = Wx1 + 0.2 * Thick
            Yf = Wx2 + 0.2 * Thick
        End If

        ' X and Y are the full working widths, made of the two halves on each side. They are
        ' printed as 展開角幅 and halved again as the base of every panel.
        X = D0 + Xf
        Y = Y0 + Yf
        ' Each panel has Sepa/4 division triangles plus an opening and a closing triangle. DC is
        ' twice that count, so Sepa=12 gives (3+2)*2=10, the last even segment slot.
        DC = (Sepa / 4 + 2) * 2

        ' This is the arc length of one division of the working circle, printed as 分割円弧長さ; D=198
        ' with Sepa=12 gives about 51.8.
        Diameter = D * Math.PI / Sepa

        Dim Angle As Double = 2 * Math.PI / Sepa

        Dim i As Short
        ' Each quarter is measured from its own corner, offset by D0 or Xf along X and by Y0 or Yf
        ' along Y. Heiban_zahyou gets the radius, the division angle and both tilt angles, and the
        ' XC, YC and ZC it leaves are combined with Hight into a 3D distance.
        For i = 0 To Sepa / 4

            Call Heiban_zahyou(D / 2, i * Angle, CR, CT)

            h1(i) = Math.Sqrt((D0 + XC) ^ 2 + (Y0 - YC) ^ 2 + (Hight + ZC) ^ 2)

        Next
        ' This loop starts on the last division of the previous quarter, so that division is
        ' measured again from the next corner and stored one slot further on.
        For i = (Sepa / 4) To Sepa / 2
            Call Heiban_zahyou(D / 2, i * Angle, CR, CT)

            h1(i + 1) = Math.Sqrt((Xf - XC) ^ 2 + (Y0 - YC) ^ 2 + (Hight + ZC) ^ 2)

        Next
        For i = (Sepa / 2) To (Sepa * 3 / 4)
            Call Heiban_zahyou(D / 2, i * Angle, CR, CT)

            h1(i + 2) = Math.Sqrt((Xf - XC) ^ 2 + (Yf + YC) ^ 2 + (Hight + ZC) ^ 2)

        Next
        For i = (Sepa * 3 / 4) To Sepa
            Call Heiban_zahyou(D / 2, i * Angle, CR, CT)

            h1(i + 3) = Math.Sqrt((D0 + XC) ^ 2 + (Yf + YC) ^ 2 + (Hight + ZC) ^ 2)

        Next

        ' These four lengths are the sides shared between neighbouring panels. Szahyou(0) closes
        ' panel 0 and opens panel 1, and so on round to Szahyou(3), which closes panel 3 and opens
        ' panel 0. Entries 0 and 2 come straight from CR; entries 1 and 3 use Heiban_zahyou at
        ' angles π and 0.
        Dim Szahyou(3) As Single

        Szahyou(0) = Math.Sqrt((X / 2 - D0) ^ 2 + (Y0 - (D / 2) * Math.Cos(CR)) ^ 2 + (Hight + (D / 2) * Math.Sin(CR)) ^ 2)
        Call Heiban_zahyou(D / 2, Math.PI, CR, CT)
        Szahyou(1) = Math.Sqrt((Y / 2 - (Y0 - YC)) ^ 2 + (Xf - XC) ^ 2 + (Hight + ZC) ^ 2)
        Szahyou(2) = Math.Sqrt((X / 2 - D0) ^ 2 + (Yf - (D / 2) * Math.Cos(CR)) ^ 2 + (Hight - (D / 2) * Math.Sin(CR)) ^ 2)
        Call Heiban_zahyou(D / 2, 0, CR, CT)
        Szahyou(3) = Math.Sqrt((Y / 2 - (Y0 - YC)) ^ 2 + (D0 + XC) ^ 2 + (Hight + ZC) ^ 2)

        ReDim X1(3, DC + 2)
        ReDim Y1(3, DC + 2)
        ReDim X2(3, DC + 2)
        ReDim Y2(3, DC + 2)

        ' Panel 0's base runs from the origin to (Y/2, 0). Each Zahyou_Keisan2 call is given three
        ' side lengths and an angle. Ans1/Ans2 are read back as the new point's offset from the
        ' fan point, Ans3 as the angle passed, negated, into the next call, and Ans4 as the area
        ' added.
        XX(0, 0) = 0
        YY(0, 0) = 0
        XX(0, 1) = Y / 2
        YY(0, 1) = 0

        ' The opening triangle has sides Y/2, the first ridge h1(0) and Szahyou(3), the length
        ' shared with the end of panel 3.
        Zahyou_Keisan2((Y / 2), h1(0), Szahyou(3), 0, 0, 0)

        XX(0, 2) = Y / 2
        YY(0, 2) = 0
        XX(0, 3) = Y / 2 - Ans1
        YY(0, 3) = Ans2
        Area = Ans4
        Dim Aconst_z As Double
        Aconst_z = Ans3
        ' One triangle per division, with sides h1(i), h1(i+1) and the arc length, chained through
        ' Aconst_z. After the loop, i equals Sepa/4, this quarter's last ridge, which the closing
        ' triangle reuses.
        For i = 0 To (Sepa / 4) - 1

            Call Zahyou_Keisan2(h1(i), h1(i + 1), Diameter, -Aconst_z, 0, 0)

            XX(0, i * 2 + 4) = Y / 2
            YY(0, i * 2 + 4) = 0
            XX(0, i * 2 + 5) = Y / 2 - Ans1
            YY(0, i * 2 + 5) = Ans2
            Area = Area + Ans4
            Aconst_z = Ans3

        Next
        ' The closing triangle uses the last ridge, the other half-width X/2 and Szahyou(0). Its
        ' slots i*2+4 and i*2+5 come out at DC and DC+1.
        Call Zahyou_Keisan2(h1(i), X / 2, Szahyou(0), -Aconst_z, 0, 0)
        XX(0, i * 2 + 4) = Y / 2
        YY(0, i * 2 + 4) = 0
        XX(0, i * 2 + 5) = Y / 2 - Ans1
        YY(0, i * 2 + 5) = Ans2
        Area = Area + Ans4
        Aconst_z = Ans3

        ' The angle chain restarts at zero for every panel, because each panel is built on its own
        ' base and placed afterwards.
        Aconst_z = 0


        ' Panel 1 repeats the pattern on half-width X/2, from h1(Sepa/4+1) to h1(Sepa/2+1). Its
        ' slots are counted from j so they line up with panel 0's; for Sepa=12, j=4 and the ridges
        ' are h1(4..7).
        XX(1, 0) = 0
        YY(1, 0) = 0
        XX(1, 1) = X / 2
        YY(1, 1) = 0
        Call Zahyou_Keisan2(X / 2, h1((Sepa / 4) + 1), Szahyou(0), 0, 0, 0)
        XX(1, 2) = X / 2
        YY(1, 2) = 0
        XX(1, 3) = X / 2 - Ans1
        YY(1, 3) = Ans2
        Area = Area + Ans4
        Aconst_z = Ans3

        Dim j As Short
        j = Sepa / 4 + 1
        For i = j To Sepa / 2
            Call Zahyou_Keisan2(h1(i), h1(i + 1), Diameter, -Aconst_z, 0, 0)
            XX(1, (i - j) * 2 + 4) = X / 2
            YY(1, (i - j) * 2 + 4) = 0
            XX(1, (i - j) * 2 + 5) = X / 2 - Ans1
            YY(1, (i - j) * 2 + 5) = Ans2
            Area = Area + Ans4
            Aconst_z = Ans3
        Next
        ' After the loop, i is Sepa/2+1, so h1(i) is this quarter's last ridge. Szahyou(1) also
        ' opens panel 2.
        Call Zahyou_Keisan2(h1(i), Y / 2, Szahyou(1), -Aconst_z, 0, 0)
        XX(1, (i - j) * 2 + 4) = X / 2
        YY(1, (i - j) * 2 + 4) = 0
        XX(1, (i - j) * 2 + 5) = X / 2 - Ans1
        YY(1, (i - j) * 2 + 5) = Ans2
        Area = Area + Ans4
        Aconst_z = Ans3

        Aconst_z = 0

        ' Panel 2 uses h1(Sepa/2+2) to h1(Sepa*3/4+2), which is h1(8..11) for Sepa=12, and closes
        ' on Szahyou(2).
        XX(2, 0) = 0
        YY(2, 0) = 0
        XX(2, 1) = Y / 2
        YY(2, 1) = 0
        Call Zahyou_Keisan2(Y / 2, h1(Sepa / 2 + 2), Szahyou(1), 0, 0, 0)
        XX(2, 2) = Y / 2
        YY(2, 2) = 0
        XX(2, 3) = Y / 2 - Ans1
        YY(2, 3) = Ans2
        Area = Area + Ans4
        Aconst_z = Ans3

        j = Sepa / 2 + 2
        For i = j To (Sepa * 3 / 4) + 1
            Call Zahyou_Keisan2(h1(i), h1(i + 1), Diameter, -Aconst_z, 0, 0)
            XX(2, (i - j) * 2 + 4) = Y / 2
            YY(2, (i - j) * 2 + 4) = 0
            XX(2, (i - j) * 2 + 5) = Y / 2 - Ans1
            YY(2, (i - j) * 2 + 5) = Ans2
            Area = Area + Ans4
            Aconst_z = Ans3
        Next

        Call Zahyou_Keisan2(h1(i), X / 2, Szahyou(2), -Aconst_z, 0, 0)
        XX(2, (i - j) * 2 + 4) = Y / 2
        YY(2, (i - j) * 2 + 4) = 0
        XX(2, (i - j) * 2 + 5) = Y / 2 - Ans1
        YY(2, (i - j) * 2 + 5) = Ans2
        Area = Area + Ans4
        Aconst_z = Ans3

        Aconst_z = 0


        ' Panel 3 uses h1(Sepa*3/4+3) to h1(Sepa+3), which is h1(12..15) for Sepa=12. It closes on
        ' Szahyou(3), the length panel 0 opened with.
        XX(3, 0) = 0
        YY(3, 0) = 0
        XX(3, 1) = X / 2
        YY(3, 1) = 0

        Call Zahyou_Keisan2(X / 2, h1(Sepa * 3 / 4 + 3), Szahyou(2), 0, 0, 0)
        XX(3, 2) = X / 2
        YY(3, 2) = 0
        XX(3, 3) = X / 2 - Ans1
        YY(3, 3) = Ans2
        Area = Area + Ans4
        Aconst_z = Ans3

        j = Sepa * 3 / 4 + 3
        For i = j To Sepa + 2

            Call Zahyou_Keisan2(h1(i), h1(i + 1), Diameter, -Aconst_z, 0, 0)
            XX(3, (i - j) * 2 + 4) = X / 2
            YY(3, (i - j) * 2 + 4) = 0
            XX(3, (i - j) * 2 + 5) = X / 2 - Ans1
            YY(3, (i - j) * 2 + 5) = Ans2
            Area = Area + Ans4
            Aconst_z = Ans3

        Next

        Call Zahyou_Keisan2(h1(i), Y / 2, Szahyou(3), -Aconst_z, 0, 0)
        XX(3, (i - j) * 2 + 4) = X / 2
        YY(3, (i - j) * 2 + 4) = 0
        XX(3, (i - j) * 2 + 5) = X / 2 - Ans1
        YY(3, (i - j) * 2 + 5) = Ans2
        Area = Area + Ans4
        Aconst_z = Ans3

        ' This is called only once Area holds the sum over all four panels; Weigth, printed below,
        ' is read after this call.
        Call WeigthCalc()

        ' Panel 0 keeps its own coordinates. Segment 0 runs from the origin to the first computed
        ' point, and segment 1 is the base.
        X1(0, 0) = XX(0, 0)
        Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 3)
        Y2(0, 0) = YY(0, 3)

        X1(0, 1) = XX(0, 0)
        Y1(0, 1) = YY(0, 0)
        X2(0, 1) = XX(0, 1)
        Y2(0, 1) = YY(0, 1)
        ' For each fan step, slot i+1 joins fan point XX(i) to the new point XX(i+1), and slot i+2
        ' joins the new point to the previous one, XX(i-1); for i=2 that previous point is the
        ' base end. With DC=10 the last slots written are 11 and 12, which is why the segment
        ' arrays reach DC+2.
        For i = 2 To DC Step 2

            X1(0, i + 1) = XX(0, i)
            Y1(0, i + 1) = YY(0, i)
            X2(0, i + 1) = XX(0, i + 1)
            Y2(0, i + 1) = YY(0, i + 1)
            X1(0, i + 2) = XX(0, i + 1)
            Y1(0, i + 2) = YY(0, i + 1)
            X2(0, i + 2) = XX(0, i - 1)
            Y2(0, i + 2) = YY(0, i - 1)

        Next
        ' After the loop, i is DC+2, so XNe/YNe is panel 0's last point and Xa11..Ya21 its last
        ' fan segment. RotationAng is run on that segment before the next panel is rotated.
        XNe = X1(0, i)
        YNe = Y1(0, i)
        Xa11 = X1(0, i - 1)
        Ya11 = Y1(0, i - 1)
        Xa21 = X2(0, i - 1)
        Ya21 = Y2(0, i - 1)
        Call RotationAng()

        ' Panel 1's points pass through Rotation two segments at a time (Xa11..Ya21 and
        ' Xa12..Ya22, read back after the call). They are then shifted by XNe/YNe, so panel 1
        ' starts at panel 0's last point.
        Xa11 = XX(1, 0)
        Ya11 = YY(1, 0)
        Xa21 = XX(1, 3)
        Ya21 = YY(1, 3)
        Xa12 = XX(1, 0)
        Ya12 = YY(1, 0)
        Xa22 = XX(1, 1)
        Ya22 = YY(1, 1)
        Call Rotation()
        X1(1, 0) = Xa11 + XNe
        Y1(1, 0) = Ya11 + YNe
        X2(1, 0) = Xa21 + XNe
        Y2(1, 0) = Ya21 + YNe
        X1(1, 1) = Xa12 + XNe
        Y1(1, 1) = Ya12 + YNe
        X2(1, 1) = Xa22 + XNe
        Y2(1, 1) = Ya22 + YNe
        ' Same slot pattern as panel 0, with every pair rotated and then shifted by the same
        ' anchor point.
        For i = 2 To DC Step 2
            Xa11 = XX(1, i)
            Ya11 = YY(1, i)
            Xa21 = XX(1, i + 1)
            Ya21 = YY(1, i + 1)
            Xa12 = XX(1, i + 1)
            Ya12 = YY(1, i + 1)
            Xa22 = XX(1, i - 1)
            Ya22 = YY(1, i - 1)
            Call Rotation()
            X1(1, i + 1) = Xa11 + XNe
            Y1(1, i + 1) = Ya11 + YNe
            X2(1, i + 1) = Xa21 + XNe
            Y2(1, i + 1) = Ya21 + YNe
            X1(1, i + 2) = Xa12 + XNe
            Y1(1, i + 2) = Ya12 + YNe
            X2(1, i + 2) = Xa22 + XNe
            Y2(1, i + 2) = Ya22 + YNe

        Next
        ' Panel 1's last point and last segment become the anchor for panel 2, chaining the panels
        ' 0, 1, 2, 3.
        XNe = X1(1, i)
        YNe = Y1(1, i)
        Xa11 = X1(1, i - 1)
        Ya11 = Y1(1, i - 1)
        Xa21 = X2(1, i - 1)
        Ya21 = Y2(1, i - 1)
        Call RotationAng()


        ' Panel 2 is placed like panel 1, anchored at panel 1's end.
        Xa11 = XX(2, 0)
        Ya11 = YY(2, 0)
        Xa21 = XX(2, 3)
        Ya21 = YY(2, 3)
        Xa12 = XX(2, 0)
        Ya12 = YY(2, 0)
        Xa22 = XX(2, 1)
        Ya22 = YY(2, 1)
        Call Rotation()
        X1(2, 0) = Xa11 + XNe
        Y1(2, 0) = Ya11 + YNe
        X2(2, 0) = Xa21 + XNe
        Y2(2, 0) = Ya21 + YNe
        X1(2, 1) = Xa12 + XNe
        Y1(2, 1) = Ya12 + YNe
        X2(2, 1) = Xa22 + XNe
        Y2(2, 1) = Ya22 + YNe
        For i = 2 To DC Step 2
            Xa11 = XX(2, i)
            Ya11 = YY(2, i)
            Xa21 = XX(2, i + 1)
            Ya21 = YY(2, i + 1)
            Xa12 = XX(2, i + 1)
            Ya12 = YY(2, i + 1)
            Xa22 = XX(2, i - 1)
            Ya22 = YY(2, i - 1)
            Call Rotation()
            X1(2, i + 1) = Xa11 + XNe
            Y1(2, i + 1) = Ya11 + YNe
            X2(2, i + 1) = Xa21 + XNe
            Y2(2, i + 1) = Ya21 + YNe
            X1(2, i + 2) = Xa12 + XNe
            Y1(2, i + 2) = Ya12 + YNe
            X2(2, i + 2) = Xa22 + XNe
            Y2(2, i + 2) = Ya22 + YNe
        Next
        XNe = X1(2, i)
        YNe = Y1(2, i)
        Xa11 = X1(2, i - 1)
        Ya11 = Y1(2, i - 1)
        Xa21 = X2(2, i - 1)
        Ya21 = Y2(2, i - 1)
        Call RotationAng()


        ' Panel 3 is placed the same way, anchored at panel 2's end; nothing is anchored to panel
        ' 3's end.
        Xa11 = XX(3, 0)
        Ya11 = YY(3, 0)
        Xa21 = XX(3, 3)
        Ya21 = YY(3, 3)
        Xa12 = XX(3, 0)
        Ya12 = YY(3, 0)
        Xa22 = XX(3, 1)
        Ya22 = YY(3, 1)
        Call Rotation()
        X1(3, 0) = Xa11 + XNe
        Y1(3, 0) = Ya11 + YNe
        X2(3, 0) = Xa21 + XNe
        Y2(3, 0) = Ya21 + YNe
        X1(3, 1) = Xa12 + XNe
        Y1(3, 1) = Ya12 + YNe
        X2(3, 1) = Xa22 + XNe
        Y2(3, 1) = Ya22 + YNe
        For i = 2 To DC Step 2
            Xa11 = XX(3, i)
            Ya11 = YY(3, i)
            Xa21 = XX(3, i + 1)
            Ya21 = YY(3, i + 1)
            Xa12 = XX(3, i + 1)
            Ya12 = YY(3, i + 1)
            Xa22 = XX(3, i - 1)
            Ya22 = YY(3, i - 1)
            Call Rotation()
            X1(3, i + 1) = Xa11 + XNe
            Y1(3, i + 1) = Ya11 + YNe
            X2(3, i + 1) = Xa21 + XNe
            Y2(3, i + 1) = Ya21 + YNe
            X1(3, i + 2) = Xa12 + XNe
            Y1(3, i + 2) = Ya12 + YNe
            X2(3, i + 2) = Xa22 + XNe
            Y2(3, i + 2) = Ya22 + YNe
        Next

        ' Setuzokuhosei runs on the finished segment arrays before their extent is measured.
        Call Setuzokuhosei()

        ' The scan starts from seeds of 0 for the maxima and 2000/1000 for the minima. It covers
        ' both ends of every segment, slots 0 to DC+2, in all four panels.
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000

        Dim j1 As Short
        For j1 = 0 To 3
            For i = 0 To DC + 2
                If X1(j1, i) > XMAX Then
                    XMAX = X1(j1, i)
                End If

                If Y1(j1, i) > YMAX Then
                    YMAX = Y1(j1, i)
                End If

                If X1(j1, i) < XMIN Then
                    XMIN = X1(j1, i)
                End If

                If Y1(j1, i) < YMIN Then
                    YMIN = Y1(j1, i)
                End If

                If X2(j1, i) > XMAX Then
                    XMAX = X2(j1, i)
                End If

                If Y2(j1, i) > YMAX Then
                    YMAX = Y2(j1, i)
                End If

                If X2(j1, i) < XMIN Then
                    XMIN = X2(j1, i)
                End If

                If Y2(j1, i) < YMIN Then
                    YMIN = Y2(j1, i)
                End If

            Next
        Next
        ' Every point is shifted so the smallest X and Y become 0.
        For j1 = 0 To 3
            For i = 0 To DC + 2
                X1(j1, i) = X1(j1, i) - XMIN
                Y1(j1, i) = Y1(j1, i) - YMIN
                X2(j1, i) = X2(j1, i) - XMIN
                Y2(j1, i) = Y2(j1, i) - YMIN
            Next
        Next

        ' A 4-unit margin is added to each extent, and Red is the larger extent over 100: extents
        ' 850 by 400 give LENGXX=854 and Red=8.54.
        LENGXX = XMAX - XMIN
        WIDEXX = YMAX - YMIN
        LENGXX = LENGXX + 4
        WIDEXX = WIDEXX + 4

        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If

        ' These counts are read by the drawing code: no arcs, PicCount 3, and DC+2 as the last
        ' segment slot.
        ArcCount = 0
        PicCount = 3
        LineCount = DC + 2

        ' A zero total area is reported as error 6 through Err1, before either output file is
        ' opened.
        If Area = 0 Then
            Err.Number = 6
            GoTo Err1
        End If

        ' The report lists the inputs as typed, then area (Area/100 for the cm² line), mass
        ' (Weigth/1000 for the kg line, with MateN), the widths X and Y, the division arc length
        ' and the ridge table.
        FileOpen(1, Pathf + "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　角丸_5 展開データ（変心可）　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.角幅  mm                 X1= " + TxtX1.Text)
        PrintLine(1, TAB(20), "2.角幅  mm                 X2= " + TxtX2.Text)
        PrintLine(1, TAB(20), "3.角幅  mm                 Y1= " + TxtY1.Text)
        PrintLine(1, TAB(20), "4.角幅  mm                 Y2= " + TxtY2.Text)
        ' Print leaves the line open, so the 外径/内径 marker ends up on the same line as D.
        Print(1, TAB(20), "5.口径  mm                  D= " + TxtD.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "6.高さ  mm                  H= " + TxtH.Text)
        PrintLine(1, TAB(20), "7.角度  °                 C1= " + TxtC1.Text)
        PrintLine(1, TAB(20), "8.角度  °                 C2= " + TxtC2.Text)
        PrintLine(1, TAB(20), "9.口径分割数                S= " + TxtS.Text)
        PrintLine(1, TAB(20), "10.板厚                     T= " + TxtT.Text)
        PrintLine(1, TAB(20), "・展開面積  cm2          Area= " + Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " + Format(Weigth / 1000, "####0.##") + "(" + MateN + ")")
        PrintLine(1, TAB(20), "・展開角幅                  X= " + Format(X, "####0.0"))
        PrintLine(1, TAB(20), "・展開角幅                  Y= " + Format(Y, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm           L= " + Format(Diameter, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), "・稜線長さ")
        PrintLine(1, TAB(20), " No. ", TAB(50), "X (mm)")

        ' All Sepa+4 stored ridges are listed, so each boundary division appears twice, once per
        ' adjacent corner.
        For i = 0 To Sepa + 3
            Print(1, TAB(20), Format(i, "##0"))
            PrintLine(1, TAB(50), Format(h1(i), "####0.0"))

        Next
        FileClose(1)

        ' CC becomes 1 only here, after the report is written; Button3_Click will not export while
        ' CC is 0.
        Call Print_C()
        CC = 1
        ' SAVE.TMP holds the form name, a 1 and a 10, the two radio states as 1/0, then each box
        ' as a case number line followed by its text. The numbers match the cases in
        ' FKakuma5_Activated.
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FKakuma5")
        PrintLine(1, (1))
        PrintLine(1, (10))
        If RadioButton1.Checked = True Then
            PrintLine(1, (1))
            PrintLine(1, (0))
        Else
            PrintLine(1, (0))
            PrintLine(1, (1))
        End If
        PrintLine(1, (0))
        PrintLine(1, TxtX1.Text)
        PrintLine(1, (1))
        PrintLine(1, TxtX2.Text)
        PrintLine(1, (2))
        PrintLine(1, TxtY1.Text)
        PrintLine(1, (3))
        PrintLine(1, TxtY2.Text)
        PrintLine(1, (4))
        PrintLine(1, TxtD.Text)
        PrintLine(1, (5))
        PrintLine(1, TxtH.Text)
        PrintLine(1, (6))
        PrintLine(1, TxtC1.Text)
        PrintLine(1, (7))
        PrintLine(1, TxtC2.Text)
        PrintLine(1, (8))
        PrintLine(1, TxtS.Text)
        PrintLine(1, (9))
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub
Err1:
        Call Err_Message(Err.Number)
        TxtX1.Focus()
    End Sub

    ''' <summary>
    ''' This handler is bound to this form's Load event despite its name. The picture is read from
    ''' Path plus "manual/kakuma5.gif", and S and T start from TxtSg and TxtTg.
    ''' </summary>
    Private Sub FKakuma2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '画像ファイル呼び込み
        PictureBox1.Image = System.Drawing.Image.FromFile(Path + "manual/kakuma5.gif")

        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

        ' The box's text and TabIndex are handed to the calculator through Cald and Index.
        ' FKakuma5_Activated writes the result back when this form becomes active again.
        Index = TxtX1.TabIndex
        Cald = TxtX1.Text
        Call Calc()

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtX2.TabIndex
        Cald = TxtX2.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtY1.TabIndex
        Cald = TxtY1.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtY2.TabIndex
        Cald = TxtY2.Text
        Call Calc()
    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtC1.TabIndex
        Cald = TxtC1.Text
        Call Calc()
    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
        Index = TxtC2.TabIndex
        Cald = TxtC2.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' The value returned for S goes into TxtS with focus set there, so TxtS_Check only sees it
    ''' when the box next loses focus.
    ''' </summary>
    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' DOut_Check decides through Flagp whether to go on. When CC is 0, which PictureBox1_Click
    ''' sets, CalCheck runs instead and nothing is exported.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err1

        Call DOut_Check()
        If Flagp = 0 Then
            Exit Sub
        ElseIf CC = 0 Then
            Call CalCheck() '計算チェック
            Exit Sub
        End If

        '展開データのファイル出力

        ReDim Ac(3, Sepa / 4 + 3), Bc(3, Sepa / 4 + 3)
        ' Ac/Bc store, per panel and segment, the Aconst/Bconst values that DXF_Katamuki_1/2 leave
        ' behind. The intersection formulas below use them as slope a and intercept b of y = a·x +
        ' b, in slots 0 to Sepa/4+3.
        ReDim HXX(3, Sepa / 4 + 3), HYY(3, Sepa / 4 + 3)

        Call Start()

        Dim i As Short
        Dim j As Byte


        ' II is zeroed before DXF_Kaishi starts the output.
        II = 0
        Call DXF_Kaishi()

        ' Layer 0-0 carries the segments as computed. Segment 0 is stored in the last Ac/Bc slot
        ' and segment 1 in slot 0.
        Layer = "0-0"
        For j = 0 To 3
            X1t = X1(j, 0) : Y1t = Y1(j, 0)
            X2t = X2(j, 0) : Y2t = Y2(j, 0)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
            Ac(j, Sepa / 4 + 3) = Aconst
            Bc(j, Sepa / 4 + 3) = Bconst

            X1t = X1(j, 1) : Y1t = Y1(j, 1)
            X2t = X2(j, 1) : Y2t = Y2(j, 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            Ac(j, 0) = Aconst
            Bc(j, 0) = Bconst

            ' Inner fan segments are drawn with DXF_Line_d. The last one (i=DC) is drawn with
            ' DXF_Line and stored in slot 1: (i = DC) is True, which is -1 in arithmetic, so the
            ' index is DC-(DC-1)=1.
            For i = 2 To DC Step 2

                X1t = X1(j, i + 1) : Y1t = Y1(j, i + 1)
                X2t = X2(j, i + 1) : Y2t = Y2(j, i + 1)
                If i <> 0 And i <> DC Then
                    Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
                Else
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)

                    Ac(j, i + (i = DC) * (DC - 1)) = Aconst
                    Bc(j, i + (i = DC) * (DC - 1)) = Bconst
                End If
                ' Joining segments from i=4 on are stored in reverse order at Sepa/4-i/2+4. With
                ' Sepa=12 and DC=10, i=4, 6, 8, 10 go to slots 5, 4, 3, 2. The i=2 segment is
                ' neither drawn nor stored.
                If i > 2 Then
                    X1t = X1(j, i + 2) : Y1t = Y1(j, i + 2)
                    X2t = X2(j, i + 2) : Y2t = Y2(j, i + 2)
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
                    Ac(j, Sepa / 4 - i / 2 + 4) = Aconst
                    Bc(j, Sepa / 4 - i / 2 + 4) = Bconst
                End If
            Next
        Next

        ' Layer 0-1 joins the intersections of neighbouring stored lines: x = (b2-b1)/(a1-a2), and
        ' y comes from the second line.
        Layer = "0-1"
        For j = 0 To 3
            '曲線
            HXX(j, 0) = (Bc(j, 0) - Bc(j, Sepa / 4 + 3)) / (Ac(j, Sepa / 4 + 3) - Ac(j, 0))
            HYY(j, 0) = Ac(j, 0) * HXX(j, 0) + Bc(j, 0)
            For i = 0 To Sepa / 4 + 2
                ' When the two slopes are equal, the comparison is True (-1), so 1e-8 is added to
                ' the zero denominator and x becomes (b2-b1)/1e-8.
                HXX(j, i + 1) = (Bc(j, i + 1) - Bc(j, i)) / (Ac(j, i) - Ac(j, i + 1) - (Ac(j, i) - Ac(j, i + 1) = 0) * 0.00000001)
                HYY(j, i + 1) = Ac(j, i + 1) * HXX(j, i + 1) + Bc(j, i + 1)
            Next
            ' For panels 0 to 2, corner 3 is replaced by the intersection of this panel's slot 3
            ' with the next panel's slot Sepa/4+2. The next panel takes that same point as its
            ' last corner, so neighbouring panels share it.
            If j < 3 Then
                HXX(j, 3) = (Bc(j, 3) - Bc(j + 1, Sepa / 4 + 2)) / (Ac(j + 1, Sepa / 4 + 2) - Ac(j, 3) - (Ac(j + 1, Sepa / 4 + 2) - Ac(j, 3) = 0) * 0.00000001)
                HYY(j, 3) = Ac(j, 3) * HXX(j, 3) + Bc(j, 3)
            End If
            If j <> 0 Then
                HXX(j, Sepa / 4 + 3) = HXX(j - 1, 3)
                HYY(j, Sepa / 4 + 3) = HYY(j - 1, 3)
            End If

            ' The edge between corners 2 and 3 is skipped on panels 0 to 2. Only panel 0 also
            ' draws the closing edge from its last corner back to corner 0.
            For i = 0 To Sepa / 4 + 2
                If (i = 2 And j < 3) = False Then
                    Call DXF_Line_p(Layer, HXX(j, i), HYY(j, i), HXX(j, i + 1), HYY(j, i + 1))
                End If
            Next
            If j = 0 Then
                Call DXF_Line_p(Layer, HXX(j, Sepa / 4 + 3), HYY(j, Sepa / 4 + 3), HXX(j, 0), HYY(j, 0))

            End If


        Next
        ' DXF_End finishes the entity data before DXFKakidashi is called.
        Call DXF_End()

        Call DXFKakidashi()
        Exit Sub
Err1:
        Call Err_Message(Err.Number)

    End Sub
    ''' <summary>
    ''' Like the other boxes, S first goes through Go_Calc via Atai. It is then checked by
    ''' TxtS_Check through Scheck.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus

        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)

        Call TxtS_Check()
        ' An S, blank or not, that TxtS_Check leaves at zero is reset to the default TxtSg, and focus is
        ' kept on the box.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If

    End Sub
    Public Sub New()
        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' The box text goes through Go_Calc via the shared Atai, and whatever Go_Calc leaves in Atai
    ''' is written back; the other LostFocus handlers below do the same.
    ''' </summary>
    Private Sub TxtC1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC1.LostFocus

        Atai = TxtC1.Text
        Call Go_Calc()
        TxtC1.Text = Atai

    End Sub

    Private Sub TxtC2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC2.LostFocus

        Atai = TxtC2.Text
        Call Go_Calc()
        TxtC2.Text = Atai
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus

        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai

    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus

        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai

    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus

        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai

    End Sub

    Private Sub TxtX1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX1.LostFocus

        Atai = TxtX1.Text
        Call Go_Calc()
        TxtX1.Text = Atai

    End Sub

    Private Sub TxtX2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX2.LostFocus

        Atai = TxtX2.Text
        Call Go_Calc()
        TxtX2.Text = Atai

    End Sub

    Private Sub TxtY1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY1.LostFocus

        Atai = TxtY1.Text
        Call Go_Calc()
        TxtY1.Text = Atai

    End Sub

    Private Sub TxtY2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY2.LostFocus

        Atai = TxtY2.Text
        Call Go_Calc()
        TxtY2.Text = Atai

    End Sub

    ''' <summary>
    ''' MFlag is set before Go_Massage, and the resulting Massage is shown in TxtMassage. Every
    ''' label uses 1.
    ''' </summary>
    Private Sub Label1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label5_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label6_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label7_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label8_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label8.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label9_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label10_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    ''' <summary>
    ''' The input boxes use 2, except TxtX1 and TxtY1, which use 3.
    ''' </summary>
    Private Sub TxtC1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtC2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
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

    Private Sub TxtX1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX1.MouseMove
        MFlag = 3
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtX2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtY1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY1.MouseMove
        MFlag = 3
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtY2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    ''' <summary>
    ''' The form background uses MFlag 9.
    ''' </summary>
    Private Sub FKakuma5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    ''' <summary>
    ''' Draws the plan view into the same X1/Y1/X2/Y2 and arc arrays that Button1_Click fills,
    ''' hiding Fk first and showing it again at the end.
    ''' </summary>
    Private Sub KEIJYOU()

        Fk.Hide()
        '形状描き込み

        Hight = Val(TxtH.Text)
        Dim Lx As Double = Val(TxtX1.Text)
        Dim WX As Double = Val(TxtY1.Text)
        Dim Lx2 As Double = Val(TxtX2.Text)
        Dim WX2 As Double = Val(TxtY2.Text)

        D = Val(TxtD.Text)
        Dim CR As Double = Val(TxtC1.Text) * Math.PI / 180
        Dim CT As Double = Val(TxtC2.Text) * Math.PI / 180
        ReDim X1(0, 13)
        ReDim X2(0, 13)
        ReDim Y1(0, 13)
        ReDim Y2(0, 13)
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)

        ' Red stays 1 when H is 0; otherwise it becomes the larger overall extent divided by 250.
        Red = 1

        ' The round opening is drawn as an ellipse centred on (X1, Y1), D wide and Gencho = D·cos
        ' C1·cos C2 high.
        Dim Length As Double = D * Math.Cos(CR)
        Dim Gencho As Double = Length * Math.Cos(CT)
        Dim x0, XX, xf, Yo0, YY0, yyf, yy1, Red1 As Double

        ' x0, XX and xf are the opening's left edge, its right edge and the rectangle's far edge;
        ' Yo0 to yyf are the same along Y. Red1 and yy1 are the extents, adding -x0 when the
        ' opening sticks out past 0. Example: X1=100, X2=100, D=300 gives x0=-50, XX=250, xf=200,
        ' so Red1=50+250=300.
        x0 = Lx - D / 2
        XX = Lx + D / 2
        xf = Lx + Lx2
        Yo0 = WX - D / 2
        YY0 = WX + D / 2
        yyf = WX + WX2

        If xf > XX Then
            If x0 < 0 Then
                Red1 = -x0 + xf
            Else
                Red1 = xf
            End If
        Else
            If x0 < 0 Then
                Red1 = -x0 + XX
            Else
                Red1 = XX
            End If
        End If

        If yyf > YY0 Then
            If Yo0 < 0 Then
                yy1 = -Yo0 + yyf
            Else
                yy1 = yyf
            End If
        Else
            If Yo0 < 0 Then
                yy1 = -Yo0 + YY0
            Else
                yy1 = YY0
            End If
        End If

        If Hight <> 0 Then
            If Red1 > yy1 Then
                Red = Red1 / 250

            Else
                Red = yy1 / 250

            End If
        End If

        ' Kaiten is C2 in degrees with its sign flipped.
        Kaiten = -Val(TxtC2.Text)

        Dim HANKEI As Double
        Dim kakudo As Double

        ' kakudo and HANKEI are the angle and length of the half-diagonal of the D by Gencho box;
        ' turning that diagonal by C2 gives Xa/Ya. With D=200 and C1=C2=0: Gencho=200, kakudo=45°,
        ' HANKEI≈141.4, so Xa=X1-100 and Ya=Y1-100.
        kakudo = Math.Atan(Gencho / 2 / (D / 2))
        HANKEI = Math.Sqrt((D / 2) ^ 2 + (Gencho / 2) ^ 2)

        Xa(0) = Lx - HANKEI * Math.Cos(kakudo - CT)
        Ya(0) = WX - HANKEI * Math.Sin(kakudo - CT)
        W(0) = D
        H(0) = Length * Math.Cos(CT)
        Startangle(0) = 0
        Sweepangle(0) = 360

        ' Slots 0–3 are the rectangle's sides. Slots 4–11 join each rectangle corner to two points
        ' on the opening, Gencho/2 or D/2 from its centre along directions turned by C2. Slots
        ' 12–13 are the centre lines through (X1, Y1).
        X1(0, 0) = 0
        Y1(0, 0) = 0
        X2(0, 0) = Lx + Lx2
        Y2(0, 0) = 0
        X1(0, 1) = 0
        Y1(0, 1) = WX + WX2
        X2(0, 1) = Lx + Lx2
        Y2(0, 1) = WX + WX2
        X1(0, 2) = 0
        Y1(0, 2) = 0
        X2(0, 2) = 0
        Y2(0, 2) = WX + WX2
        X1(0, 3) = Lx + Lx2
        Y1(0, 3) = 0
        X2(0, 3) = Lx + Lx2
        Y2(0, 3) = WX + WX2
        X1(0, 4) = 0
        Y1(0, 4) = 0
        X2(0, 4) = Lx - (Gencho / 2) * Math.Sin(CT)
        Y2(0, 4) = WX - (Gencho / 2) * Math.Cos(CT)
        X1(0, 5) = 0
        Y1(0, 5) = 0
        X2(0, 5) = Lx - (D / 2) * Math.Cos(CT)
        Y2(0, 5) = WX + (D / 2) * Math.Sin(CT)
        X1(0, 6) = 0
        Y1(0, 6) = WX + WX2
        X2(0, 6) = Lx + (Gencho / 2) * Math.Sin(CT)
        Y2(0, 6) = WX + (Gencho / 2) * Math.Cos(CT)
        X1(0, 7) = 0
        Y1(0, 7) = WX + WX2
        X2(0, 7) = Lx - (D / 2) * Math.Cos(CT)
        Y2(0, 7) = WX + (D / 2) * Math.Sin(CT)
        X1(0, 8) = Lx + Lx2
        Y1(0, 8) = 0
        X2(0, 8) = Lx - (Gencho / 2) * Math.Sin(CT)
        Y2(0, 8) = WX - (Gencho / 2) * Math.Cos(CT)
        X1(0, 9) = Lx + Lx2
        Y1(0, 9) = 0
        X2(0, 9) = Lx + (D / 2) * Math.Cos(CT)
        Y2(0, 9) = WX - (D / 2) * Math.Sin(CT)
        X1(0, 10) = Lx + Lx2
        Y1(0, 10) = WX + WX2
        X2(0, 10) = Lx + (Gencho / 2) * Math.Sin(CT)
        Y2(0, 10) = WX + (Gencho / 2) * Math.Cos(CT)
        X1(0, 11) = Lx + Lx2
        Y1(0, 11) = WX + WX2
        X2(0, 11) = Lx + (D / 2) * Math.Cos(CT)
        Y2(0, 11) = WX - (D / 2) * Math.Sin(CT)

        X1(0, 12) = 0
        Y1(0, 12) = WX
        ' The centre line runs to the opening's edge when the opening reaches beyond the
        ' rectangle, and to the rectangle's edge otherwise.
        If D / 2 > Lx2 Then
            X2(0, 12) = Lx + D / 2
        Else
            X2(0, 12) = Lx + Lx2
        End If

        Y2(0, 12) = WX
        X1(0, 13) = Lx
        Y1(0, 13) = 0
        X2(0, 13) = Lx
        If D / 2 > WX2 Then
            Y2(0, 13) = WX + D / 2
        Else
            Y2(0, 13) = WX + WX2
        End If

        Dim i As Short
        ' When the opening reaches below 0 on either axis, every segment end and the ellipse
        ' corner are shifted by -x0 or -Yo0 so the drawing starts at 0.
        If x0 < 0 Then
            For i = 0 To 13
                X1(0, i) = X1(0, i) - x0
                X2(0, i) = X2(0, i) - x0
            Next
            Xa(0) = Xa(0) - x0
        End If

        If Yo0 < 0 Then
            For i = 0 To 13
                Y1(0, i) = Y1(0, i) - Yo0
                Y2(0, i) = Y2(0, i) - Yo0

            Next
            Ya(0) = Ya(0) - Yo0

        End If

        ' No arcs or pictures are counted; LineCount is 11 and DotCounts 13, with slots 0 to 13
        ' filled above.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 11
        DotCounts = 13
        Call Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        Call KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub


    ''' <summary>
    ''' MFlag 5 marks the picture, the one PictureBox1_Click uses to draw the plan view.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub


End Class
