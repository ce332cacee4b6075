''' <summary>
''' Computes the flat patterns for sheet-metal panels fitted onto two concentric cone-like shells,
''' and outputs them as text reports, a preview drawing and DXF. Button1_Click reads the input boxes
''' and computes four values for the outer and inner sector: slant radii, development angles, chords
''' and offset tables. It also works out the corner points of a flat plate, fills the shared drawing
''' arrays, writes BANKIN.TMP and SAVE.TMP, and sets CC to 1. Button3_Click reuses those shared
''' results to emit DXF arcs and lines offset by ToolPass; while CC is still 0 it calls CalCheck and
''' stops. The label clicks and the Activated handler carry one value through Cald and Index to the
''' calculator and back, and KEIJYOU sketches the input shape from the raw boxes.
''' </summary>
Public Class FEnen5

    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    '
    '
    '　　［円円錐への外板取付］
    '
    '
    '********************************************************
    '* Routine Name    : 終  了
    '********************************************************
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()                                          '　フォームを閉じる
    End Sub
    '********************************************************
    '* Routine Name    : DATA SET & 計算
    '********************************************************
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error jumps to ErrPROC, which reports Err.Number and puts focus back on
        ' TxtA. The steps after the failing one do not run, so CC and File_S keep their previous
        ' values.
        On Error GoTo ErrPROC
        ' N is read even in R mode, where TxtS is hidden. N = 0 makes every kick * J NaN, so the
        ' Xza and Yza coordinates turn NaN and the hidden box must keep a nonzero value.
        N = Val(TxtS.Text)                                  '分割数
        Dim Rxy(2, 2) As Double
        ' The / operator gives a Double here. These bounds and the loop limits
        ' all round N / 2 the same way, so an odd N stays within the arrays. Example: N = 7
        ' gives 3.5, which becomes 4 everywhere.
        ReDim Xza(3, N / 2), Yza(3, N / 2), XX(0, 3), _
              YY(0, 3), Ac(0, 3), Bc(0, 3), HXX(0, 3), HYY(0, 3)
        Area = 0 : Area1 = 0 : Area2 = 0 : Area3 = 0
        Sepa = Val(TxtS.Text)                               '分割数

        Dim A, B As Double   '幅ＡＢ
        Dim HR3 As String    '半径Ｒ３
        A = Val(TxtA.Text)
        B = Val(TxtB.Text)
        Thick = Val(TxtT.Text)                              '板厚Ｔ
        Hight = Val(TxtH.Text)
        HR3 = TxtR3.Text
        Dim hen6 As Double
        ' hen6 is the distance from the R1 centre to chord A, by Pythagoras. Example: R1 = 500 and
        ' A = 600 give sqrt(250000 - 90000) = 400. If A is wider than 2 * R1 the root is NaN.
        hen6 = Math.Sqrt((Val(TxtR1.Text) ^ 2) - ((A / 2) ^ 2))
        Dim DR As Double
        DR = Math.Atan((Val(TxtR2.Text) - Val(TxtR1.Text)) / Hight)
        Dim DR2 As Double
        DR2 = Math.Atan((Val(HR3) - hen6) / Hight)

        Dim HN As Double
        Dim HA As Double
        Dim BB As Double
        Dim CC1 As Double
        Dim C1 As Double
        Dim Q2 As Double
        Dim Ha1 As Double
        Dim RR1 As Double
        Dim kick1 As Double
        Dim ZZ1 As Double
        Dim DGREE3 As Double
        Dim RR2 As Double
        Dim hen1 As Double
        Dim hen2 As Double
        Dim R11 As Double
        Dim J0 As Double
        Dim Sita2 As Double
        Dim HT As Double
        Dim ZZ2 As Double
        Dim ZZ3 As Double
        Dim ZZ4 As Double
        Dim ZZ11 As Double
        Dim ZZ22 As Double
        Dim ZZ33 As Double
        Dim ZZ44 As Double
        Dim DEGREE4 As Double
        Dim kick2 As Double
        Dim Yk As Double
        Dim S As Double
        Dim T As Double
        Dim J As Short
        Dim DEGREE5 As Double
        Dim DGREE6 As Double

        ' Outer mode (RadioButton1) builds the four working diameters from R1, R2, R3 and hen6,
        ' taking Thick off some and adding it to others. Inner mode shifts the opposite ones.
        ' After that both branches run the same cone development.
        If (RadioButton1.Checked = True) Then            '外形
            HN = Val(TxtR1.Text) * 2                              'Ha
            BB = Val(TxtR2.Text) * 2 - 2 * Thick                  'Hb
            CC1 = hen6 * 2 + 2 * Thick
            HA = Val(HR3) * 2                                        'H11
            '
            Ha1 = Math.Sqrt((Math.Sqrt(((BB - HN) / 2) ^ 2 + Hight ^ 2)) ^ 2 - Thick ^ 2)
            Q2 = Math.Atan((BB - HN) / 2 / Hight) + _
                Math.Atan(Thick / Ha1)
            R11 = Ha1 * Math.Cos(Q2)
            hen1 = HN - Thick * Math.Cos(Q2)
            hen2 = BB + Thick * Math.Cos(Q2)
            ' Similar triangles give RR2, the axial distance from the hen2 end to the cone apex:
            ' height R11 divided by the radial change, times the radius hen2 / 2. Example: R11 =
            ' 300, hen1 = 400 and hen2 = 600 give 300 / 100 * 300 = 900.
            RR2 = R11 / ((hen2 - hen1) / 2) * (hen2 / 2)
            ' Kaku is the central angle of chord A on radius R1, taken as 2 * atan of the half
            ' chord over its distance from the centre. Yk moves that chord Thick further out.
            ' DGREE3 is the central angle that the shifted chord cuts on the circle of radius R1 -
            ' Thick.
            Kaku = Math.Atan(A / 2 / Math.Sqrt((Val(TxtR1.Text) ^ 2) _
                        - ((A / 2) ^ 2))) * 2
            Yk = Val(TxtR1.Text) * Math.Cos(Kaku / 2) + Thick
            DGREE3 = Math.Atan(Math.Sqrt((Val(TxtR1.Text) - Thick) ^ 2 - Yk ^ 2) / Yk) * 2

            ' Ryousen11 is the slant from the apex to the hen1 rim, which is the radius of that
            ' arc in the flat pattern. Tenkaku11 = rim radius * rim angle / slant keeps the arc
            ' length unchanged. Example: RR2 = 900, R11 = 300 and hen1 / 2 = 200 give Ryousen11 =
            ' 632.5. A rim angle of pi / 2 then gives Tenkaku11 = 0.497 rad, ZZ11 = 314.2 (the
            ' same as the rim arc) and the chord ZZ1 = 310.9.
            Ryousen11 = Math.Sqrt((hen1 / 2) ^ 2 + (RR2 - R11) ^ 2)
            Tenkaku11 = (hen1 / 2) * DGREE3 / Ryousen11
            ZZ1 = 2 * Ryousen11 * Math.Sin(Tenkaku11 / 2)
            ZZ11 = (Ryousen11) * (Tenkaku11)
            ' Repeats the same steps for chord B on R2, giving DGREE6. The slant to the hen2 rim
            ' runs straight from the apex, so it is sqrt(RR2^2 + (hen2 / 2)^2).
            Kaku = Math.Atan(B / 2 / Math.Sqrt((Val(TxtR2.Text) ^ 2) _
                         - ((B / 2) ^ 2))) * 2
            Yk = Val(TxtR2.Text) * Math.Cos(Kaku / 2) + Thick
            DGREE6 = Math.Atan(Math.Sqrt((Val(TxtR2.Text) - Thick) ^ 2 - Yk ^ 2) / Yk) * 2
            Ryousen12 = Math.Sqrt((RR2) ^ 2 + (hen2 / 2) ^ 2)
            Tenkaku12 = (hen2 / 2) * DGREE6 / Ryousen12
            ZZ2 = 2 * Ryousen12 * Math.Sin(Tenkaku12 / 2)
            ZZ22 = Ryousen12 * Tenkaku12
            ' Builds the offset table for each arc. Xza is J chord-steps from the arc's midpoint,
            ' and Yza is L - sqrt(L^2 - x^2), the drop of the arc below its tangent there. At J =
            ' N / 2, x reaches the half chord. Example: L = 200, chord 160, N = 8 gives a step of
            ' 20, and J = 2 gives x = 40 and y = 200 - 195.96 = 4.04.
            For J = 0 To N / 2
                kick1 = ZZ1 / N
                kick2 = ZZ2 / N
                Xza(0, J) = kick1 * J
                Xza(1, J) = kick2 * J
                Yza(0, J) = Ryousen11 - Math.Sqrt(Ryousen11 ^ 2 - (kick1 * J) ^ 2)
                Yza(1, J) = Ryousen12 - Math.Sqrt(Ryousen12 ^ 2 - (kick2 * J) ^ 2)
            Next
            ' Develops the second cone with the same steps as the first, using HA and CC1 in place
            ' of BB and HN.
            HT = Math.Sqrt(Math.Sqrt(((HA - CC1) / 2) ^ 2 + Hight ^ 2) ^ 2 - Thick ^ 2)
            Sita2 = Math.Atan((HA - CC1) / 2 / Hight) + Math.Atan(Thick / HT)
            J0 = HT * Math.Cos(Sita2)
            BB = CC1 - Thick * Math.Cos(Sita2)
            C1 = HA + Thick * Math.Cos(Sita2)
            RR1 = J0 / ((C1 - BB) / 2) * (C1 / 2)
            ' With DEGREE5 fixed at 0, Tenkaku21, ZZ3 and ZZ33 are all zero and every Xza(2, J)
            ' and Yza(2, J) is zero. The inner small edge is therefore a single point at radius
            ' Ryousen21, and both the inner area and the DXF output start from that point.
            DEGREE5 = 0
            Ryousen21 = Math.Sqrt((BB / 2) ^ 2 + ((RR1 - J0) ^ 2))
            Tenkaku21 = (BB / 2) * DEGREE5 / Ryousen21
            ZZ3 = 2 * Ryousen21 * Math.Sin(Tenkaku21 / 2)
            ZZ33 = Ryousen21 * Tenkaku21

            ' DEGREE4 is the central angle that the chord line at distance (R2 - Thick) *
            ' cos(DGREE6 / 2) cuts on the circle of radius R3 + Thick. If R3 + Thick is smaller
            ' than that distance, the root is NaN.
            DEGREE4 = (Math.Atan(Math.Sqrt(((Val(HR3) + Thick) ^ 2) _
                 - ((((Val(TxtR2.Text) - Thick) * Math.Cos(DGREE6 / 2))) ^ 2)) _
                 / ((Val(TxtR2.Text) - Thick) * Math.Cos(DGREE6 / 2)))) * 2 'R3
            Ryousen22 = Math.Sqrt((RR1) ^ 2 + (C1 / 2) ^ 2)
            Tenkaku22 = (C1 / 2) * DEGREE4 / Ryousen22
            ZZ4 = 2 * Ryousen22 * Math.Sin(Tenkaku22 / 2)
            ZZ44 = Ryousen22 * Tenkaku22
            For J = 0 To N / 2
                kick1 = ZZ3 / N
                kick2 = ZZ4 / N
                Xza(2, J) = kick1 * J
                Xza(3, J) = kick2 * J

                Yza(2, J) = Ryousen21 - Math.Sqrt((Ryousen21) ^ 2 - (kick1 * J) ^ 2)
                Yza(3, J) = Ryousen22 - Math.Sqrt((Ryousen22) ^ 2 - (kick2 * J) ^ 2)
            Next
        Else
            '内形
            HN = (Val(TxtR1.Text) * 2) + (2 * Thick)                        '内径（大） Ha
            BB = (Val(TxtR2.Text) * 2)                        '中心（大） Hb
            CC1 = hen6 * 2                         '外径（小） Hc
            HA = (Val(HR3) * 2) - 2 * Thick                     '中心（小） H11
            '
            Ha1 = Math.Sqrt((Math.Sqrt(((BB - HN) / 2) ^ 2 + Hight ^ 2)) ^ 2 - Thick ^ 2)
            Q2 = Math.Atan((BB - HN) / 2 / Hight) + _
                Math.Atan(Thick / Ha1)
            R11 = Ha1 * Math.Cos(Q2)
            hen1 = HN - Thick * Math.Cos(Q2)
            hen2 = BB + Thick * Math.Cos(Q2)
            RR2 = R11 / ((hen2 - hen1) / 2) * (hen2 / 2)

            ' In inner mode, DGREE3 and DGREE6 are the plain chord angles of A on R1 and of B on
            ' R2, with no thickness shift.
            DGREE3 = Math.Atan(A / 2 / Math.Sqrt((Val(TxtR1.Text) ^ 2) - _
                         ((A / 2) ^ 2))) * 2
            Ryousen11 = Math.Sqrt((hen1 / 2) ^ 2 + (RR2 - R11) ^ 2)
            Tenkaku11 = (hen1 / 2) * DGREE3 / Ryousen11
            ZZ1 = 2 * Ryousen11 * Math.Sin(Tenkaku11 / 2)
            ZZ11 = (Ryousen11) * (Tenkaku11)

            DGREE6 = Math.Atan(B / 2 / Math.Sqrt((Val(TxtR2.Text) ^ 2) - _
                            ((B / 2) ^ 2))) * 2
            Ryousen12 = Math.Sqrt((RR2) ^ 2 + (hen2 / 2) ^ 2)
            Tenkaku12 = (hen2 / 2) * DGREE6 / Ryousen12
            ZZ2 = 2 * Ryousen12 * Math.Sin(Tenkaku12 / 2)
            ZZ22 = Ryousen12 * Tenkaku12
            For J = 0 To N / 2
                kick1 = ZZ1 / N
                kick2 = ZZ2 / N
                Xza(0, J) = kick1 * J
                Xza(1, J) = kick2 * J
                Yza(0, J) = Ryousen11 - Math.Sqrt(Ryousen11 ^ 2 - (kick1 * J) ^ 2)
                Yza(1, J) = Ryousen12 - Math.Sqrt(Ryousen12 ^ 2 - (kick2 * J) ^ 2)
            Next
            HT = Math.Sqrt(Math.Sqrt(((HA - CC1) / 2) ^ 2 + Hight ^ 2) ^ 2 - (Thick) ^ 2)
            Sita2 = Math.Atan((HA - CC1) / 2 / Hight) + Math.Atan(Thick / HT)

            J0 = HT * Math.Cos(Sita2)
            BB = CC1 - Thick * Math.Cos(Sita2)
            C1 = HA + Thick * Math.Cos(Sita2)
            RR1 = J0 / ((C1 - BB) / 2) * (C1 / 2)
            '
            DEGREE4 = (Math.Atan(Math.Sqrt((Val(HR3) ^ 2) - ((Val(TxtR2.Text) * Math.Cos(DGREE6 / 2)) ^ 2)) _
                  / (Val(TxtR2.Text) * Math.Cos(DGREE6 / 2)))) * 2
            DEGREE5 = 0
            Ryousen21 = Math.Sqrt((BB / 2) ^ 2 + ((RR1 - J0) ^ 2))
            Tenkaku21 = (BB / 2) * DEGREE5 / Ryousen21
            ZZ3 = 2 * Ryousen21 * Math.Sin(Tenkaku21 / 2)
            ZZ33 = Ryousen21 * Tenkaku21

            Ryousen22 = Math.Sqrt((RR1) ^ 2 + (C1 / 2) ^ 2)
            Tenkaku22 = (C1 / 2) * DEGREE4 / Ryousen22
            ZZ4 = 2 * Ryousen22 * Math.Sin(Tenkaku22 / 2)
            ZZ44 = Ryousen22 * Tenkaku22
            For J = 0 To N / 2
                kick1 = ZZ3 / N
                kick2 = ZZ4 / N
                Xza(2, J) = kick1 * J
                Xza(3, J) = kick2 * J
                Yza(2, J) = Ryousen21 - Math.Sqrt((Ryousen21) ^ 2 - (kick1 * J) ^ 2)
                Yza(3, J) = Ryousen22 - Math.Sqrt((Ryousen22) ^ 2 - (kick2 * J) ^ 2)
            Next
        End If
        ' The preview arrays are resized fresh on every run: three arc slots (0 to 2) and eight
        ' line slots (0 to 7).
        ReDim Xa(2), Ya(2), W(2), H(2), Startangle(2), Sweepangle(2), X1(0, 7), Y1(0, 7), X2(0, 7), Y2(0, 7)
        ' LENGXX is the larger outer slant radius minus the smaller inner one, plus a 200 margin,
        ' so the picture spans both sectors. WIDEXX does the same with the outer chord ZZ2.
        If Ryousen12 > Ryousen22 Then    '左上のX方向のデータ収集（最大値）
            If Ryousen11 < Ryousen21 Then
                LENGXX = Ryousen12 - Ryousen11 + 200
            Else
                LENGXX = Ryousen12 - Ryousen21 + 200
            End If
        Else
            If Ryousen11 < Ryousen21 Then
                LENGXX = Ryousen22 - Ryousen11 + 200
            Else
                LENGXX = Ryousen22 - Ryousen21 + 200
            End If
        End If
        WIDEXX = ZZ2 + 200                      '左上のY方向のデータ収集（最大値）
        ' Red is the larger of the two spans divided by 100. Example: LENGXX = 600 and WIDEXX =
        ' 400 give REDX = 6 and REDY = 4, so Red = 6.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100
        If REDX > REDY Then Red = REDX Else Red = REDY
        '1点
        '
        Dim CenterX As Double
        Dim CenterY As Double
        ' CenterX is 100 minus the smaller inner radius, so the nearest arc lands 100 units right
        ' of zero. CenterY centres the sectors vertically in WIDEXX.
        If Ryousen11 < Ryousen21 Then
            CenterX = -(Ryousen11 - 100)
        Else
            CenterX = -(Ryousen21 - 100)
        End If
        '
        CenterY = WIDEXX / 2
        '
        Xa(0) = CenterX - Ryousen11
        Ya(0) = CenterY - Ryousen11
        W(0) = Ryousen11 * 2
        H(0) = Ryousen11 * 2
        Startangle(0) = 360 - ((Tenkaku11 / 2) * 180 / PI)
        Sweepangle(0) = 360 + ((Tenkaku11 / 2) * 180 / PI)
        '
        Xa(1) = CenterX - Ryousen12
        Ya(1) = CenterY - Ryousen12
        W(1) = Ryousen12 * 2
        H(1) = Ryousen12 * 2
        Startangle(1) = 360 - ((Tenkaku12 / 2) * 180 / PI)
        Sweepangle(1) = 360 + ((Tenkaku12 / 2) * 180 / PI)
        ' Line slots 0 and 1 join the two outer-sector arc ends above and below the centre line,
        ' closing that sector. Slots 2 and 3 do the same for the inner sector.
        X1(0, 0) = CenterX + Ryousen11 * Math.Cos(Tenkaku11 / 2)
        Y1(0, 0) = CenterY + Ryousen11 * Math.Sin(Tenkaku11 / 2)
        X2(0, 0) = CenterX + Ryousen12 * Math.Cos(Tenkaku12 / 2)
        Y2(0, 0) = CenterY + Ryousen12 * Math.Sin(Tenkaku12 / 2)

        X1(0, 1) = CenterX + Ryousen11 * Math.Cos(Tenkaku11 / 2)
        Y1(0, 1) = CenterY - Ryousen11 * Math.Sin(Tenkaku11 / 2)
        X2(0, 1) = CenterX + Ryousen12 * Math.Cos(Tenkaku12 / 2)
        Y2(0, 1) = CenterY - Ryousen12 * Math.Sin(Tenkaku12 / 2)
        '２点
        Xa(2) = CenterX - Ryousen22
        Ya(2) = CenterY - Ryousen22
        W(2) = Ryousen22 * 2
        H(2) = Ryousen22 * 2
        Startangle(2) = 360 - ((Tenkaku22 / 2) * 180 / PI)
        Sweepangle(2) = 360 + ((Tenkaku22 / 2) * 180 / PI)
        X1(0, 2) = CenterX + Ryousen21 * Math.Cos(Tenkaku21 / 2)
        Y1(0, 2) = CenterY + Ryousen21 * Math.Sin(Tenkaku21 / 2)
        X2(0, 2) = CenterX + Ryousen22 * Math.Cos(Tenkaku22 / 2)
        Y2(0, 2) = CenterY + Ryousen22 * Math.Sin(Tenkaku22 / 2)

        X1(0, 3) = CenterX + Ryousen21 * Math.Cos(Tenkaku21 / 2)
        Y1(0, 3) = CenterY - Ryousen21 * Math.Sin(Tenkaku21 / 2)
        X2(0, 3) = CenterX + Ryousen22 * Math.Cos(Tenkaku22 / 2)
        Y2(0, 3) = CenterY - Ryousen22 * Math.Sin(Tenkaku22 / 2)
        Dim T5, T6 As Double
        Dim A5 As Double
        Dim B5 As Double

        ' A5 and B5 are the plate's bottom and top edges (labels X and DA in the report). In outer
        ' mode A5 is the half chord on R2 - Thick minus the half chord on R3 + Thick, and B5 is
        ' the half chord on R1 - Thick. In inner mode A5 is B / 2 minus the R3 half chord, and B5
        ' is A / 2.
        If (RadioButton1.Checked = True) Then            '外形
            A5 = ((Val(TxtR2.Text) - Thick) * Math.Sin(DGREE6 / 2)) - ((Val(TxtR3.Text) + Thick) * Math.Sin(DEGREE4 / 2))
            B5 = (Val(TxtR1.Text) - Thick) * Math.Sin(DGREE3 / 2)
        Else
            A5 = (B / 2) - (Val(HR3) * Math.Sin(DEGREE4 / 2))
            B5 = (A / 2)
        End If
        ' Rxy(1, 1) and Rxy(2, 2) are the straight distances between the two arc ends on one side
        ' of each sector, which is the plate edge shared with that sector. Rxy(1, 2) is the
        ' diagonal: height R11 combined with the horizontal offset between two points at
        ' mid-thickness radii.
        Rxy(1, 1) = Math.Sqrt((Ryousen12 * Math.Cos(Tenkaku12 / 2) - Ryousen11 * Math.Cos(Tenkaku11 / 2)) ^ 2 + (Ryousen12 * Math.Sin(Tenkaku12 / 2) - Ryousen11 * Math.Sin(Tenkaku11 / 2)) ^ 2)
        Rxy(2, 2) = Math.Sqrt((Ryousen22 * Math.Cos(Tenkaku22 / 2) - Ryousen21 * Math.Cos(Tenkaku21 / 2)) ^ 2 + (Ryousen22 * Math.Sin(Tenkaku22 / 2) - Ryousen21 * Math.Sin(Tenkaku21 / 2)) ^ 2)
        Rxy(1, 2) = Math.Sqrt((R11) ^ 2 + (((C1 / 2 - (Thick / 2)) * Math.Sin(DEGREE4 / 2) - (hen1 / 2 + Thick / 2) * Math.Sin(DGREE3 / 2)) ^ 2 + ((C1 / 2 - Thick / 2) * Math.Cos(DEGREE4 / 2) - (hen1 / 2 + Thick / 2) * Math.Cos(DGREE3 / 2)) ^ 2))
        ' Corner 0 is at the origin and corner 1 at (A5, 0). Zahyou_Keisan2 returns its results in
        ' Ans1 to Ans4, and each call overwrites them, so they are copied straight away. The
        ' second call needs -T from the first call's Ans3, and T6 adds up both Ans4 values.
        T = 0
        XX(0, 0) = 0 : YY(0, 0) = 0 : XX(0, 1) = A5 : YY(0, 1) = 0 : Zahyou_Keisan2(A5, Rxy(1, 2), Rxy(1, 1), 0, 0, 0)
        T = Ans3 : T5 = Ans4 : XX(0, 3) = Ans1 : YY(0, 3) = Ans2
        Zahyou_Keisan2(Rxy(1, 2), Rxy(2, 2), B5, -T, 0, 0)
        T6 = T5 + Ans4 : XX(0, 2) = Ans1 : YY(0, 2) = Ans2
        ' Line slots 4 to 7 are the plate edges 0-1, 0-2, 1-3 and 2-3, shifted to (LENGXX / 2,
        ' 10).
        CenterX = LENGXX / 2
        CenterY = 10
        X1(0, 4) = XX(0, 0) + CenterX : Y1(0, 4) = YY(0, 0) + CenterY
        X2(0, 4) = XX(0, 1) + CenterX : Y2(0, 4) = YY(0, 1) + CenterY
        X1(0, 5) = XX(0, 0) + CenterX : Y1(0, 5) = YY(0, 0) + CenterY
        X2(0, 5) = XX(0, 2) + CenterX : Y2(0, 5) = YY(0, 2) + CenterY
        X1(0, 6) = XX(0, 1) + CenterX : Y1(0, 6) = YY(0, 1) + CenterY
        X2(0, 6) = XX(0, 3) + CenterX : Y2(0, 6) = YY(0, 3) + CenterY
        X1(0, 7) = XX(0, 2) + CenterX : Y1(0, 7) = YY(0, 2) + CenterY
        X2(0, 7) = XX(0, 3) + CenterX : Y2(0, 7) = YY(0, 3) + CenterY
        '''' 展開面積
        S = (ZZ2 - ZZ1) / 2 + ZZ1                         '高さ
        ' Distance between the inner and outer chord lines, each taken at its half chord.
        T = Math.Sqrt(Ryousen12 ^ 2 - (ZZ2 / 2) ^ 2) - Math.Sqrt(Ryousen11 ^ 2 - (ZZ1 / 2) ^ 2) '弦の距離
        ' Each segment is the sector (angle / 2) * L^2 minus the triangle half-chord * chord
        ' distance. The outer segment is added and the inner one removed. Example: L = 632.5,
        ' angle 0.497 and chord 310.9 give 99,350 - 95,313, about 4,037.
        Area1 = S * T
        Area2 = ((Tenkaku12 / 2) * Ryousen12 ^ 2 - _
                Math.Sqrt(Ryousen12 ^ 2 - (ZZ2 / 2) ^ 2) * (ZZ2 / 2))
        Area3 = ((Tenkaku11 / 2) * Ryousen11 ^ 2 - _
               Math.Sqrt(Ryousen11 ^ 2 - (ZZ1 / 2) ^ 2) * (ZZ1 / 2))
        Area1 = Area1 + Area2 - Area3
        ' The inner sector starts at the point Ryousen21, so its area is a triangle with base ZZ4
        ' up to that point plus the segment beyond the ZZ4 chord.
        S = ZZ4                                             '高さ
        T = Math.Sqrt(Ryousen22 ^ 2 - (ZZ4 / 2) ^ 2) - Ryousen21     '弦の距離
        Area2 = S * T / 2
        Area3 = (Tenkaku22 / 2) * Ryousen22 ^ 2 - _
        Math.Sqrt(Ryousen22 ^ 2 - (ZZ4 / 2) ^ 2) * (ZZ4 / 2)
        Area2 = Area2 + Area3
        ' The total counts T6 twice plus both sector areas, in square millimetres.
        Area = ((T6 * 2) + Area1 + Area2)
        '
        ''''　重さ計算
        WeigthCalc()
        ' ArcCount and LineCount equal the last arc and line slots filled above.
        ArcCount = 2 : PicCount = 0 : LineCount = 7

        ' Impossible sizes produce NaN through the square roots instead of an exception. NaN is
        ' caught here and routed to ErrPROC as error 6, the VB
        ' overflow number.
        If Double.IsNaN(Area) Then
            Err.Number = 6
            GoTo ErrPROC
        End If

        ' RadioButton3 selects the report of radii, angles and chords; otherwise the XY offset
        ' tables are written. Either way, BANKIN.TMP in Pathf is replaced.
        If RadioButton3.Checked = True Then

            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊＊　円円錐_５板金展開　＊＊＊")
            PrintLine(1, TAB(20), "             作図方法_R")
            PrintLine(1)
            PrintLine(1, TAB(20), "1.幅 　 mm                  A= " & TxtA.Text)
            PrintLine(1, TAB(20), "2.幅　  mm                  B= " & TxtB.Text)

            ' Print leaves the line open, so the outer or inner suffix lands on the same line as
            ' R1.
            Print(1, TAB(20), "3.半径  mm                 R1= " & TxtR1.Text)
            If (RadioButton1.Checked = True) Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), "4.半径  mm                 R2= " & TxtR2.Text)
            PrintLine(1, TAB(20), "5.半径  mm                 R3= " & HR3)
            PrintLine(1, TAB(20), "6.高さ  mm                  H= " & TxtH.Text)
            PrintLine(1, TAB(20), "7.板厚  mm                  t= " & TxtT.Text)
            PrintLine(1)
            ' Dividing by 100 turns square millimetres into the square centimetres named in the
            ' label.
            PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format((Area / 100), "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & _
            Format((Weigth / 1000), "####0.##") & "(" & MateN & ")")
            PrintLine(1, TAB(20), "・半径 mm　               R11= " & Format(Ryousen11, "####0.0"))
            PrintLine(1, TAB(20), "・半径 mm　               R12= " & Format(Ryousen12, "####0.0"))
            PrintLine(1, TAB(20), "・半径 mm　               R21= " & Format(Ryousen21, "####0.0"))
            PrintLine(1, TAB(20), "・半径 mm　               R22= " & Format(Ryousen22, "####0.0"))
            PrintLine(1, TAB(20), "・展開角　°             EC11= " & Format(Tenkaku11 * 180 / PI, "####0.0"))
            PrintLine(1, TAB(20), "・展開角　°             EC12= " & Format(Tenkaku12 * 180 / PI, "####0.0"))
            PrintLine(1, TAB(20), "・展開角　°             EC21= " & Format(Tenkaku21 * 180 / PI, "####0.0"))
            PrintLine(1, TAB(20), "・展開角　°             EC22= " & Format(Tenkaku22 * 180 / PI, "####0.0"))
            PrintLine(1, TAB(20), "・弦長さ mm               L11= " & Format(ZZ1, "####0.0"))
            PrintLine(1, TAB(20), "・弦長さ mm               L12= " & Format(ZZ2, "####0.0"))
            PrintLine(1, TAB(20), "・弦長さ mm               L21= " & Format(ZZ3, "####0.0"))
            PrintLine(1, TAB(20), "・弦長さ mm               L22= " & Format(ZZ4, "####0.0"))
            PrintLine(1, TAB(20), "・円弧長さ mm            LR11= " & Format(ZZ11, "####0.0"))
            PrintLine(1, TAB(20), "・円弧長さ mm            LR12= " & Format(ZZ22, "####0.0"))
            PrintLine(1, TAB(20), "・円弧長さ mm            LR21= " & Format(ZZ33, "####0.0"))
            PrintLine(1, TAB(20), "・円弧長さ mm            LR22= " & Format(ZZ44, "####0.0"))
            PrintLine(1)
            PrintLine(1, TAB(20), "［平  板］")
            PrintLine(1, TAB(20), "・底辺長さ mm               X= " & Format(A5, "####0.0"))
            PrintLine(1, TAB(20), "・上辺長さ mm              DA= " & Format(B5, "####0.0"))
            PrintLine(1, TAB(20), "・外側円錐辺長さ mm       Rx1= " & Format(Rxy(1, 1), "####0.0"))
            PrintLine(1, TAB(20), "・内側円錐辺長さ mm       Rx2= " & Format(Rxy(2, 2), "####0.0"))
            PrintLine(1, TAB(20), "・対角線長さ mm           Ry1= " & Format(Rxy(1, 2), "####0.0"))
            FileClose(1)
        Else

            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊　円円錐_９展開データ（同芯）　＊＊")
            PrintLine(1, TAB(20), "             作図方法_XY")
            PrintLine(1)
            PrintLine(1, TAB(20), "1.幅 　 mm                  A= " & TxtA.Text)
            PrintLine(1, TAB(20), "2.幅　  mm                  B= " & TxtB.Text)

            Print(1, TAB(20), "3.半径  mm                 R1= " & TxtR1.Text)
            If (RadioButton1.Checked = True) Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), "4.半径  mm                 R2= " & TxtR2.Text)
            PrintLine(1, TAB(20), "5.半径  mm                 R3= " & TxtR3.Text)
            PrintLine(1, TAB(20), "6.高さ  mm                  H= " & TxtH.Text)
            PrintLine(1, TAB(20), "7.板厚  mm                  t= " & TxtT.Text)
            PrintLine(1)
            PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format((Area / 100), "#######0"))

            PrintLine(1)
            PrintLine(1, TAB(20), "［外側円錐］")
            PrintLine(1, TAB(20), "・円弧間距離 mm             L= " & Format((Ryousen12 - Ryousen11), "####0.0"))
            PrintLine(1, TAB(20), "・口径D1 X,Y mm")
            PrintLine(1, TAB(20), "No.       X                   Y")
            ' Each table has one row per J from 0 to N / 2, rounded the same way as the ReDim.
            For J = 0 To N / 2
                Print(1, TAB(20), J)
                Print(1, TAB(30), Format(Xza(0, J), "####0.0"))
                PrintLine(1, TAB(50), Format(Yza(0, J), "####0.0"))
            Next
            PrintLine(1, TAB(20), "・口径D2 X,Y mm")
            PrintLine(1, TAB(20), "No.       X                   Y")
            For J = 0 To N / 2
                Print(1, TAB(20), J)
                Print(1, TAB(30), Format(Xza(1, J), "####0.0"))
                PrintLine(1, TAB(50), Format(Yza(1, J), "####0.0"))
            Next
            PrintLine(1)
            PrintLine(1, TAB(20), "［内側円錐］")
            PrintLine(1, TAB(20), "・円弧間距離 mm             L= " & Format((Ryousen22 - Ryousen21), "####0.0"))
            PrintLine(1, TAB(20), "・口径D1 X,Y mm")
            PrintLine(1, TAB(20), "No.       X                   Y")
            For J = 0 To N / 2
                Print(1, TAB(20), J)
                Print(1, TAB(30), Format(Xza(2, J), "####0.0"))
                PrintLine(1, TAB(50), Format(Yza(2, J), "####0.0"))
            Next
            PrintLine(1, TAB(20), "・口径D2 X,Y mm")
            PrintLine(1, TAB(20), "No.       X                   Y")
            For J = 0 To N / 2
                Print(1, TAB(20), J)
                Print(1, TAB(30), Format(Xza(3, J), "####0.0"))
                PrintLine(1, TAB(50), Format(Yza(3, J), "####0.0"))
            Next
            PrintLine(1)
            PrintLine(1, TAB(20), "［平  板］")
            PrintLine(1, TAB(20), "・底辺長さ mm               X= " & Format(A5, "####0.0"))
            PrintLine(1, TAB(20), "・上辺長さ mm              DA= " & Format(B5, "####0.0"))
            PrintLine(1, TAB(20), "・外側円錐辺長さ mm       Rx1= " & Format(Rxy(1, 1), "####0.0"))
            PrintLine(1, TAB(20), "・内側円錐辺長さ mm       Rx2= " & Format(Rxy(2, 2), "####0.0"))
            PrintLine(1, TAB(20), "・対角線長さ mm           Ry1= " & Format(Rxy(1, 2), "####0.0"))
            FileClose(1)
        End If

        ' CC = 1 marks the shared results as ready for Button3_Click, so this must follow a
        ' complete calculation.
        Print_C()                                                       '印刷
        CC = 1

        ' SAVE.TMP holds the form name, two fixed numbers and two flag pairs (1 0 or 0 1) for the
        ' two radio groups. Then come index and value pairs whose indexes match the Select cases
        ' in FEnen5_Activated, so the two must change together.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)         'データセーブ
        PrintLine(1, "FEnen5")
        PrintLine(1, 2)
        PrintLine(1, 7)
        If (RadioButton1.Checked = True) Then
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
        PrintLine(1, 0) : PrintLine(1, TxtA.Text)
        PrintLine(1, 1) : PrintLine(1, TxtB.Text)
        PrintLine(1, 2) : PrintLine(1, TxtR1.Text)
        PrintLine(1, 3) : PrintLine(1, TxtR2.Text)
        PrintLine(1, 4) : PrintLine(1, TxtR3.Text)
        PrintLine(1, 5) : PrintLine(1, TxtH.Text)
        PrintLine(1, 6) : PrintLine(1, TxtT.Text)
        PrintLine(1, 9) : PrintLine(1, TxtS.Text)
        FileClose(1)
        ' File_S is set only after both the report and the save file have been written.
        File_S = 1
        Exit Sub
ErrPROC:
        Call Err_Message(Err.Number)
        TxtA.Focus()
        Exit Sub

    End Sub
    '********************************************************
    '* Routine Name    : 出力ボタン
    '********************************************************
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        ' DOut_Check sets Flagp. Everything below reads the Ryousen, Tenkaku, XX and YY values
        ' left by the last Button1 run.
        On Error GoTo Err_PRO
        Call DOut_Check()                               'DXF出力の条件をチェック
        If Flagp = 0 Then Exit Sub                      '条件が満たされていないので終了
        If CC = 0 Then Call CalCheck() : Exit Sub       '計算が正しく行われているか

        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"
        ' The arcs are centred on the origin and run between minus and plus half the development
        ' angle, converted to degrees.
        Call DXF_Arc(Layer, 0, 0, Ryousen11, -Tenkaku11 / 2 * 180 / PI, Tenkaku11 / 2 * 180 / PI)
        Call DXF_Arc(Layer, 0, 0, Ryousen12, -Tenkaku12 / 2 * 180 / PI, Tenkaku12 / 2 * 180 / PI)
        Call DXF_Line(Layer, Ryousen11 * Math.Cos(Tenkaku11 / 2), Ryousen11 * Math.Sin(Tenkaku11 / 2), Ryousen12 * Math.Cos(Tenkaku12 / 2), Ryousen12 * Math.Sin(Tenkaku12 / 2))
        Call DXF_Line(Layer, Ryousen11 * Math.Cos(Tenkaku11 / 2), -Ryousen11 * Math.Sin(Tenkaku11 / 2), Ryousen12 * Math.Cos(Tenkaku12 / 2), -Ryousen12 * Math.Sin(Tenkaku12 / 2))
        ' Tenkaku is the slope angle of the straight edge between the arc ends, and Acc is its
        ' slope. Adding ToolPass / cos(Tenkaku) to the intercept moves the parallel line ToolPass
        ' away. Example: Tenkaku = 0.1 and ToolPass = 5 add 5.025.
        Tenkaku = (Math.Atan((Ryousen12 * Math.Sin(Tenkaku12 / 2) - Ryousen11 * Math.Sin(Tenkaku11 / 2)) / (Ryousen12 * Math.Cos(Tenkaku12 / 2) - Ryousen11 * Math.Cos(Tenkaku11 / 2))))
        Acc = Math.Tan(Tenkaku)
        Bcc = (Ryousen11 * Math.Sin(Tenkaku11 / 2)) - (Acc * Ryousen11 * Math.Cos(Tenkaku11 / 2)) + (ToolPass / Math.Cos(Tenkaku))
        ' Xg and Yg carry each intersection back, and the next call overwrites them, so they are
        ' copied into X1t, Y1t and X2t, Y2t straight away.
        Call EN_SEN_Kouten_Uti(Ryousen11, Acc, Bcc, Tenkaku, ToolPass)
        X1t = Xg : Y1t = Yg
        Call EN_SEN_Kouten_Soto(Ryousen12, Acc, Bcc, Tenkaku, ToolPass)
        X2t = Xg : Y2t = Yg
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Line_p(Layer, X1t, -Y1t, X2t, -Y2t)
        '（小）
        Dim FiSta As Double
        Dim FiEnd As Double
        ' In VB a True comparison converts to -1, so each term adds 180 or 360 degrees when
        ' Tenkaku is in that range. FiEnd = -FiSta mirrors the arc about the x axis.
        FiSta = ((Math.Atan((Y1t) / (X1t))) * 180 / PI) - (PI * 3 / 2 > Tenkaku And Tenkaku > PI / 2) * 180 - (Tenkaku > PI * 3 / 2) * 360
        FiEnd = -(FiSta)
        ' The small arc is offset inward by ToolPass and the large arc outward, to match the
        ' offset edge lines.
        Call DXF_Arc_p(Layer, 0, 0, Ryousen11 - ToolPass, FiEnd, FiSta)
        '（大）
        FiSta = ((Math.Atan((Y2t) / (X2t))) * 180 / PI) - (PI * 3 / 2 > Tenkaku And Tenkaku > PI / 2) * 180 - (Tenkaku > PI * 3 / 2) * 360
        FiEnd = -(FiSta)
        Call DXF_Arc_p(Layer, 0, 0, Ryousen12 + ToolPass, FiEnd, FiSta)
        If Outp = 0 Then Call DXF_End() : II = 1 : Call DXF_Kaishi() '１個目を書きこんだならファイル終了

        II = 1
        Layer = "0-1"
        Call DXF_Arc(Layer, 0, 0, Ryousen21, -Tenkaku21 / 2 * 180 / PI, Tenkaku21 / 2 * 180 / PI)
        Call DXF_Arc(Layer, 0, 0, Ryousen22, -Tenkaku22 / 2 * 180 / PI, Tenkaku22 / 2 * 180 / PI)
        ' The inner sector's small arc is the point (Ryousen21, 0), so both edges start there.
        Call DXF_Line(Layer, Ryousen21, 0, Ryousen22 * Math.Cos(Tenkaku22 / 2), Ryousen22 * Math.Sin(Tenkaku22 / 2))
        Call DXF_Line(Layer, Ryousen21, 0, Ryousen22 * Math.Cos(Tenkaku22 / 2), -Ryousen22 * Math.Sin(Tenkaku22 / 2))

        Tenkaku = Math.Atan((Ryousen22 * Math.Sin(Tenkaku22 / 2) - Ryousen21 * Math.Sin(Tenkaku21 / 2)) / (Ryousen22 * Math.Cos(Tenkaku22 / 2) - Ryousen21 * Math.Cos(Tenkaku21 / 2)))
        Acc = Math.Tan(Tenkaku)
        Bcc = (Ryousen21 * Math.Sin(Tenkaku21 / 2)) - (Acc * Ryousen21 * Math.Cos(Tenkaku21 / 2)) + (ToolPass / Math.Cos(Tenkaku))
        ' With Tenkaku21 = 0, the intercept is -Acc * Ryousen21 + ToolPass / cos(Tenkaku). Setting
        ' y = 0 gives x = Ryousen21 - ToolPass / sin(Tenkaku), where the offset edge crosses the
        ' axis.
        X1t = Ryousen21 - (ToolPass / Math.Sin(Tenkaku)) : Y1t = 0
        Call EN_SEN_Kouten_Soto(Ryousen22, Acc, Bcc, Tenkaku, ToolPass)
        X2t = Xg : Y2t = Yg
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Line_p(Layer, X1t, -Y1t, X2t, -Y2t)
        '（小）
        FiSta = ((Math.Atan((Y1t) / (X1t))) * 180 / PI) - (PI * 3 / 2 > Tenkaku21 And Tenkaku21 > PI / 2) * 180 - (Tenkaku21 > PI * 3 / 2) * 360
        FiEnd = -(FiSta)
        Call DXF_Arc_p(Layer, 0, 0, Ryousen21 - ToolPass, FiEnd, FiSta)
        '（大）
        FiSta = ((Math.Atan((Y2t) / (X2t))) * 180 / PI) - (PI * 3 / 2 > Tenkaku And Tenkaku > PI / 2) * 180 - (Tenkaku > PI * 3 / 2) * 360
        FiEnd = -(FiSta)
        Call DXF_Arc_p(Layer, 0, 0, Ryousen22 + ToolPass, FiEnd, FiSta)
        If Outp = 0 Then Call DXF_End() : II = 2 : Call DXF_Kaishi() '2個目を書きこんだならファイル終了
        '
        ''''　第三展開図
        II = 2
        Layer = "0-2"
        ' Each plate edge is drawn, and its line constants come back in Aconst and Bconst. Ac and
        ' Bc index 0 holds edge 0-1, index 1 edge 1-3, index 2 edge 2-3 and index 3 edge 0-2, so
        ' neighbouring indexes meet at corners.
        X1t = XX(0, 0) : Y1t = YY(0, 0) : X2t = XX(0, 1) : Y2t = YY(0, 1)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 0) = Aconst : Bc(0, 0) = Bconst
        X1t = XX(0, 0) : Y1t = YY(0, 0) : X2t = XX(0, 2) : Y2t = YY(0, 2)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 3) = Aconst : Bc(0, 3) = Bconst
        X1t = XX(0, 1) : Y1t = YY(0, 1) : X2t = XX(0, 3) : Y2t = YY(0, 3)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 1) = Aconst : Bc(0, 1) = Bconst
        X1t = XX(0, 2) : Y1t = YY(0, 2) : X2t = XX(0, 3) : Y2t = YY(0, 3)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 2) = Aconst : Bc(0, 2) = Bconst
        '
        HXX(0, 0) = (Bc(0, 0) - Bc(0, 3)) / (Ac(0, 3) - Ac(0, 0))
        HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)
        For i As Short = 0 To 2
            ' When the slopes are equal, the comparison is True (-1) and 0.00000001 is added to
            ' the divisor, keeping it from being zero.
            HXX(0, i + 1) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1) - (Ac(0, i) - Ac(0, i + 1) = 0) * 0.00000001)
            HYY(0, i + 1) = Ac(0, i + 1) * HXX(0, i + 1) + Bc(0, i + 1)
        Next i
        For i As Short = 0 To 2
            Call DXF_Line_p(Layer, HXX(0, i), HYY(0, i), HXX(0, i + 1), HYY(0, i + 1))
        Next i
        ' This edge closes the offset outline from the last corner back to the first.
        Call DXF_Line_p(Layer, HXX(0, 3), HYY(0, 3), HXX(0, 0), HYY(0, 0))
        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub

Err_PRO:
        Call Err_Message(Err.Number)
        Exit Sub
    End Sub
    '********************************************************
    '* Routine Name    : Load
    '********************************************************
    Private Sub FEnen5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Loads the guide picture from the manual folder under Path, and fills the division count
        ' and thickness from the shared defaults TxtSg and TxtTg.
        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/Enen5.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub
    '********************************************************
    '* Routine Name    : Call
    '********************************************************
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Every label click stores the box's TabIndex and text and opens the calculator.
        ' FEnen5_Activated later writes Cald back into the box that Index names.
        Index = TxtA.TabIndex
        Cald = TxtA.Text
        Call Calc()
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtB.TabIndex
        Cald = TxtB.Text
        Call Calc()
    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtR1.TabIndex
        Cald = TxtR1.Text
        Call Calc()
    End Sub
    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        Index = TxtR2.TabIndex
        Cald = TxtR2.Text
        Call Calc()
    End Sub
    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
        Index = TxtR3.TabIndex
        Cald = TxtR3.Text
        Call Calc()
    End Sub
    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    '********************************************************
    '* Routine Name    : Activated
    '********************************************************
    Private Sub FEnen5_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Index holds a box's TabIndex, so TxtA to TxtT must have TabIndex 0 to 6 and TxtS must
        ' have 9. Cases 7 and 8 set the radio pairs from Cald and Caldr. Resetting Index to 99,
        ' which matches no case, stops later activations from overwriting any box.
        Select Case Index
            Case 0
                TxtA.Text = Cald
                TxtA.Focus()
            Case 1
                TxtB.Text = Cald
                TxtB.Focus()
            Case 2
                TxtR1.Text = Cald
                TxtR1.Focus()
            Case 3
                TxtR2.Text = Cald
                TxtR2.Focus()
            Case 4
                TxtR3.Text = Cald
                TxtR3.Focus()
            Case 5
                TxtH.Text = Cald
                TxtH.Focus()
            Case 6
                TxtT.Text = Cald
                TxtT.Focus()
            Case 7
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 8
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
            Case 9
                TxtS.Text = Cald
                TxtS.Focus()

        End Select
        Cald = "0" : Index = 99
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If RadioButton3.Checked = False Then
            Label7.Visible = True
            TxtS.Visible = True
        Else
            Label7.Visible = False
            TxtS.Visible = False
        End If
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Label7.Visible = False
        TxtS.Visible = False
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' The division count is used only in the XY tables, so its box and label are hidden while
    ''' RadioButton3 is checked.
    ''' </summary>
    Private Sub RadioButton3_CheckedChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        If RadioButton3.Checked = True Then
            Label7.Visible = False
            TxtS.Visible = False
        Else
            Label7.Visible = True
            TxtS.Visible = True
        End If
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' The text goes through Atai and Go_Calc, and the box receives Atai back. If Scheck is
        ' still 0 after TxtS_Check, focus returns to the box and it is reset to TxtSg.
        Atai = TxtS.Text : Call Go_Calc() : TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub TxtA_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        ' Same round trip through Atai and Go_Calc as the other input boxes.
        Atai = TxtA.Text : Call Go_Calc() : TxtA.Text = Atai
    End Sub

    Private Sub TxtB_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text : Call Go_Calc() : TxtB.Text = Atai
    End Sub
    Private Sub TxtH_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text : Call Go_Calc() : TxtH.Text = Atai
    End Sub
    Private Sub TxtR1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtR1.LostFocus
        Atai = TxtR1.Text : Call Go_Calc() : TxtR1.Text = Atai
    End Sub
    Private Sub TxtR2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtR2.LostFocus
        Atai = TxtR2.Text : Call Go_Calc() : TxtR2.Text = Atai
    End Sub
    Private Sub TxtR3_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtR3.LostFocus
        Atai = TxtR3.Text : Call Go_Calc() : TxtR3.Text = Atai
    End Sub
    Private Sub TxtT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Call Go_Calc() : TxtT.Text = Atai
    End Sub
    Private Sub FEnen5_MouseMove(ByVal sender As Object, _
                        ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MFlag picks the message Go_Massage puts into Massage: 9 for the form, 2 for input boxes,
        ' 1 for labels and 5 for the picture.
        MFlag = 9 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtA_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtB_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtH_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtR1_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR1.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtR2_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR2.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtR3_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR3.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtS_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub TxtT_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label1_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label2_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label3_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label4_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label12_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label13_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label13.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub
    Private Sub Label14_MouseMove(ByVal sender As Object, _
                    ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label14.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub KEIJYOU()

        ' KEIJYOU sketches the input shape in Fk from the raw box values, independent of the
        ' Button1 results.
        Fk.Hide()

        Hight = Val(TxtH.Text)                  '高さＨ
        Dim A As Double
        Dim B As Double

        A = Val(TxtA.Text)
        B = Val(TxtB.Text)
        Dim R1 As Double
        Dim R2 As Double
        Dim R3 As Double
        R1 = Val(TxtR1.Text)
        R2 = Val(TxtR2.Text)
        R3 = Val(TxtR3.Text)

        Dim SITA1 As Double, SITA2 As Double, SITA3 As Double
        Dim CenterX As Double
        Dim CenterY As Double


        ' SITA1 and SITA2 are the central angles of chords A and B. SITA3 is the angle that the
        ' line at chord B's distance from the centre cuts on R3. If R3 is smaller than that
        ' distance, the argument passes 1 and Acos gives NaN.
        SITA1 = 2 * Math.Asin((A / 2) / R1)
        SITA2 = 2 * Math.Asin((B / 2) / R2)
        SITA3 = 2 * Math.Acos((Math.Sqrt((R2 ^ 2) - ((B / 2) ^ 2))) / R3)

        ReDim X1(0, 7), X2(0, 7), Y1(0, 7), Y2(0, 7), Xa(2), Ya(2), W(2), H(2), Startangle(2), Sweepangle(2)

        Red = 1
        ' Red scales the sketch by the larger of B and Hight over 200, and stays 1 when Hight is
        ' 0. Example: B = 400 and Hight = 300 give Red = 2, so the centre is at 250, 250.
        If Hight <> 0 Then                                                       'イメージを図る為の各倍率 
            If B > Hight Then
                Red = B / 200
            Else
                Red = Hight / 200
            End If
        End If
        CenterX = 125 * Red
        CenterY = 125 * Red
        '１点
        Xa(0) = CenterX - R1 : Ya(0) = CenterY - R1
        W(0) = R1 * 2 : H(0) = R1 * 2
        ' Startangle is (pi - SITA) / 2 in degrees, and Sweepangle is 180 minus that. Example:
        ' SITA1 = 60 degrees gives 60 and 120.
        Startangle(0) = ((PI - SITA1) / 2) * 180 / PI : Sweepangle(0) = (PI - ((PI - SITA1) / 2)) * 180 / PI
        '２点
        Xa(1) = CenterX - R2 : Ya(1) = CenterY - R2
        W(1) = R2 * 2 : H(1) = R2 * 2
        Startangle(1) = ((PI - SITA2) / 2) * 180 / PI : Sweepangle(1) = (PI - ((PI - SITA2) / 2)) * 180 / PI
        '３点
        Xa(2) = CenterX - R3 : Ya(2) = CenterY - R3
        W(2) = R3 * 2 : H(2) = R3 * 2
        Startangle(2) = ((PI - SITA3) / 2) * 180 / PI : Sweepangle(2) = (PI - ((PI - SITA3) / 2)) * 180 / PI
        '１点
        X1(0, 0) = CenterX - R1 * Math.Sin(SITA1 / 2) : Y1(0, 0) = CenterY + R1 * Math.Cos(SITA1 / 2)
        X2(0, 0) = CenterX + R1 * Math.Sin(SITA1 / 2) : Y2(0, 0) = CenterY + R1 * Math.Cos(SITA1 / 2)
        '２点
        X1(0, 1) = CenterX - R2 * Math.Sin(SITA2 / 2) : Y1(0, 1) = CenterY + R2 * Math.Cos(SITA2 / 2)
        X2(0, 1) = CenterX - R3 * Math.Sin(SITA3 / 2) : Y2(0, 1) = CenterY + R2 * Math.Cos(SITA2 / 2)
        '３点
        X1(0, 2) = CenterX + R3 * Math.Sin(SITA3 / 2) : Y1(0, 2) = CenterY + R2 * Math.Cos(SITA2 / 2)
        X2(0, 2) = CenterX + R2 * Math.Sin(SITA2 / 2) : Y2(0, 2) = CenterY + R2 * Math.Cos(SITA2 / 2)
        '同軸１点
        X1(0, 3) = CenterX - R1 * Math.Sin(SITA1 / 2) : Y1(0, 3) = CenterY + R1 * Math.Cos(SITA1 / 2)
        X2(0, 3) = CenterX - R2 * Math.Sin(SITA2 / 2) : Y2(0, 3) = CenterY + R2 * Math.Cos(SITA2 / 2)
        '1-3
        X1(0, 4) = CenterX + R1 * Math.Sin(SITA1 / 2) : Y1(0, 4) = CenterY + R1 * Math.Cos(SITA1 / 2)
        X2(0, 4) = CenterX + R2 * Math.Sin(SITA2 / 2) : Y2(0, 4) = CenterY + R2 * Math.Cos(SITA2 / 2)
        '2-3
        X1(0, 5) = CenterX : Y1(0, 5) = CenterY + R1 * Math.Cos(SITA1 / 2)
        X2(0, 5) = CenterX - R3 * Math.Sin(SITA3 / 2) : Y2(0, 5) = CenterY + R3 * Math.Cos(SITA3 / 2)
        '2-3
        X1(0, 6) = CenterX : Y1(0, 6) = CenterY + R1 * Math.Cos(SITA1 / 2)
        X2(0, 6) = CenterX + R3 * Math.Sin(SITA3 / 2) : Y2(0, 6) = CenterY + R3 * Math.Cos(SITA3 / 2)
        '3-高さ
        X1(0, 7) = CenterX : Y1(0, 7) = 2 * CenterY
        X2(0, 7) = CenterX : Y2(0, 7) = 2 * CenterY - Hight
        ' The sketch uses separate dot counts besides the arc and line counts set for the Button1
        ' drawing.
        ArcCount = 2 : DotCountr = 0 : PicCount = 0 : LineCount = 6 : DotCounts = 7
        Fk.Show()

    End Sub

    '
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Clicking the picture redraws the sketch from whatever the boxes hold now.
        Call KEIJYOU()        '図形を書く
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        MFlag = 5 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

End Class
