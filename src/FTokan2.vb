''' <summary>
''' Takes main-pipe and branch-pipe diameters, branch length, angle, a division count and plate
''' thickness, and computes flat developments of the opening in the main pipe, the branch pipe and a
''' reinforcing plate around the joint. Button1_Click fills shared arrays (LENG/WIDE rows 0 and 1,
''' XX/YY for the plate), areas and masses, builds preview segments in X1/Y1/X2/Y2, writes a text
''' report and a parameter file, then sets CC to 1. Button3_Click checks CC, running CalCheck and
''' stopping while it is 0, and otherwise writes the same outlines as DXF together with contours
''' built by intersecting neighbouring edge lines. Label clicks pass a field to Calc through Index
''' and Cald, and FTokan2_Activated copies the result back. Mouse-move handlers pick help text
''' through MFlag, and a click on the picture draws a side sketch in KEIJYOU.
''' </summary>
Public Class FTokan2

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reads the inputs, computes per-division coordinates for the main-pipe opening (row 0) and
    ''' the branch (row 1), unfolds the plate strip into XX/YY, integrates the areas, gets three
    ''' masses from WeigthCalc, builds preview segments and writes both temp files. Any runtime
    ''' error, and the NaN check near the end, jumps to F_err, which reports Err.Number and puts
    ''' focus back on TxtD1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo F_err
        Dim D1, D1R, D2, D2R, D2N, C, L, X, Y As Double
        Dim DW, DW1, DW2, A As Double
        Dim A1, w1, w2, w3 As Double, T0, T1, W0 As Double, DH0, R As Double, U0, V0 As Double, R01 As Double
        Dim DL0, DH1, DL1, DL2, DH2, E0, Err0, E1, DK, GD0 As Double, DW0 As Double, U1 As Double, U2 As Double
        Dim RAD As Double
        Dim Q1, Q2, Q3 As Double
        Dim G1(), P(), P1() As Double
        Dim K, II As Short

        ' Index 0 of each array holds the maximum for LENG/WIDE row 0 and index 1 the maximum for
        ' row 1.
        ReDim LENGXmax(1), WIDEXmax(1)

        Area1 = 0 : Area2 = 0 : Area3 = 0 : Area = 0

        ' Val returns 0 for text it cannot parse, so an empty or non-numeric field becomes zero
        ' instead of raising an error.
        D1 = Val(TxtD1.Text) : D2 = Val(TxtD2.Text) : C = Val(TxtC.Text) : L = Val(TxtL.Text) : Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)

        ' LENG and WIDE hold Sepa+1 points per row (0..Sepa), so the outline closes on itself. The
        ' segment arrays have three rows of 2*Sepa+5 slots, which is enough for the plate edges
        ' stored in row 2.
        ReDim LENG(1, Sepa), WIDE(1, Sepa), X1(2, Sepa * 2 + 4), Y1(2, Sepa * 2 + 4), X2(2, Sepa * 2 + 4), Y2(2, Sepa * 2 + 4), Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)

        Xa(0) = 0 : Ya(0) = 0 : W(0) = 10.0 : H(0) = 10.0 : Startangle(0) = 0 : Sweepangle(0) = 0

        ' Afterwards D2 is always the branch outer diameter, D2N the inner one and D2R the
        ' diameter minus one thickness from the entered value. Example with thickness 5: entering
        ' 100 as an outer diameter (RadioButton1) gives D2=100, D2R=95, D2N=90. Entering 100 as an
        ' inner diameter gives D2=110, D2R=105, D2N=100.
        If RadioButton1.Checked Then
            D1R = D1 - Thick : D1 = Val(TxtD1.Text) : T0 = Thick : D1 = Val(TxtD1.Text) : D2R = D2 - Thick : D2N = Val(TxtD2.Text) - Thick * 2 : D2 = Val(TxtD2.Text)
        Else
            D1R = D1 + Thick : D1 = Val(TxtD1.Text) : D1 = Val(TxtD1.Text) + Thick * 2 : D2R = D2 + Thick : D2N = Val(TxtD2.Text) : D2 = Val(TxtD2.Text) + Thick * 2
        End If

        ' L is shortened by the axial offset of the branch's outer edge, then clamped at zero.
        ' Example: C=45 and D2=100 take 50 off L. Near 90 degrees the tangent is huge and the
        ' reduction is almost nothing.
        CR = C * 3.14159265358979 / 180 : L = L - D2 / 2 / Math.Tan(CR) : If L < 0 Then L = 0
        ' Angular step around the branch. Sepa=12 gives 2π/12, about 0.5236 rad (30 degrees).
        DK = 3.14159265358979 * 2.0# / Sepa
        ' DD1 and DD2 are the circumferences used as the development widths. With RadioButton3
        ' (reported as flat plate) the main pipe uses the diameter offset by one thickness,
        ' otherwise D1.
        If RadioButton3.Checked Then
            DD1 = D1R * 3.14159265358979
        Else
            DD1 = D1 * 3.14159265358979
        End If

        DD2 = D2R * 3.14159265358979

        ' DW0 with X=0 makes Err0 equal D2/(2·cos CR). The line y = tan(CR)·x − Err0 therefore
        ' runs parallel to the branch axis at a perpendicular distance of D2/2.
        DH0 = 0 : DL0 = 0 : V0 = 0 : DW0 = -D2 / 2 / Math.Sin(3.14159265358979 / 2 - CR) : RAD = CR
        ' Depth of a chord of width D2 below the crown of a circle of diameter D1. Example:
        ' D1=200, D2=100 gives 100 − √7500 ≈ 13.40.
        T1 = D1 / 2 - Math.Sqrt((D1 / 2) ^ 2 - (D2 / 2) ^ 2)
        DL1 = Val(TxtX.Text) + D2 / 2 / Math.Sin(CR) + T1 / Math.Tan(CR)
        ' R is the distance from the origin to the point (DL1, T1). The next lines intersect the
        ' branch-edge line with a circle of this radius.
        R = Math.Sqrt(DL1 ^ 2 + T1 ^ 2)

        X = DH0 - DL0 : Y = DW0 - V0 : E0 = Math.Tan(RAD) : Err0 = X * E0 - Y
        ' When the angle is a right angle the edge line is vertical at x = D2/2, and the tangent
        ' form below cannot describe it. U1 is then set directly and U2 is taken from the circle.
        If CR = 3.14159265358979 / 2 Then
            U1 = D2 / 2 : U2 = Math.Sqrt(R ^ 2 - U1 ^ 2)
        Else
            ' Larger root of (1+E0²)x² − 2·E0·Err0·x + Err0² − R² = 0, which is the edge line
            ' substituted into x²+y²=R². U2 on the next line is the same x put back into the line
            ' equation.
            U1 = (E0 * Err0 + Math.Sqrt(R ^ 2 * (E0 ^ 2 + 1) - Err0 ^ 2)) / (E0 ^ 2 + 1) + DL0
            U2 = (E0 * Err0 + Math.Sqrt(R ^ 2 * (E0 ^ 2 + 1) - Err0 ^ 2)) / (E0 ^ 2 + 1) * E0 - Err0 + V0
        End If
        ' U0 is the polar angle of the intersection point. E1 is the angle at which the circle of
        ' radius R rises to height T1.
        U0 = Math.Atan(U2 / U1) : E1 = Math.Asin(T1 / R)

        ' A1 is the slope angle of the chord between the two points of that circle at angles E1
        ' and U0.
        X = R * (Math.Cos(E1) - Math.Cos(U0))
        Y = R * (Math.Sin(U0) - Math.Sin(E1))
        A1 = Math.Atan(Y / X)

        X = Thick / Math.Sin(A1)                ' 換算内径
        A = Math.Sqrt((DL1 - X) ^ 2 + T1 ^ 2)
        ' E1 is recomputed against the distance A after the thickness correction. This value is
        ' the one used later in the loop and in the plate section.
        E1 = Math.Asin(T1 / A)

        ' The intersection point is moved back along the branch direction by the thickness
        ' measured across the chord angle. W0 and U0 then give its radius and angle, and CR − U0
        ' is used as the edge angle from here on.
        X = Thick / Math.Cos(CR - (3.14159265358979 / 2 - A1))
        U2 = U2 - X * Math.Sin(CR)
        U1 = U1 - X * Math.Cos(CR)
        W0 = Math.Sqrt(U2 ^ 2 + U1 ^ 2)
        U0 = Math.Atan(U2 / U1)

        X = W0 * Math.Cos(CR - U0)
        Y = L + T1 / Math.Sin(CR) + D2 / 2 / Math.Tan(CR)
        ' If the projected reach of W0 along the branch exceeds the length so far, L grows by the
        ' difference. Example: X=350 and Y=300 add 50 to L.
        If X > Y Then L = L + X - Y

        ' Each II is the angle II·DK around the branch, from 0 to a full turn. LENG(1) is the arc
        ' length along the branch circumference, and LENG(0) is the matching arc on the main pipe.
        For II = 0 To Sepa
            If RadioButton3.Checked Then
                DH1 = D2R / 2 * II * DK
            Else
                DH1 = D2 / 2 * II * DK
            End If
            X = (D1 / 2) ^ 2 - (D2 / 2 * Math.Sin(II * DK)) ^ 2
            ' Math.Abs keeps the root real even when the radicand falls below zero, for example
            ' when the branch is wider than the main pipe.
            Q1 = Math.Sqrt(Math.Abs(X))

            ' DL1 is the depth at which this generator meets the main pipe, turned into an axial
            ' length by dividing by sin CR. DL2 is the extra length from the tilt. DH2 keeps the
            ' outer-surface length for comparison with the inner one.
            DL1 = (D1 - (D1 / 2 + Q1)) / Math.Sin(CR) : DL2 = D2 / 2 * (1 - Math.Cos(II * DK)) / Math.Tan(CR)
            DW1 = DL1 + DL2 + L
            LENG(1, II) = DH1 : DH2 = DW1

            X = (D1 / 2) ^ 2 - (D2N / 2 * Math.Sin(II * DK)) ^ 2
            Q1 = Math.Sqrt(Math.Abs(X))
            DL1 = (D1 - (D1 / 2 + Q1)) / Math.Sin(CR) : DL2 = D2N / 2 * (1 - Math.Cos(II * DK)) / Math.Tan(CR) + Thick / Math.Tan(CR)
            DW1 = DL1 + DL2 + L
            DW2 = DW1
            ' The branch width at this division is the shorter of the outer-surface and
            ' inner-surface lengths.
            If DH2 > DW2 Then WIDE(1, II) = DW2 Else WIDE(1, II) = DH2

            ' Computes arcsin through Atan(x/√(1−x²)), which divides by zero at |x| = 1, so that
            ' case uses ±π/2 directly. Example: D2N=90, D1=200 and a quarter turn give x=0.45,
            ' asin≈0.4668, and with D1R/2=97.5 an arc of about 45.5.
            DH1 = D2N / 2 * Math.Sin(II * DK) / (D1 / 2)
            If Math.Abs(DH1) = 1.0 Then
                DH1 = D1R / 2 * 3.14159265358979 / 2 * DH1
            Else
                DH1 = D1R / 2 * Math.Atan(DH1 / Math.Sqrt(-DH1 * DH1 + 1))
            End If
            LENG(0, II) = DH1

            ' Strict comparisons: for Sepa=12 the tilt-based branch handles II = 4..8, while 3 and
            ' 9 fall to the sagitta form in the Else part.
            If II > Sepa / 4 And II < Sepa * 3 / 4 Then
                DL1 = D2 / 2 * (1 - Math.Cos(II * DK)) * Math.Sin(CR) : DL2 = (DH2 - L) * Math.Cos(CR) : DW1 = DL1 + DL2 : DH2 = DW1
                DL1 = D2N / 2 * (1 - Math.Cos(II * DK)) * Math.Sin(CR) + Thick * Math.Sin(CR) : DL2 = (DW2 - L) * Math.Cos(CR) : DW1 = DL1 + DL2 : DW2 = DW1
                DL1 = A * Math.Sin(E1) / Math.Tan(CR) : DL2 = D2 / 2 / Math.Sin(CR)
                DH2 = DH2 + (A * Math.Cos(E1) - DL1 - DL2)
                DL1 = A * Math.Sin(E1) / Math.Tan(CR) : DL2 = D2N / 2 / Math.Sin(CR) : DW2 = DW2 + (A * Math.Cos(E1) - DL1 - DL2)
            Else
                X = (D1 / 2) ^ 2 - (D2 / 2 * Math.Sin(II * DK)) ^ 2
                Q1 = Math.Sqrt(Math.Abs(X))

                DW1 = (D1 / 2 - Math.Sqrt((D1 / 2) ^ 2 - (D2 / 2 * Math.Sin(II * DK)) ^ 2)) / Math.Tan(E1) : DH2 = DW1 : DW2 = DW1
            End If

            ' Compares the raw text value, so only an angle entered as exactly 90 skips the min of
            ' outer and inner lengths.
            If Val(TxtC.Text) = 90.0 Then
                WIDE(0, II) = DH2
            Else
                If DH2 > DW2 Then WIDE(0, II) = DW2 Else WIDE(0, II) = DH2
            End If

            ' For Sepa=12 this covers II = 0..2 and 10..12 and replaces the row-1 width set
            ' earlier. II = 3 and 9 keep the earlier value. DW2 is set equal to DH2, so the
            ' comparison returns that same value.
            If II < Sepa / 4 Or II > Sepa * 3 / 4 Then
                DL1 = (D1 / 2 - Math.Sqrt((D1 / 2) ^ 2 - (D2 / 2 * Math.Sin(DK * Sepa / 4.0#)) ^ 2)) / Math.Sin(CR)
                DL2 = D2 / 2 / Math.Tan(CR)
                DW1 = W0 * Math.Cos(CR - U0) - DL1 - DL2

                DH2 = D2 / 2 * (1 - Math.Cos(II * DK)) / Math.Tan(CR - U0) - DW1 + L : DW2 = DH2
                If DH2 > DW2 Then WIDE(1, II) = DW2 Else WIDE(1, II) = DH2
            End If
        Next II

        ' --------------- Hosan ------------------------------------------
        ReDim Xza(1, Sepa / 2 + 1), Yza(1, Sepa / 2 + 1), Zza(1, Sepa / 2 + 1)
        ' G1 gets Sepa+2 slots for the plate's ridge lengths. P and P1 hold the contact-line
        ' segment lengths on the main-pipe and branch sides.
        ReDim G1(Sepa + 1), P(Sepa), P1(Sepa)
        ReDim XX(0, Sepa + 4), YY(0, Sepa + 4)

        Q1 = 0 : Q3 = 0
        ' In VB a true comparison is −1, so II + (II > 0) is II−1 for II ≥ 1 and 0 for II = 0.
        ' P1(0) is therefore 0 and, for example, P1(3) measures from point 2 to point 3.
        For II = 0 To Sepa / 2
            Q3 = D2 / 2 * Math.Sin(DK * II) / Math.Tan(CR - U0) - D2 / 2 * Math.Sin(DK * (II + (II > 0))) / Math.Tan(CR - U0)
            R01 = D2 / 2 * (DK * II) - D2 / 2 * (DK * (II + (II > 0))) : P1(II) = Math.Sqrt(Q3 ^ 2 + R01 ^ 2)
        Next II

        ' Uses the same previous-point indexing for the main-pipe contact line. Q1 is the axial
        ' difference and Q2 the arc on diameter D1 between the two arcsine angles.
        For II = 0 To Sepa / 2
            Q1 = (Math.Sqrt((D1 / 2) ^ 2 - (D2 / 2 * Math.Cos(DK * II)) ^ 2) - Math.Sqrt((D1 / 2) ^ 2 - (D2 / 2 * Math.Cos(DK * (II + (II > 0)))) ^ 2)) / Math.Tan(E1)
            DW = Math.Asin(D2 / 2 * Math.Cos(DK * (II + (II > 0))) / (D1 / 2)) - Math.Asin(D2 / 2 * Math.Cos(DK * II) / (D1 / 2))
            Q2 = D1 / 2 * DW : P(II) = Math.Sqrt(Q1 ^ 2 + Q2 ^ 2)
        Next II

        ' 3D points of the branch-side contact line over half a turn (0..Sepa/2), stored in row 0.
        For II = 0 To Sepa / 2
            Q3 = D2 / 2 * Math.Sin(DK * II) / Math.Sin(CR - U0)
            Xza(0, II) = Q3 * Math.Cos(U0)
            Yza(0, II) = D2 / 2 * Math.Cos(DK * II)
            Zza(0, II) = Q3 * Math.Sin(U0)
        Next II

        ' Main-pipe contact points in row 1. They are measured from the II=0 position (cos 0 = 1),
        ' so Q1 is zero there.
        For II = 0 To Sepa / 2
            Q1 = (Math.Sqrt((D1 / 2) ^ 2 - (D2 / 2 * Math.Cos(DK * II)) ^ 2) - Math.Sqrt((D1 / 2) ^ 2 - (D2 / 2 * Math.Cos(0.0#)) ^ 2)) / Math.Sin(E1)
            Xza(1, II) = Q1 * Math.Cos(E1)
            Yza(1, II) = D2 / 2 * Math.Cos(DK * II)
            Zza(1, II) = Q1 * Math.Sin(E1)
        Next II

        ' Even G1 entries pair point II in both rows. Odd entries pair row 1 at II+1 with row 0 at
        ' II, forming the diagonals of a triangulated strip. Only x and y are used here; z is
        ' added in the next loop.
        For II = 0 To Sepa / 2
            G1(II * 2) = Math.Sqrt((Xza(1, II) - Xza(0, II)) ^ 2 + (Yza(1, II) - Yza(0, II)) ^ 2)
            If II < Sepa / 2 Then G1(II * 2 + 1) = Math.Sqrt((Xza(1, II + 1) - Xza(0, II)) ^ 2 + (Yza(1, II + 1) - Yza(0, II)) ^ 2)
        Next II

        For II = 0 To Sepa
            If II Mod 2 = 0 Then
                G1(II) = Math.Sqrt(G1(II) ^ 2 + (Zza(1, II / 2) - Zza(0, II / 2)) ^ 2)
            Else
                ' The odd index picks the same pair as the diagonal. Example: II=5 gives
                ' Int(3.5)=3 for row 1 and Int(2.5)=2 for row 0.
                G1(II) = Math.Sqrt(G1(II) ^ 2 + (Zza(1, Int(II / 2 + 1)) - Zza(0, Int(II / 2))) ^ 2)
            End If
        Next II

        ' Fixes the first two points on the x axis and places the third with Zahyou_Keisan1H.
        ' Results come back through shared Ans1..Ans4: Ans1 and Ans2 are stored as the point, Ans3
        ' is carried in GD0 to the next call, and Ans4 is added to Area3.
        XX(0, 0) = 0 : YY(0, 0) = 0 : XX(0, 1) = G1(1) : YY(0, 1) = 0 : GD0 = 0 : Zahyou_Keisan1H(G1(1), G1(2), P1(1), GD0, G1(1), 0) : GD0 = Ans3 : Area3 = Area3 + Ans4 : XX(0, 2) = Ans1 : YY(0, 2) = Ans2

        ' Alternates Zahyou_Keisan2H with main-side lengths P and Zahyou_Keisan1H with branch-side
        ' lengths P1, one new point per call. For Sepa=12, II runs 1,3,…,9, the 2H calls place
        ' points 3,5,…,11 and the 1H calls (II<9) place 4,6,8,10.
        For II = 1 To Sepa - 2 Step 2
            Zahyou_Keisan2H(G1(II + 1), G1(II + 2), P(Int(II / 2) + 2), GD0, XX(0, II + 1), YY(0, II + 1)) : GD0 = Ans3 : Area3 = Area3 + Ans4 : XX(0, II + 2) = Ans1 : YY(0, II + 2) = Ans2
            If II < Sepa - 3 Then
                Zahyou_Keisan1H(G1(II + 2), G1(II + 3), P1(Int(II / 2) + 2), GD0, XX(0, II + 2), YY(0, II + 2)) : GD0 = Ans3 : Area3 = Area3 + Ans4 : XX(0, II + 3) = Ans1 : YY(0, II + 3) = Ans2
            End If
        Next II
        ' WeigthCalc reads Area and leaves its result in Weigth, so Area must be set right before
        ' each call. The order gives w1 for the plate, w3 for the main opening and w2 for the
        ' branch.
        Area = Area3

        WeigthCalc()
        w1 = Weigth

        For II = 0 To Sepa / 2 - 1
            ' Trapezoid rule: WIDE(II)+(WIDE(II+1)−WIDE(II))/2 is the mean width. Example: widths
            ' 10 and 14 over a step of 5 add 60.
            Area1 = Area1 + (LENG(0, II + 1) - LENG(0, II)) * (WIDE(0, II) + (WIDE(0, II + 1) - WIDE(0, II)) / 2)
        Next II
        ' Only half the turn was summed, so the total is doubled and its sign flipped.
        Area1 = -Area1 * 2 : Area = Area1

        WeigthCalc()
        w3 = Weigth

        For II = 0 To Sepa - 1
            Area2 = Area2 + (LENG(1, II + 1) - LENG(1, II)) * (WIDE(1, II) + (WIDE(1, II + 1) - WIDE(1, II)) / 2)
        Next II
        Area = Area2

        WeigthCalc()
        w2 = Weigth

        ' Each maximum starts from index 0 rather than zero, so it is correct even when every
        ' value is negative.
        For K = 0 To 1
            LENGXmax(K) = LENG(K, 0)
            WIDEXmax(K) = WIDE(K, 0)
            For II = 0 To Sepa
                If LENG(K, II) > LENGXmax(K) Then LENGXmax(K) = LENG(K, II)
                If WIDE(K, II) > WIDEXmax(K) Then WIDEXmax(K) = WIDE(K, II)
            Next II
        Next K

        ' The preview scale Red is the larger of 1% of the wider development width and 1% of the
        ' greatest height. Example: DD1=628, DD2=314 and a largest width of 150 give REDX=6.28,
        ' REDY=1.5 and Red=6.28.
        If DD1 > DD2 Then LENGXX = DD1 : REDX = DD1 / 100.0# Else LENGXX = DD2 : REDX = DD2 / 100.0#
        If WIDEXmax(0) > WIDEXmax(1) Then WIDEXX = WIDEXmax(0) : REDY = WIDEXmax(0) / 100.0# Else WIDEXX = WIDEXmax(1) : REDY = WIDEXmax(1) / 100.0#
        If REDX > REDY Then Red = REDX Else Red = REDY

        ' Row 0 segments are shifted by DD1/2 so the opening is centred in a DD1-wide frame. Each
        ' coordinate gets a 1-unit margin, and the shared offset Yay is added.
        II = 0
        For K = 0 To Sepa - 1
            X1(II, K) = LENG(II, K) + DD1 / 2 + 1 : Y1(II, K) = WIDE(II, K) + Yay + 1 : X2(II, K) = LENG(II, K + 1) + DD1 / 2 + 1 : Y2(II, K) = WIDE(II, K + 1) + Yay + 1
        Next K

        ' After For K = 0 To Sepa−1 finishes, K equals Sepa. These five lines fill slots
        ' Sepa..Sepa+4 with the centre line, the bottom, the top and both sides of the frame.
        X1(II, K) = DD1 / 2 + 1 : Y1(II, K) = 1 : X2(II, K) = DD1 / 2 + 1 : Y2(II, K) = WIDEXmax(II) + Yay * 2 + 1
        X1(II, K + 1) = 1 : Y1(II, K + 1) = 1 : X2(II, K + 1) = DD1 + 1 : Y2(II, K + 1) = 1
        X1(II, K + 2) = 1 : Y1(II, K + 2) = WIDEXmax(II) + Yay * 2 + 1 : X2(II, K + 2) = DD1 + 1 : Y2(II, K + 2) = WIDEXmax(II) + Yay * 2 + 1
        X1(II, K + 3) = 1 : Y1(II, K + 3) = 1 : X2(II, K + 3) = 1 : Y2(II, K + 3) = WIDEXmax(II) + Yay * 2 + 1
        X1(II, K + 4) = DD1 + 1 : Y1(II, K + 4) = 1 : X2(II, K + 4) = DD1 + 1 : Y2(II, K + 4) = WIDEXmax(II) + Yay * 2 + 1

        II = 1
        For K = 0 To Sepa - 1
            X1(II, K) = LENG(II, K) + 1 : Y1(II, K) = WIDE(II, K) + Yay + 1 : X2(II, K) = LENG(II, K + 1) + 1 : Y2(II, K) = WIDE(II, K + 1) + Yay + 1
        Next K
        ' Row 1 adds end verticals, a centre line and a baseline. LENG(1,0) is always 0, so half
        ' the span is the midpoint.
        X1(II, Sepa) = LENG(II, 0) + 1 : Y1(II, Sepa) = 1 : X2(II, Sepa) = LENG(II, 0) + 1 : Y2(II, Sepa) = WIDE(II, 0) + Yay + 1
        X1(II, Sepa + 1) = LENG(II, Sepa) + 1 : Y1(II, Sepa + 1) = 1 : X2(II, Sepa + 1) = LENG(II, Sepa) + 1 : Y2(II, Sepa + 1) = WIDE(II, Sepa) + Yay + 1
        X1(II, Sepa + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1 : Y1(II, Sepa + 2) = 1 : X2(II, Sepa + 2) = (LENG(II, Sepa) - LENG(II, 0)) / 2 + 1 : Y2(II, Sepa + 2) = WIDE(II, Int(Sepa / 2)) + Yay + 1
        X1(II, Sepa + 3) = LENG(II, 0) + 1 : Y1(II, Sepa + 3) = 1 : X2(II, Sepa + 3) = LENG(II, Sepa) + 1 : Y2(II, Sepa + 3) = 1


        For K = 0 To Sepa
            ' Only YY changes (+50). This lifts the plate outline in the preview; XX stays as is.
            XX(0, K) = XX(0, K) + 0 : YY(0, K) = YY(0, K) + 50
        Next K

        ' Row 2 holds the plate: the three sides of the first triangle, then for each odd K one
        ' edge on each long side. While K < Sepa−3, two more edges are stored from slot Sepa+K+2
        ' onward.
        II = 2
        X1(II, 0) = XX(0, 0) : Y1(II, 0) = YY(0, 0) : X2(II, 0) = XX(0, 1) : Y2(II, 0) = YY(0, 1)
        X1(II, 1) = XX(0, 1) : Y1(II, 1) = YY(0, 1) : X2(II, 1) = XX(0, 2) : Y2(II, 1) = YY(0, 2)
        X1(II, 2) = XX(0, 0) : Y1(II, 2) = YY(0, 0) : X2(II, 2) = XX(0, 2) : Y2(II, 2) = YY(0, 2)
        For K = 1 To Sepa - 2 Step 2
            X1(II, K + 2) = XX(0, K) : Y1(II, K + 2) = YY(0, K) : X2(II, K + 2) = XX(0, K + 2) : Y2(II, K + 2) = YY(0, K + 2)
            X1(II, K + 3) = XX(0, K + 1) : Y1(II, K + 3) = YY(0, K + 1) : X2(II, K + 3) = XX(0, K + 2) : Y2(II, K + 3) = YY(0, K + 2)
            If K < Sepa - 3 Then
                X1(II, Sepa + K + 2) = XX(0, K + 1) : Y1(II, Sepa + K + 2) = YY(0, K + 1) : X2(II, Sepa + K + 2) = XX(0, K + 3) : Y2(II, Sepa + K + 2) = YY(0, K + 3)
                X1(II, Sepa + K + 3) = XX(0, K + 2) : Y1(II, Sepa + K + 3) = YY(0, K + 2) : X2(II, Sepa + K + 3) = XX(0, K + 3) : Y2(II, Sepa + K + 3) = YY(0, K + 3)
            End If
        Next K

        ' Shared counters for the preview: no arcs, and 2·Sepa+4 lines per row.
        ArcCount = 0 : PicCount = 2 : LineCount = Sepa * 2 + 4

        ' Area1 becomes NaN when a square root or arcsine goes out of range. It is caught here
        ' and reported as error 6 before any file is written.
        If Double.IsNaN(Area1) Then Err.Number = 6 : GoTo F_err
        ' Areas are divided by 100 for the cm² lines and masses by 1000 for the kg lines. The
        ' printed Weigth1 is w3 (main opening), Weigth2 is w2 (branch) and Weigth3 is w1 (plate),
        ' matching the order of the areas.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)

        PrintLine(1, TAB(20), "＊＊＊　ト管_1展開データ　＊＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.口径1（主管）mm          D1= " & TxtD1.Text) : If RadioButton1.Checked Then PrintLine(1, "(外径)") Else PrintLine(1, "(内径)")
        Print(1, TAB(20), "2.口径2（枝管）mm          D2= " & TxtD2.Text) : If RadioButton1.Checked Then PrintLine(1, "(外径)") Else PrintLine(1, "(内径)")
        PrintLine(1, TAB(20), "3.枝管長さ mm               L= " & TxtL.Text)
        PrintLine(1, TAB(20), "4.角度 ゜                   C= " & TxtC.Text)
        PrintLine(1, TAB(20), "5.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)
        Print(1, TAB(20), "7.型紙用途                  ") : If RadioButton3.Checked Then PrintLine(1, "[平板]") Else PrintLine(1, "[円筒]")
        PrintLine(1, TAB(20), "・D1開口展開面積 cm2　  Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(w3 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・D2展開面積 cm2        Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(w2 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・補強板面積 cm2        Area3= " & Format(Area3 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth3= " & Format(w1 / 1000, "####0.##") & "(" & MateN & ")")

        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")

        ' Lists every division for row 0 (with the main-pipe circumference DD1) and then row 1, as
        ' index, LENG and WIDE.
        For K = 0 To 1
            PrintLine(1)
            If K = 0 Then
                PrintLine(1, TAB(20), "＊＊　主管データ　＊＊")
                PrintLine(1, TAB(20), "・円周長 (mm)                  " & Format(DD1, "####0.0"))
            End If
            If K = 1 Then PrintLine(1, TAB(20), "＊＊　枝管データ　＊＊")
            PrintLine(1)
            For II = 0 To Sepa
                Print(1, TAB(20), Str(II))
                PrintLine(1, TAB(30), Format(LENG(K, II), "####0.0"), TAB(50), Format(WIDE(K, II), "####0.0"))
            Next II
        Next K

        PrintLine(1)
        PrintLine(1, TAB(20), "＊＊　補強板主管接触線長さ　＊＊")
        PrintLine(1, TAB(20), " No. L1 (mm)")
        ' P and P1 exist for 0..Sepa/2 only; G1 is listed over 0..Sepa.
        For II = 0 To Sepa / 2 Step 1
            Print(1, TAB(20), Format(II, "##0"))
            PrintLine(1, TAB(50), Format(P(II), "####0.0"))
        Next II

        PrintLine(1, TAB(20), "＊＊　補強板枝管接触線長さ　＊＊")
        PrintLine(1, TAB(20), " No. L2 (mm)")
        For II = 0 To Sepa / 2 Step 1
            Print(1, TAB(20), Format(II, "##0"))
            PrintLine(1, TAB(50), Format(P1(II), "####0.0"))
        Next II

        PrintLine(1, TAB(20), "＊＊　補強板稜線長さ　＊＊")
        PrintLine(1, TAB(20), " No. L (mm)")
        For II = 0 To Sepa
            Print(1, TAB(20), Format(II, "##0"))
            PrintLine(1, TAB(50), Format(G1(II), "####0.0"))
        Next II

        FileClose(1)

        ' Print_C runs only after the report file is closed. CC=1 then lets Button3_Click export
        ' DXF.
        Print_C()

        CC = 1

        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output) 'ファイルをオープン
        ' Layout: form name, 2 for the two option pairs, 7 for the seven index/value pairs that
        ' follow. Each option pair is written as 1/0 for which button is checked. The indices 0..6
        ' match the Case numbers in FTokan2_Activated.
        PrintLine(1, "FTokan2")
        PrintLine(1, 2)
        PrintLine(1, 7)

        If RadioButton1.Checked Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If

        If RadioButton3.Checked Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If

        PrintLine(1, 0) : PrintLine(1, TxtD1.Text)
        PrintLine(1, 1) : PrintLine(1, TxtD2.Text)
        PrintLine(1, 2) : PrintLine(1, TxtL.Text)
        PrintLine(1, 3) : PrintLine(1, TxtC.Text)
        PrintLine(1, 4) : PrintLine(1, TxtX.Text)
        PrintLine(1, 5) : PrintLine(1, TxtS.Text)
        PrintLine(1, 6) : PrintLine(1, TxtT.Text)
        FileClose(1)
        ' Shared flag set once the parameter file has been written.
        File_S = 1

        Exit Sub
' Also reached from the NaN check with Err.Number set to 6, so no DXF can be exported after a
' failed calculation because CC is not set.
F_err:
        Err_Message(Err.Number)
        TxtD1.Focus()
    End Sub

    ''' <summary>
    ''' Needs Button1_Click to have run first, since it reuses LENG, WIDE, XX, YY, WIDEXmax, DD1 and
    ''' Sepa. It leaves when DOut_Check clears Flagp, and calls CalCheck instead while CC is 0.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo F_err
        Dim K As Short
        Dim Sx, Sy, Ex, Ey As Double
        DOut_Check() : If Flagp = 0 Then Exit Sub

        If CC = 0 Then CalCheck() : Exit Sub

        ' Ac and Bc store, per edge, the Aconst and Bconst left by DXF_Katamuki_1/2. They are
        ' later used as slope and intercept of y = A·x + B. HLENG/HWIDE and HXX/HYY receive the
        ' contour vertices.
        ReDim Ac(2, Sepa), Bc(2, Sepa), HXX(0, Sepa), HYY(0, Sepa), HLENG(1, Sepa), HWIDE(1, Sepa)

        ' Yay is zeroed here, so the DXF coordinates have no vertical offset or 1-unit margin,
        ' unlike the preview.
        Yay = 0.0# : Start()

        II = 0 : DXF_Kaishi() : Layer = "0-0"
        For K = 0 To Sepa - 1
            Sx = LENG(II, K) + DD1 / 2 : Sy = WIDE(II, K) + Yay : Ex = LENG(II, K + 1) + DD1 / 2 : Ey = WIDE(II, K + 1) + Yay
            DXF_Line(Layer, Sx, Sy, Ex, Ey) : DXF_Katamuki_1(LENG(II, K), WIDE(II, K), LENG(II, K + 1), WIDE(II, K + 1))
            Ac(II, K) = Aconst : Bc(II, K) = Bconst
        Next K
        Sx = DD1 / 2 : Sy = 0 : Ex = DD1 / 2 : Ey = WIDEXmax(II) + Yay * 2 : DXF_Line_d(Layer, Sx, Sy, Ex, Ey)
        Sx = 0 : Sy = 0 : Ex = DD1 : Ey = 0 : DXF_Line(Layer, Sx, Sy, Ex, Ey)
        Sx = 0 : Sy = WIDEXmax(II) + Yay * 2 : Ex = DD1 : Ey = WIDEXmax(II) + Yay * 2 : DXF_Line(Layer, Sx, Sy, Ex, Ey)
        Sx = 0 : Sy = 0 : Ex = 0 : Ey = WIDEXmax(II) + Yay * 2 : DXF_Line(Layer, Sx, Sy, Ex, Ey)
        Sx = DD1 : Sy = 0 : Ex = DD1 : Ey = WIDEXmax(II) + Yay * 2 : DXF_Line(Layer, Sx, Sy, Ex, Ey)

        ' Each contour vertex is where two neighbouring edge lines meet: x = (B2−B1)/(A1−A2).
        ' Example: y=2x+1 and y=−x+4 meet at x=1, y=3. Vertices 0 and Sepa both come from the last
        ' and first edges, which closes the loop.
        HLENG(II, 0) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0)) : HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
        For K = 0 To Sepa - 2
            HLENG(II, K + 1) = (Bc(II, K + 1) - Bc(II, K)) / (Ac(II, K) - Ac(II, K + 1)) : HWIDE(II, K + 1) = Ac(II, K) * HLENG(II, K + 1) + Bc(II, K)
        Next K

        HLENG(II, Sepa) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0)) : HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)

        For K = 0 To Sepa - 1
            Sx = HLENG(II, K) + DD1 / 2 : Sy = HWIDE(II, K) + Yay : Ex = HLENG(II, K + 1) + DD1 / 2 : Ey = HWIDE(II, K + 1) + Yay
            DXF_Line_p(Layer, Sx, Sy, Ex, Ey)
        Next K
        ' The frame is redrawn as a DXF_Line_p rectangle grown by ToolPass on every side.
        Sx = -ToolPass : Sy = -ToolPass : Ex = DD1 + ToolPass : Ey = -ToolPass : DXF_Line_p(Layer, Sx, Sy, Ex, Ey)
        Sx = -ToolPass : Sy = WIDEXmax(II) + Yay * 2 + ToolPass : Ex = DD1 + ToolPass : Ey = WIDEXmax(II) + Yay * 2 + ToolPass : DXF_Line_p(Layer, Sx, Sy, Ex, Ey)
        Sx = -ToolPass : Sy = -ToolPass : Ex = -ToolPass : Ey = WIDEXmax(II) + Yay * 2 + ToolPass : DXF_Line_p(Layer, Sx, Sy, Sx, Ey)
        Sx = DD1 + ToolPass : Sy = -ToolPass : Ex = DD1 + ToolPass : Ey = WIDEXmax(II) + Yay * 2 + ToolPass : DXF_Line_p(Layer, Sx, Sy, Ex, Ey)

        ' With Outp = 0 each row is closed with DXF_End and a new section is opened with
        ' DXF_Kaishi. Otherwise all three rows go into one.
        If Outp = 0 Then DXF_End() : II = 1 : DXF_Kaishi()

        II = 1

        Layer = "0-1"
        For K = 0 To Sepa - 1
            Sx = LENG(II, K) : Sy = WIDE(II, K) + Yay : Ex = LENG(II, K + 1) : Ey = WIDE(II, K + 1) + Yay
            DXF_Line(Layer, Sx, Sy, Ex, Ey) : DXF_Katamuki_1(LENG(II, K), WIDE(II, K), LENG(II, K + 1), WIDE(II, K + 1))
            Ac(II, K) = Aconst : Bc(II, K) = Bconst
        Next K

        Sx = LENG(II, 0) : Sy = 0 : Ex = LENG(II, 0) : Ey = WIDE(II, 0) + Yay : DXF_Line(Layer, Sx, Sy, Ex, Ey)
        Sx = LENG(II, Sepa) : Sy = 0 : Ex = LENG(II, Sepa) : Ey = WIDE(II, Sepa) + Yay : DXF_Line(Layer, Sx, Sy, Ex, Ey)
        Sx = (LENG(II, Sepa) - LENG(II, 0)) / 2 : Sy = 0 : Ex = (LENG(II, Sepa) - LENG(II, 0)) / 2 : Ey = WIDE(II, Int(Sepa / 2)) + Yay : DXF_Line_d(Layer, Sx, Sy, Ex, Ey)

        Sx = LENG(II, 0) : Sy = 0 : Ex = LENG(II, Sepa) : Ey = 0 : DXF_Line(Layer, Sx, Sy, Ex, Ey)

        ' (II = 1) is −1 here, so the first vertex sits at x = −ToolPass and the last (below) at
        ' LENG(1,Sepa)+ToolPass. Their heights come from extending the end edges' lines.
        HLENG(II, 0) = ToolPass * (II = 1) : HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)

        For K = 0 To Sepa - 2
            HLENG(II, K + 1) = (Bc(II, K + 1) - Bc(II, K)) / (Ac(II, K) - Ac(II, K + 1)) : HWIDE(II, K + 1) = Ac(II, K) * HLENG(II, K + 1) + Bc(II, K)
        Next K

        HLENG(II, Sepa) = LENG(II, Sepa) - ToolPass * (II = 1)
        HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)

        For K = 0 To Sepa - 1
            Sx = HLENG(II, K) : Sy = HWIDE(II, K) + Yay : Ex = HLENG(II, K + 1) : Ey = HWIDE(II, K + 1) + Yay
            DXF_Line_p(Layer, Sx, Sy, Ex, Ey)
        Next K
        Sx = HLENG(II, 0) : Sy = -ToolPass : Ex = HLENG(II, 0) : Ey = HWIDE(II, 0) + Yay : DXF_Line_p(Layer, Sx, Sy, Sx, Ey)
        Sx = HLENG(II, Sepa) : Sy = -ToolPass : Ex = HLENG(II, Sepa) : Ey = HWIDE(II, Sepa) + Yay : DXF_Line_p(Layer, Sx, Sy, Ex, Ey)
        ' The branch baseline is drawn ToolPass below zero, between the two extended end vertices.
        Sx = HLENG(II, 0) : Sy = 0 : Ex = HLENG(II, Sepa) : Ey = 0 : DXF_Line_p(Layer, Sx, Sy - ToolPass, Ex, Ey - ToolPass)

        If Outp = 0 Then DXF_End() : II = 2 : DXF_Kaishi()

        II = 2
        Layer = "0-2"

        ' The plate's edge lines are stored in order around the outline. The odd-K loop fills
        ' indices 1 upward along one side, and the even-K loop fills from Sepa−1 downward along
        ' the other. Example Sepa=12: indices 1..5, then 11..7, and index 6 after the loop.
        DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1)) : DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1)) : Ac(II, 0) = Aconst : Bc(II, 0) = Bconst
        For K = 1 To Sepa - 3 Step 2
            DXF_Line(Layer, XX(0, K), YY(0, K), XX(0, K + 2), YY(0, K + 2)) : DXF_Katamuki_2(XX(0, K), YY(0, K), XX(0, K + 2), YY(0, K + 2))
            Ac(II, Int(K / 2) + 1) = Aconst : Bc(II, Int(K / 2) + 1) = Bconst
            DXF_Line_d(Layer, XX(0, K), YY(0, K), XX(0, K + 1), YY(0, K + 1))
        Next K

        For K = 0 To Sepa - 3 Step 2
            DXF_Line(Layer, XX(0, K), YY(0, K), XX(0, K + 2), YY(0, K + 2)) : DXF_Katamuki_1(XX(0, K), YY(0, K), XX(0, K + 2), YY(0, K + 2))
            Ac(II, Sepa - 1 - Int(K / 2)) = Aconst : Bc(II, Sepa - 1 - Int(K / 2)) = Bconst
            If K < Sepa - 4 Then DXF_Line_d(Layer, XX(0, K + 2), YY(0, K + 2), XX(0, K + 3), YY(0, K + 3))
        Next K

        ' After the even loop K is one step past its last value (Sepa−2 for even Sepa). This
        ' closing edge runs from that point to the next and takes the remaining index.
        DXF_Line(Layer, XX(0, K), YY(0, K), XX(0, K + 1), YY(0, K + 1)) : DXF_Katamuki_1(XX(0, K), YY(0, K), XX(0, K + 1), YY(0, K + 1)) : Ac(II, Sepa - 1 - Int(K / 2)) = Aconst : Bc(II, Sepa - 1 - Int(K / 2)) = Bconst

        ' Same neighbour-line intersection as rows 0 and 1. The height here is taken from line
        ' K+1, which passes through the same point.
        HXX(0, 0) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0)) : HYY(0, 0) = Ac(II, 0) * HXX(0, 0) + Bc(II, 0)

        For K = 0 To Sepa - 2
            HXX(0, K + 1) = (Bc(II, K + 1) - Bc(II, K)) / (Ac(II, K) - Ac(II, K + 1)) : HYY(0, K + 1) = Ac(II, K + 1) * HXX(0, K + 1) + Bc(II, K + 1)
        Next K

        For K = 0 To Sepa - 2
            DXF_Line_p(Layer, HXX(0, K), HYY(0, K), HXX(0, K + 1), HYY(0, K + 1))
        Next K

        ' Closes the plate contour back to vertex 0, then ends the DXF and calls DXFKakidashi.
        DXF_Line_p(Layer, HXX(0, Sepa - 1), HYY(0, Sepa - 1), HXX(0, 0), HYY(0, 0))
        DXF_End()
        DXFKakidashi()
        Exit Sub
F_err:
        Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Loads the picture from the shared Path and puts the shared defaults into the division count
    ''' and thickness fields.
    ''' </summary>
    Private Sub FTokan2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/tokan2.gif")
        TxtS.Text = TxtSg : TxtT.Text = TxtTg
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Records which field was clicked, as its TabIndex, and its text in shared Index and Cald
        ' before Calc. FTokan2_Activated writes Cald back when the form regains focus.
        Index = TxtD1.TabIndex : Cald = TxtD1.Text : Calc()
    End Sub

    Private Sub FTokan2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Cases are compared with the TabIndex stored by the label clicks, so changing a field's
        ' TabIndex changes which field gets the value. Setting Index to 99 afterwards means later
        ' activations change nothing.
        Select Case Index
            Case 0 : TxtD1.Text = Cald : TxtD1.Focus()
            Case 1 : TxtD2.Text = Cald : TxtD2.Focus()
            Case 2 : TxtL.Text = Cald : TxtL.Focus()
            Case 3 : TxtC.Text = Cald : TxtC.Focus()
            Case 4 : TxtX.Text = Cald : TxtX.Focus()
            Case 5 : TxtS.Text = Cald : TxtS.Focus()
            Case 6 : TxtT.Text = Cald : TxtT.Focus()
            Case 7 : RadioButton1.Checked = Cald : RadioButton2.Checked = Caldr
            Case 8 : RadioButton3.Checked = Cald : RadioButton4.Checked = Caldr
        End Select
        Cald = "0"
        Index = 99
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex : Cald = TxtD2.Text : Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtL.TabIndex : Cald = TxtL.Text : Calc()
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtC.TabIndex : Cald = TxtC.Text : Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex : Cald = TxtS.Text : Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex : Cald = TxtT.Text : Calc()
    End Sub

    ''' <summary>
    ''' Go_Calc works on Atai, and the result replaces the text. An entry, empty or not, whose checked
    ''' value is zero is reset to TxtSg and keeps focus.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text : Go_Calc() : TxtS.Text = Atai : Scheck = Val(TxtS.Text) : TxtS_Check()
        If Scheck = 0 Then
            TxtS.Focus() : TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtX.TabIndex : Cald = TxtX.Text : Calc()
    End Sub

    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        ' Go_Calc evaluates the text held in the shared Atai, and the result replaces the field's
        ' text.
        Atai = TxtC.Text
        Go_Calc()
        TxtC.Text = Atai
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Go_Calc()
        TxtD1.Text = Atai
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text
        Go_Calc()
        TxtD2.Text = Atai
    End Sub

    Private Sub TxtL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = TxtL.Text
        Go_Calc()
        TxtL.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text
        Go_Calc()
        TxtX.Text = Atai
    End Sub

    Private Sub FTokan2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' MFlag picks the help text Go_Massage returns in Massage: 9 for the form, 2 for input
        ' fields, 1 for labels and 5 for the picture.
        MFlag = 9 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtL_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label10_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1 : Go_Massage() : TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Draws a side sketch of the junction on the preview form Fk. It fills ten segments from lines
    ''' written as y = A·x + B and intersected with x = (B2−B1)/(A1−A2). Y values are mirrored with
    ''' gR1·2 − y so the picture points up on screen.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim R1, R2, gR1 As Double
        Dim C, CR, D0, D1, D2, L, L0, D0R As Double
        Dim M0 As Double

        ' Fk is hidden while the shared preview arrays are refilled and shown again at the end.
        Fk.Hide()

        L0 = Val(TxtD1.Text) : M0 = Val(TxtD2.Text) : C = Val(TxtC.Text) : CR = C * 3.14159265358979 / 180 : L = Val(TxtL.Text) : X = Val(TxtX.Text)

        D0R = L0 * 3

        ReDim X1(0, 9), X2(0, 9), Y1(0, 9), Y2(0, 9), Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0.0# : Ya(0) = 0.0# : W(0) = 100.0# : H(0) = 100.0# : Startangle(0) = 0.0# : Sweepangle(0) = 0.0#

        Red = 1.0#

        ' Scale: the larger of three main-pipe diameters and the main diameter plus the vertical
        ' rise of the branch, divided by 200. It stays 1 when L is 0.
        If L <> 0 Then
            If D0R > L0 + L * Math.Sin(CR) Then
                Red = D0R / 200.0#
            Else
                Red = (L0 + L * Math.Sin(CR)) / 200.0#
            End If
        End If

        gR1 = 125.0# * Red

        ' A1/B1 and A2/B2 are the two branch edges, offset by M0/(2·cos CR) from the axis. R2/D2
        ' is the branch end, at right angles to the axis. A=0, B=L0 is the main pipe's top line.
        R1 = Math.Tan(CR) : D1 = L0 : A1 = Math.Tan(CR) : B1 = L0 + M0 / 2.0# / Math.Cos(CR)
        A2 = Math.Tan(CR) : B2 = L0 - M0 / 2.0# / Math.Cos(CR)
        R2 = -Math.Tan(3.14159265358979 / 2 - CR) : D2 = L0 + L / Math.Sin(CR)
        A = 0.0# : B = L0

        D0 = gR1 - D0R * 2 / 3
        X1(0, 0) = gR1 - D0R / 2.0 : Y1(0, 0) = gR1 * 2 : X2(0, 0) = gR1 + D0R / 2.0 : Y2(0, 0) = gR1 * 2

        X1(0, 1) = X1(0, 0) : Y1(0, 1) = gR1 * 2 - L0 : X2(0, 1) = X2(0, 0) : Y2(0, 1) = Y1(0, 1)
        X1(0, 2) = X1(0, 0) : Y1(0, 2) = Y1(0, 0) : X2(0, 2) = X1(0, 1) : Y2(0, 2) = Y1(0, 1)
        X1(0, 3) = X2(0, 0) : Y1(0, 3) = Y2(0, 0) : X2(0, 3) = X2(0, 1) : Y2(0, 3) = Y2(0, 1)

        ' The branch edge meets the main-pipe top and the end line. D0 shifts these points right
        ' of the main pipe's end view before mirroring.
        X1(0, 4) = (B1 - B) / (A - A1) : Y1(0, 4) = A * X1(0, 4) + B
        X2(0, 4) = (D2 - B1) / (A1 - R2) : Y2(0, 4) = R2 * X2(0, 4) + D2

        X1(0, 4) = gR1 + D0 + X1(0, 4) : Y1(0, 4) = gR1 * 2 - Y1(0, 4)
        X2(0, 4) = gR1 + D0 + X2(0, 4) : Y2(0, 4) = gR1 * 2 - Y2(0, 4)

        X1(0, 5) = (B2 - B) / (A - A2) : Y1(0, 5) = A * X1(0, 5) + B
        X2(0, 5) = (D2 - B2) / (A2 - R2) : Y2(0, 5) = R2 * X2(0, 5) + D2

        X1(0, 5) = gR1 + D0 + X1(0, 5) : Y1(0, 5) = gR1 * 2 - Y1(0, 5)
        X2(0, 5) = gR1 + D0 + X2(0, 5) : Y2(0, 5) = gR1 * 2 - Y2(0, 5)


        X1(0, 6) = X2(0, 4) : Y1(0, 6) = Y2(0, 4)
        X2(0, 6) = X2(0, 5) : Y2(0, 6) = Y2(0, 5)

        X1(0, 7) = X1(0, 5) + X : Y1(0, 7) = gR1 * 2 - L0
        X2(0, 7) = X1(0, 5) + X * Math.Cos(CR) : Y2(0, 7) = gR1 * 2 - L0 - X * Math.Sin(CR)

        X1(0, 8) = (D1 - L0 / 2) / (A - R1) : Y1(0, 8) = A * X1(0, 8) + L0 / 2
        X2(0, 8) = (D2 - D1) / (R1 - R2) : Y2(0, 8) = R2 * X2(0, 8) + D2
        X1(0, 8) = gR1 + D0 + X1(0, 8) : Y1(0, 8) = gR1 * 2 - Y1(0, 8)
        X2(0, 8) = gR1 + D0 + X2(0, 8) : Y2(0, 8) = gR1 * 2 - Y2(0, 8)

        X1(0, 9) = X1(0, 0) : Y1(0, 9) = gR1 * 2 - L0 / 2
        X2(0, 9) = X2(0, 0) : Y2(0, 9) = Y1(0, 9)

        ' Counts Fk reads to draw the sketch. The ten entries 0..9 filled above are covered by
        ' these counts.
        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 7 : DotCounts = 9

        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Opens the side sketch of the current inputs.
        KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Go_Massage() : TxtMassage.Text = Massage
    End Sub
End Class
