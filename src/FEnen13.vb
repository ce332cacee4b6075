''' <summary>
''' Computes the flat pattern of a truncated cone that carries a rectangular nozzle, together with
''' the pattern of the nozzle itself, and draws a side-view sketch of the cone. Button1 reads the
''' text boxes and fills the shared LENG/WIDE tables: row 0 holds the opening cut in the cone, row 1
''' holds the nozzle. It also computes areas, weights and preview arrays, writes BANKIN.TMP and
''' SAVE.TMP, and sets CC to 1. Button3 refuses to run while CC is 0; otherwise it reuses those
''' tables to write DXF outlines, each with a contour offset by ToolPass. Label clicks pass one
''' field to Calc through Index/Cald, and the Activated event writes the result back. CheckBox1 and
''' Flag keep TxtC equal to the cone's side angle.
''' </summary>
Public Class FEnen13
    ''' <summary>
    ''' Code sets this to 1 just before it writes TxtC itself, so the TxtC_TextChanged that follows
    ''' leaves CheckBox1 ticked. That handler then sets it back to 0, and Button1 also clears it.
    ''' </summary>
    Friend Flag As Byte

    ''' <summary>
    ''' Shows the figure from the manual folder under Path, and fills the division-count and
    ''' thickness boxes from the shared defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub FEnen13_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/Enen13.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Any runtime error, an empty TxtC, or a NaN area jumps to Err_Part, which calls Err_Message
    ''' and returns focus to TxtD1. The last two checks run before either file is opened.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err_Part
        Flag = 0
        Area1 = 0 : Area2 = 0
        ' Sepa sets the size of every table, and the loops below cut it into eighths. With Sepa =
        ' 16, the first half of side A takes indices 0–2, side B takes 3–6, the second half of A
        ' takes 7–8, and 9–16 mirror those.
        Sepa = Val(TxtS.Text)
        Dim X, Y, Wn, Hn, s2, S2c, S2d As Double
        Dim CX, CY, CT, Xo, Tenkaku2 As Double
        Dim i, k As Short
        Dim J, L, Kx As Double
        Dim va, vb As Double
        Dim Leng_b, Leng_top, Wide_top As Double
        Dim L1, L2, L3 As Double
        Dim Cn, Xn1, Yn1, Yn2, T, K1, Sb, W2 As Double
        Dim Weigth1, Weigth2 As Double

        Leng_b = Val(TxtL.Text)
        ' LENG/WIDE row 0 holds the x,y points of the opening in the cone pattern, measured from
        ' the apex. Row 1 holds girth and wall length for the nozzle pattern. Ac/Bc and
        ' HLENG/HWIDE are sized here for Button3.
        ReDim LENG(1, Sepa), WIDE(1, Sepa)
        ReDim Ac(1, Sepa), Bc(1, Sepa)
        ReDim HLENG(1, Sepa), HWIDE(1, Sepa)
        ReDim Xa(1), Ya(1), W(1), H(1), Startangle(1), Sweepangle(1)
        ' Preview line slots: row 0 fills slots up to Sepa+2 and row 1 fills slots up to Sepa+4,
        ' which is why Sepa+4 is the bound.
        ReDim X1(1, Sepa + 4), Y1(1, Sepa + 4), X2(1, Sepa + 4), Y2(1, Sepa + 4)
        ReDim LENGXmax(1), WIDEXmax(1)
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        L = Val(TxtD1.Text)
        Kx = Val(TxtD2.Text)
        ' Kaku is the angle of the cone's side from its axis. Example: D1=200, D2=400, H=100 gives
        ' atan(50/100) ≈ 26.6°.
        Kaku = Math.Atan((Kx / 2 - L / 2) / Hight)
        CR = Val(TxtC.Text) * 3.14159265358979 / 180
        ' Turns the entered diameters into the diameters used for the development by adding or
        ' removing thickness terms. Both branches shorten the height by Thick·sin(Kaku). The
        ' nozzle sides shrink by 1.6·Thick in this branch and grow by 0.4·Thick in the other.
        If RadioButton1.Checked Then
            S2c = L - Thick * Math.Cos(Kaku)
            S2d = Kx - Thick * 2 + Thick * Math.Cos(Kaku)
            Hight = Hight - Thick * Math.Sin(Kaku)
            va = Val(TxtA.Text) - 2 * Thick * 0.8
            vb = Val(TxtB.Text) - 2 * Thick * 0.8
        Else
            S2c = L + Thick * 2 - Thick * Math.Cos(Kaku)
            S2d = Kx + Thick * Math.Cos(Kaku)
            Hight = Hight - Thick * Math.Sin(Kaku)
            va = Val(TxtA.Text) + 2 * Thick * 0.2
            vb = Val(TxtB.Text) + 2 * Thick * 0.2
        End If
        ' The large-end circumference becomes the outer arc length of the flat sector.
        s2 = S2d * 3.14159265358979
        ' Sb is the height from the apex to the large end, found by similar triangles as
        ' H·D2/(D2−D1). Example: S2d=400, S2c=200, H=100 gives Sb=200.
        Sb = Hight / (S2d - S2c) * S2d
        ' Slant length from the apex to the large end, which is the outer radius of the sector;
        ' the example gives √(200²+200²) ≈ 282.8.
        Ryousen2 = Math.Sqrt(Sb ^ 2 + (S2d / 2) ^ 2)
        ' Sector angle in radians is arc length divided by radius; the example gives 1256.6/282.8
        ' ≈ 4.44 rad (≈254.6°). It can exceed π, a case that Button3 branches on.
        Tenkaku = s2 / Ryousen2
        L2 = Ryousen2 * Math.Sin(Tenkaku / 2) * 2
        L1 = Ryousen2 * Tenkaku
        ' Inner sector radius, the slant length from the apex to the small end; the example gives
        ' √(100²+100²) ≈ 141.4. L3/Leng_top are its chord and arc, as L2/L1 are for the outer
        ' radius.
        Ryousen1 = Math.Sqrt((S2c / 2) ^ 2 + (Sb - Hight) ^ 2)
        L3 = Ryousen1 * Math.Sin(Tenkaku / 2) * 2
        Leng_top = Ryousen1 * Tenkaku
        ' x of the far corner of the sector on the outer arc, reported as Xz.
        Xo = Ryousen2 * Math.Cos(Tenkaku)
        ' The vertical distance from the apex to the nozzle height (h measured up from the small
        ' end), scaled by Ryousen2/Sb to become a slant distance.
        CX = (Sb - Hight + Val(TxtX.Text)) * Ryousen2 / Sb
        ' One quarter of Sepa spans a whole side, so each step advances va/J or vb/J.
        J = Sepa / 4
        ' Tenkaku2 is the cone's half-angle from the adjusted diameters; CT adds the nozzle angle
        ' to it.
        Tenkaku2 = Math.Atan((S2d - S2c) / 2 / Hight)
        CT = Tenkaku2 + CR
        ' W2 = vb/sin(CT): side B of the nozzle projected onto a generator line of the cone.
        W2 = vb / Math.Cos(3.14159265358979 / 2 - CT)
        ' CY is the growth in diameter per unit height.
        CY = (S2d - S2c) / Hight
        ' Wn is the cone diameter where the nozzle footprint begins, at height h less the vertical
        ' share of half of W2; Cn is the slant distance to the same edge.
        Wn = S2c + (Val(TxtX.Text) - W2 * Math.Cos(Tenkaku2) / 2) * CY
        Cn = CX - W2 / 2
        ' First half of side A: the lateral offset A grows from 0 to half the side, and X and Xn1
        ' stay 0 because these points lie on the footprint's first edge.
        For i = 0 To Sepa / 8
            ' RadioButton3 (the report prints it as the flat-plate template) steps over va;
            ' otherwise each side is widened by 1.6·Thick.
            If RadioButton3.Checked Then
                Y = va / J * i
            Else
                Y = (va + 2 * Thick * 0.8) / J * i
            End If
            A = Y : T = 0
            ' At exactly 90° the depth is the sagitta Hn/2 − √((Hn/2)² − A²). For example, Hn=300
            ' and A=90 give 150 − 120 = 30.
            If Val(TxtC.Text) = 90 Then
                Xn1 = 0 : X = 0
                Hn = Wn + X * CY
                Yn2 = Hn / 2 - Math.Sqrt((Hn / 2) ^ 2 - A ^ 2)
            Else
                Xn1 = 0 : X = 0
                Hn = Wn + X * CY
                ' An empty TxtC reaches this line, because Val("") is 0 and not 90, and is
                ' reported as error 6.
                If TxtC.Text <> "" Then
                    ' K1 sets the direction of the search: T increases for angles under 90 and
                    ' decreases otherwise.
                    If Val(TxtC.Text) < 90 Then
                        K1 = 1
                    Else
                        K1 = -1
                    End If
                    ' Steps T by 0.001 until the residual drops below 0.01, so T is found to
                    ' 0.001. The square root is the distance from the axis to the chord at offset
                    ' A on a section whose diameter has grown to Hn+CY·T.
                    Do
                        T = T + 0.001 * K1
                    Loop While Hn / 2 - T * Math.Tan(CR) - Math.Sqrt(((Hn + CY * T) / 2) ^ 2 - A ^ 2) >= 0.01
                    ' Converts the axial offset T into a length along the nozzle wall, which is
                    ' tilted by CR.
                    Yn2 = T / Math.Cos(CR)
                Else
                    Err.Number = 6
                    GoTo Err_Part
                End If
            End If
            ' LENG(1)=Y is the unrolled girth at this point and WIDE(1) is the wall length there
            ' before the shift by Wide_top.
            Yn1 = Xn1 + Yn2
            LENG(1, i) = Y : WIDE(1, i) = Yn1
            ' Distance along the generator from the apex: Cn plus the axial offset X+T, converted
            ' to slant by dividing by cos(Tenkaku2).
            Y = Cn + (X + T) / Math.Cos(Tenkaku2)
            ' The point's angle on the cross-section, atan(A/√(r²−A²)), is scaled by Tenkaku/2π to
            ' a sector angle and then turned into x,y about the apex. Example: 0.5 rad with
            ' Tenkaku 4.44 gives 0.5·4.44/6.283 ≈ 0.353 rad.
            Yn1 = Y * Math.Sin(Tenkaku * Math.Atan(A / Math.Sqrt(((Hn + CY * T) / 2) ^ 2 - A ^ 2)) / (2 * 3.14159265358979))
            Y = Y * Math.Cos(Tenkaku * Math.Atan(A / Math.Sqrt(((Hn + CY * T) / 2) ^ 2 - A ^ 2)) / (2 * 3.14159265358979))
            LENG(0, i) = Y : WIDE(0, i) = Yn1
        Next i
        ' Side B: A stays at half of side A while the girth advances by vb/J per step. Xn1 and X
        ' grow with the distance along B because the nozzle sits at angle CT to the wall.
        For i = Sepa / 8 + 1 To Sepa * 3 / 8
            If RadioButton3.Checked Then
                Y = va / 2 + vb / J * (i - Sepa / 8)
                A = va / 2
            Else
                Y = (va + 2 * Thick * 0.8) / 2 + (vb + 2 * Thick * 0.8) / J * (i - Sepa / 8)
                A = (va + 2 * Thick * 0.8) / 2
            End If
            T = 0
            ' The 90° branch leaves out the + Xn1·cos(CR) term of the other branch, a term that
            ' cos(CR) all but cancels at 90°.
            If Val(TxtC.Text) = 90 Then
                Xn1 = vb / J * (i - Sepa / 8) / Math.Tan(CT)
                X = vb / J * (i - Sepa / 8) * Math.Cos(Tenkaku2 + 3.14159265358979 / 2 - CT)
                Hn = Wn + X * CY
                Yn2 = Hn / 2 - Math.Sqrt((Hn / 2) ^ 2 - A ^ 2)
            Else
                Xn1 = vb / J * (i - Sepa / 8) / Math.Tan(CT)
                X = vb / J * (i - Sepa / 8) * Math.Cos(Tenkaku2 + 3.14159265358979 / 2 - CT) + Xn1 * Math.Cos(CR)
                Hn = Wn + X * CY
                If TxtC.Text <> "" Then
                    If Val(TxtC.Text) < 90 Then
                        K1 = 1
                    Else
                        K1 = -1
                    End If
                    Do
                        T = T + 0.001 * K1
                    Loop While Hn / 2 - T * Math.Tan(CR) - Math.Sqrt(((Hn + CY * T) / 2) ^ 2 - A ^ 2) >= 0.01
                    Yn2 = T / Math.Cos(CR)
                Else
                    Err.Number = 6
                    GoTo Err_Part
                End If
            End If
            Yn1 = Xn1 + Yn2
            LENG(1, i) = Y : WIDE(1, i) = Yn1
            Y = Cn + (X + T) / Math.Cos(Tenkaku2)
            Yn1 = Y * Math.Sin(Tenkaku * Math.Atan(A / Math.Sqrt(((Hn + CY * T) / 2) ^ 2 - A ^ 2)) / (2 * 3.14159265358979))
            Y = Y * Math.Cos(Tenkaku * Math.Atan(A / Math.Sqrt(((Hn + CY * T) / 2) ^ 2 - A ^ 2)) / (2 * 3.14159265358979))
            LENG(0, i) = Y : WIDE(0, i) = Yn1
        Next i
        ' Second half of side A: A shrinks back toward 0 while Xn1 and X keep their values for the
        ' full width B.
        For i = Sepa * 3 / 8 + 1 To Sepa / 2
            If RadioButton3.Checked Then
                Y = va / 2 + vb + va / J * (i - Sepa * 3 / 8)
                A = va / 2 - va / J * (i - Sepa * 3 / 8)
            Else
                Y = (va + 2 * Thick * 0.8) / 2 + (vb + 2 * Thick * 0.8) + (va + 2 * Thick * 0.8) / J * (i - Sepa * 3 / 8)
                A = (va + 2 * Thick * 0.8) / 2 - (va + 2 * Thick * 0.8) / J * (i - Sepa * 3 / 8)
            End If
            T = 0
            If Val(TxtC.Text) = 90 Then
                Xn1 = vb / Math.Tan(CT)
                X = vb * Math.Cos(Tenkaku2 + 3.14159265358979 / 2 - CT) + Xn1 * Math.Cos(CR)
                Hn = Wn + X * CY
                Yn2 = Hn / 2 - Math.Sqrt((Hn / 2) ^ 2 - A ^ 2)
            Else
                Xn1 = vb / Math.Tan(CT)
                X = vb * Math.Cos(Tenkaku2 + 3.14159265358979 / 2 - CT) + Xn1 * Math.Cos(CR)
                Hn = Wn + X * CY
                If TxtC.Text <> "" Then
                    If Val(TxtC.Text) < 90 Then
                        K1 = 1
                    Else
                        K1 = -1
                    End If
                    Do
                        T = T + 0.001 * K1
                    Loop While Hn / 2 - T * Math.Tan(CR) - Math.Sqrt(((Hn + CY * T) / 2) ^ 2 - A ^ 2) >= 0.01
                    Yn2 = T / Math.Cos(CR)
                Else
                    Err.Number = 6
                    GoTo Err_Part
                End If
            End If
            Yn1 = Xn1 + Yn2
            LENG(1, i) = Y : WIDE(1, i) = Yn1
            Y = Cn + (X + T) / Math.Cos(Tenkaku2)
            Yn1 = Y * Math.Sin(Tenkaku * Math.Atan(A / Math.Sqrt(((Hn + CY * T) / 2) ^ 2 - A ^ 2)) / (2 * 3.14159265358979))
            Y = Y * Math.Cos(Tenkaku * Math.Atan(A / Math.Sqrt(((Hn + CY * T) / 2) ^ 2 - A ^ 2)) / (2 * 3.14159265358979))
            LENG(0, i) = Y : WIDE(0, i) = Yn1
        Next i
        ' Mirrors the first half: WIDE copies from Sepa−i, and LENG(1) keeps growing by the
        ' mirrored step. With Sepa=16, LENG(1,9) = LENG(1,8) + (LENG(1,8) − LENG(1,7)). Later code
        ' reads row 0 only at indices 0..Sepa/2.
        For i = Sepa / 2 + 1 To Sepa
            LENG(1, i) = LENG(1, i - 1) + LENG(1, Sepa - i + 1) - LENG(1, Sepa - i)
            WIDE(1, i) = WIDE(1, Sepa - i)
            LENG(0, i) = LENG(0, Sepa - i)
            WIDE(0, i) = WIDE(0, Sepa - i)
        Next i
        ' Shifts every wall length so that point 0 equals the entered length L minus
        ' (B/2)/tan(CT).
        Wide_top = Leng_b - vb / 2 / Math.Tan(CT) - WIDE(1, 0)
        For i = 0 To Sepa
            WIDE(1, i) = WIDE(1, i) + Wide_top
        Next i
        For i = 0 To Sepa / 2
            s2 = WIDE(1, i)
            WIDE(1, i) = WIDE(1, Sepa - i)
            WIDE(1, Sepa - i) = s2
        Next i
        ' Trapezoid rule under half of the opening outline, with x = LENG(0) and y = WIDE(0).
        For i = 0 To Sepa / 2 - 1
            Area1 = Area1 + (LENG(0, i + 1) - LENG(0, i)) * (WIDE(0, i) + (WIDE(0, i + 1) - WIDE(0, i)) / 2)
        Next i
        ' Area of the annular sector, (R2² − R1²)·θ/2, minus twice the half opening. The example
        ' gives (80000 − 20000)·4.44/2 ≈ 133,300 mm² before the subtraction.
        Area1 = (Ryousen2 ^ 2 - Ryousen1 ^ 2) * Tenkaku / 2 - Area1 * 2
        ' WeigthCalc reads the shared Area and leaves its result in Weigth, so Area must be set
        ' before each call and Weigth copied out before the next one.
        Area = Area1
        WeigthCalc()
        Weigth1 = Weigth
        ' Area of the nozzle by the same trapezoid rule over half the pattern, doubled because the
        ' pattern is symmetric.
        For i = 0 To Sepa / 2 - 1
            Area2 = Area2 + (LENG(1, i + 1) - LENG(1, i)) * (WIDE(1, i) + (WIDE(1, i + 1) - WIDE(1, i)) / 2)
        Next i
        Area2 = Area2 * 2
        Area = Area2
        WeigthCalc()
        Weigth2 = Weigth
        ' Largest x and y for each row.
        For k = 0 To 1
            LENGXmax(k) = LENG(k, 0)
            WIDEXmax(k) = WIDE(k, 0)
            For i = 0 To Sepa
                If LENG(k, i) > LENGXmax(k) Then LENGXmax(k) = LENG(k, i)
                If WIDE(k, i) > WIDEXmax(k) Then WIDEXmax(k) = WIDE(k, i)
            Next i
        Next k
        ' Preview scale: the outer sector diameter divided by 100.
        Red = Ryousen2 * 2 / 100
        LENGXX = (Ryousen2 - Ryousen1 * Math.Cos(Tenkaku)) * 2
        WIDEXX = Ryousen2 * Math.Sin(Tenkaku) * 2
        ' Both circles share the centre (R2, R2): the outer box starts at the origin with size
        ' 2·R2, and the inner box is offset by R2−R1 with size 2·R1.
        Xa(0) = 0 : Ya(0) = 0 : W(0) = Ryousen2 * 2 : H(0) = Ryousen2 * 2
        Startangle(0) = 360 - Tenkaku * 180 / 3.14159265358979 : Sweepangle(0) = 360
        Xa(1) = Ryousen2 - Ryousen1 : Ya(1) = Ryousen2 - Ryousen1 : W(1) = Ryousen1 * 2 : H(1) = Ryousen1 * 2
        Startangle(1) = 360 - Tenkaku * 180 / 3.14159265358979 : Sweepangle(1) = 360
        X1(0, 0) = Ryousen2 : Y1(0, 0) = Ryousen2 : X2(0, 0) = Ryousen2 * 2 : Y2(0, 0) = Ryousen2
        X1(0, 1) = Ryousen2 : Y1(0, 1) = Ryousen2 : X2(0, 1) = Ryousen2 + Ryousen2 * Math.Cos(Tenkaku) : Y2(0, 1) = Ryousen2 - Ryousen2 * Math.Sin(Tenkaku)
        For i = 0 To Sepa / 2 - 1
            ' Slots 2..Sepa/2+1 hold the opening outline. Zahyou_Kaiten, given Tenkaku, returns
            ' Ans1..Ans4, and those points fill a second outline from slot Sepa/2+3 onward.
            X1(0, i + 2) = Ryousen2 + LENG(0, i) : Y1(0, i + 2) = Ryousen2 - WIDE(0, i) : X2(0, i + 2) = Ryousen2 + LENG(0, i + 1) : Y2(0, i + 2) = Ryousen2 - WIDE(0, i + 1)
            Zahyou_Kaiten(LENG(0, i), WIDE(0, i), LENG(0, i + 1), WIDE(0, i + 1), 0, 0, Tenkaku)
            X1(0, Sepa / 2 + i + 3) = Ryousen2 + Ans1 : Y1(0, Sepa / 2 + i + 3) = Ryousen2 - Ans2
            X2(0, Sepa / 2 + i + 3) = Ryousen2 + Ans3 : Y2(0, Sepa / 2 + i + 3) = Ryousen2 - Ans4
        Next i
        ' The nozzle polyline fills slots 0..Sepa−1, moved by R2 like row 0.
        For i = 0 To Sepa - 1
            X1(1, i) = Ryousen2 + LENG(1, i) : Y1(1, i) = Ryousen2 - WIDE(1, i) : X2(1, i) = Ryousen2 + LENG(1, i + 1) : Y2(1, i) = Ryousen2 - WIDE(1, i + 1)
        Next i
        ' After the loop, i equals Sepa. Slots Sepa, Sepa+1, Sepa+2 and Sepa+4 hold the end
        ' vertical, the centre line at half the girth, the start vertical and the base line.
        X1(1, i) = Ryousen2 + LENG(1, Sepa) : Y1(1, Sepa) = Ryousen2 : X2(1, i) = Ryousen2 + LENG(1, Sepa) : Y2(1, Sepa) = Ryousen2 - WIDE(1, i)
        X1(1, i + 1) = Ryousen2 + (LENG(1, Sepa) - LENG(1, 0)) / 2 : Y1(1, i + 1) = Ryousen2
        X2(1, i + 1) = Ryousen2 + (LENG(1, Sepa) - LENG(1, 0)) / 2 : Y2(1, i + 1) = Ryousen2 - WIDE(1, Int(Sepa / 2))
        X1(1, i + 2) = Ryousen2 : Y1(1, i + 2) = Ryousen2
        X2(1, i + 2) = Ryousen2 : Y2(1, i + 2) = Ryousen2 - WIDE(1, 0)
        X1(1, i + 4) = Ryousen2 : Y1(1, i + 4) = Ryousen2
        X2(1, i + 4) = Ryousen2 + LENG(1, Sepa) : Y2(1, i + 4) = Ryousen2
        ArcCount = 1 : PicCount = 1 : LineCount = Sepa + 4
        ' A square root of a negative number, such as an offset A beyond the section radius, makes
        ' Area1 NaN; the run stops here before either file is written.
        If Double.IsNaN(Area1) Then Err.Number = 6 : GoTo Err_Part
        ' Human-readable report: the inputs are echoed, areas are divided by 100 (mm² to cm²), and
        ' weights are divided by 1000 under a kg label. It then lists body points 0..Sepa/2 and
        ' nozzle points 0..Sepa.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　ﾉｽﾞﾙ付円錐_5展開データ（同芯）　＊＊")
        PrintLine(1)
        ' Print, not PrintLine, so the diameter kind chosen below ends the same line; the template
        ' kind at the eleventh item works the same way.
        Print(1, TAB(20), "1.口径     mm              D1= " & TxtD1.Text)
        If RadioButton1.Checked Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径     mm              D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.高さ     mm               H= " & TxtH.Text)
        PrintLine(1, TAB(20), "4.ﾉｽﾞﾙ位置 mm               h= " & TxtX.Text)
        PrintLine(1, TAB(20), "5.ﾉｽﾞﾙ角度 °               C= " & TxtC.Text)
        PrintLine(1, TAB(20), "6.ﾉｽﾞﾙ口径 mm               A= " & TxtA.Text)
        PrintLine(1, TAB(20), "7.ﾉｽﾞﾙ口径 mm               B= " & TxtB.Text)
        PrintLine(1, TAB(20), "8.ﾉｽﾞﾙ長さ mm               L= " & TxtL.Text)
        PrintLine(1, TAB(20), "9.口径分割数 mm             S= " & TxtS.Text)
        PrintLine(1, TAB(20), "10.板厚     mm              t= " & TxtT.Text)
        Print(1, TAB(20), "11.型紙用途                  ")
        If RadioButton3.Checked Then PrintLine(1, "[平板]") Else PrintLine(1, "[円筒]")
        PrintLine(1, TAB(20), "・本体展開面積 cm2      Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(Weigth1 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・ﾉｽﾞﾙ展開面積 cm2      Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(Weigth2 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・半径     mm　            R1= " & Format(Ryousen1, "####0.0"))
        PrintLine(1, TAB(20), "・半径     mm　            R2= " & Format(Ryousen2, "####0.0"))
        PrintLine(1, TAB(20), "・展開角　°               EC= " & Format(Tenkaku * 180 / 3.14159265358979, "####0.0"))
        PrintLine(1, TAB(20), "・展開端点_X座標 mm        Xz= " & Format(Xo, "####0.0"))
        PrintLine(1, TAB(20), "・弦長さ   mm              L1= " & Format(L3, "####0.0"))
        PrintLine(1, TAB(20), "・弦長さ   mm              L2= " & Format(L2, "####0.0"))
        PrintLine(1, TAB(20), "・円弧長さ mm             LR1= " & Format(Leng_top, "####0.0"))
        PrintLine(1, TAB(20), "・円弧長さ mm             LR2= " & Format(L1, "####0.0"))
        For k = 0 To 1
            If k = 0 Then
                PrintLine(1, TAB(20), "・本体側展開図Ｘ，Ｙ座標 mm")
                For i = 0 To Sepa / 2
                    Print(1, TAB(20), Str(i))
                    PrintLine(1, TAB(30), Format(LENG(k, i), "####0.0"), TAB(50), Format(WIDE(k, i), "####0.0"))
                Next i
            Else
                PrintLine(1, TAB(20), "・ﾉｽﾞﾙ側展開図Ｘ，Ｙ座標 mm")
                For i = 0 To Sepa
                    Print(1, TAB(20), Str(i))
                    PrintLine(1, TAB(30), Format(LENG(k, i), "####0.0"), TAB(50), Format(WIDE(k, i), "####0.0"))
                Next i
            End If
        Next k
        FileClose(1)
        ' CC = 1 after Print_C lets Button3 use the tables filled here.
        Print_C()
        CC = 1
        ' Save record: the form name and two numbers, the two radio pairs as 1/0, then ten
        ' index/value pairs 0–9 in the same order as Activated's cases 0–9.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEnen13")
        PrintLine(1, 2)
        PrintLine(1, 10)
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
        PrintLine(1, 2) : PrintLine(1, TxtH.Text)
        PrintLine(1, 3) : PrintLine(1, TxtX.Text)
        PrintLine(1, 4) : PrintLine(1, TxtC.Text)
        PrintLine(1, 5) : PrintLine(1, TxtA.Text)
        PrintLine(1, 6) : PrintLine(1, TxtB.Text)
        PrintLine(1, 7) : PrintLine(1, TxtL.Text)
        PrintLine(1, 8) : PrintLine(1, TxtS.Text)
        PrintLine(1, 9) : PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub
Err_Part:
        Err_Message(Err.Number)
        TxtD1.Focus()
    End Sub

    ''' <summary>
    ''' Writes DXF from Button1's tables. Layer 0-0 holds the body pattern, moved by −R1 so that the
    ''' small arc starts at the origin: the opening, arcs, edges and a contour offset by ToolPass.
    ''' Layer 0-1 holds the nozzle pattern with fold lines and its own offset contour.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_Part
        ' DOut_Check leaves Flagp; 0 cancels, and an unset CC sends the user to CalCheck instead.
        DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            CalCheck()
            Exit Sub
        End If
        ' ReDim without Preserve clears Xa/Ya, which held Button1's preview arcs. They now hold
        ' the opening points, and Xb/Yb hold the second outline.
        ReDim Xa(Sepa / 2), Xb(Sepa / 2), Ya(Sepa / 2), Yb(Sepa / 2)
        Start()
        ii = 0 : DXF_Kaishi()
        Dim i, L As Short
        Dim A1, A2 As Double
        Layer = "0-0"
        For i = 0 To Sepa / 2 - 1
            ' Each segment is drawn moved by −R1, and its line coefficients y = Aconst·x + Bconst
            ' go into slot i+1. Row 0 takes the opening and row 1 takes Zahyou_Kaiten's second
            ' outline.
            X1t = LENG(0, i) : Y1t = WIDE(0, i) : X2t = LENG(0, i + 1) : Y2t = WIDE(0, i + 1)
            Xa(i) = X1t : Ya(i) = Y1t : Xa(i + 1) = X2t : Ya(i + 1) = Y2t
            DXF_Line(Layer, X1t - Ryousen1, Y1t, X2t - Ryousen1, Y2t)
            DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            Ac(0, i + 1) = Aconst : Bc(0, i + 1) = Bconst
            Zahyou_Kaiten(LENG(0, i), WIDE(0, i), LENG(0, i + 1), WIDE(0, i + 1), 0, 0, Tenkaku)
            DXF_Line(Layer, Ans1 - Ryousen1, Ans2, Ans3 - Ryousen1, Ans4)
            Xb(i) = Ans1 : Yb(i) = Ans2 : Xb(i + 1) = Ans3 : Yb(i + 1) = Ans4
            DXF_Katamuki_1(Ans1, Ans2, Ans3, Ans4)
            Ac(1, i + 1) = Aconst : Bc(1, i + 1) = Bconst
        Next i
        ' Lines for the straight edge before the opening, from (R1,0) to the first point, and
        ' after it, to (R2,0). They close the chain at slots 0 and Sepa/2+1.
        X1t = Ryousen1 : Y1t = 0
        X2t = Xa(0) : Y2t = Ya(0)
        DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 0) = Aconst : Bc(0, 0) = Bconst
        X1t = Xa(Sepa / 2) : Y1t = Ya(Sepa / 2)
        X2t = Ryousen2 : Y2t = 0
        DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, Sepa / 2 + 1) = Aconst : Bc(0, Sepa / 2 + 1) = Bconst
        HLENG(0, 0) = Math.Sqrt((Ryousen1 - ToolPass) ^ 2 - ToolPass ^ 2)
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)
        ' Each inner corner is where neighbouring lines meet: x = (Bc(i+1) − Bc(i)) / (Ac(i) −
        ' Ac(i+1)). For example, y=x+1 and y=−x+5 give x=2, y=3.
        For i = 0 To Sepa / 2
            HLENG(0, i + 1) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1))
            HWIDE(0, i + 1) = Ac(0, i) * HLENG(0, i + 1) + Bc(0, i)
        Next i
        ' Contour end, taken from the outer circle widened by ToolPass.
        HLENG(0, Sepa / 2 + 2) = Math.Sqrt((Ryousen2 + ToolPass) ^ 2 - ToolPass ^ 2)
        HWIDE(0, Sepa / 2 + 2) = Ac(0, Sepa / 2 + 1) * HLENG(0, Sepa / 2 + 2) + Bc(0, Sepa / 2 + 1)
        X1t = Ryousen1 * Math.Cos(Tenkaku) : Y1t = Ryousen1 * Math.Sin(Tenkaku)
        X2t = Xb(0) : Y2t = Yb(0)
        DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(1, 0) = Aconst : Bc(1, 0) = Bconst
        X1t = Xb(Sepa / 2) : Y1t = Yb(Sepa / 2)
        X2t = Ryousen2 * Math.Cos(Tenkaku) : Y2t = Ryousen2 * Math.Sin(Tenkaku)
        DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(1, Sepa / 2 + 1) = Aconst : Bc(1, Sepa / 2 + 1) = Bconst
        ' A line parallel to the edge at angle θ, moved by ToolPass (intercept ToolPass/cos θ).
        ' Its meeting with a circle of radius r solves (1+Acc²)x² + 2·Acc·Bcc·x + Bcc² − r² = 0.
        Acc = Math.Tan(Tenkaku)
        Bcc = ToolPass / Math.Cos(Tenkaku)
        ' When θ lies between 90° and 270°, cos θ is negative and the edge runs toward −x, so the
        ' minus root is taken; θ = 4.44 rad (254.6°) takes it.
        If Tenkaku > 3.14159265358979 / 2 And Tenkaku < 3 * 3.14159265358979 / 2 Then
            HLENG(1, 0) = (-2 * Acc * Bcc - Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen1 - ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        Else
            HLENG(1, 0) = (-2 * Acc * Bcc + Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen1 - ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        End If
        HWIDE(1, 0) = Acc * HLENG(1, 0) + Bcc
        For i = 0 To Sepa / 2
            HLENG(1, i + 1) = (Bc(1, i + 1) - Bc(1, i)) / (Ac(1, i) - Ac(1, i + 1))
            HWIDE(1, i + 1) = Ac(1, i) * HLENG(1, i + 1) + Bc(1, i)
        Next i
        If Tenkaku > 3.14159265358979 / 2 And Tenkaku < 3 * 3.14159265358979 / 2 Then
            HLENG(1, Sepa / 2 + 2) = (-2 * Acc * Bcc - Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        Else
            HLENG(1, Sepa / 2 + 2) = (-2 * Acc * Bcc + Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        End If
        HWIDE(1, Sepa / 2 + 2) = Acc * HLENG(1, Sepa / 2 + 2) + Bcc
        For L = 0 To 1
            For i = 0 To Sepa / 2 + 1
                X1t = HLENG(L, i) : Y1t = HWIDE(L, i) : X2t = HLENG(L, i + 1) : Y2t = HWIDE(L, i + 1)
                DXF_Line_p(Layer, X1t - Ryousen1, Y1t, X2t - Ryousen1, Y2t)
            Next i
        Next L
        ' Inner and outer arcs centred on the apex at (−R1, 0), from 0° to θ°.
        X = -Ryousen1 : Y = 0 : r = Ryousen1 : S = 0 : A = Tenkaku * 180 / 3.14159265358979
        DXF_Arc(Layer, X, Y, r, S, A)
        X = -Ryousen1 : Y = 0 : r = Ryousen2 : S = 0 : A = Tenkaku * 180 / 3.14159265358979
        DXF_Arc(Layer, X, Y, r, S, A)
        X1t = -Ryousen1 : Y1t = 0
        X2t = Ryousen1 - Ryousen1 : Y2t = 0
        ' The edge along the x-axis is solid from the origin to the opening, dashed across it to
        ' (Xa(Sepa/2)−R1, 0), then solid on to R2−R1.
        X1t = 0 : Y1t = 0
        X2t = Xa(0) - Ryousen1 : Y2t = Ya(0)
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t : Y1t = Y2t
        X2t = Xa(Sepa / 2) - Ryousen1 : Y2t = 0
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t : Y1t = 0
        X2t = Ryousen2 - Ryousen1 : Y2t = 0
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        ' The edge at angle θ is drawn the same way, from the inner arc point through the second
        ' outline to the outer arc point.
        X1t = -Ryousen1 : Y1t = 0
        X2t = Ryousen1 * Math.Cos(Tenkaku) - Ryousen1 : Y2t = Ryousen1 * Math.Sin(Tenkaku)
        X1t = X2t : Y1t = Y2t
        X2t = Xb(0) - Ryousen1 : Y2t = Yb(0)
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t : Y1t = Y2t
        X2t = Xb(Sepa / 2) - Ryousen1 : Y2t = Yb(Sepa / 2)
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t : Y1t = Y2t
        X2t = Ryousen2 * Math.Cos(Tenkaku) - Ryousen1 : Y2t = Ryousen2 * Math.Sin(Tenkaku)
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        ' The start angles are −atan(ToolPass/x) of the two ends of the contour's first edge, a
        ' little below 0°.
        A1 = -Math.Atan(ToolPass / HLENG(0, 0)) * 180 / 3.14159265358979
        A2 = -Math.Atan(ToolPass / HLENG(0, Sepa / 2 + 2)) * 180 / 3.14159265358979
        X = -Ryousen1 : Y = 0 : r = Ryousen1 - ToolPass
        ' End angle in degrees from atan(y/x). VB turns True into −1, so subtracting
        ' (condition)·180 adds 180 for θ in (90°,270°) and adds 360 above 270°. For example, a
        ' point at (−10, 30) gives −71.6° + 180 = 108.4°.
        A = Math.Atan(HWIDE(1, 0) / HLENG(1, 0)) * 180 / 3.14159265358979 - ((Tenkaku > 3.14159265358979 / 2) And (Tenkaku < 3 * 3.14159265358979 / 2)) * 180 - (Tenkaku > 3 * 3.14159265358979 / 2) * 360
        DXF_Arc_p(Layer, X, Y, r, A1, A)
        X = -Ryousen1 : Y = 0 : r = Ryousen2 + ToolPass
        A = Math.Atan(HWIDE(1, Sepa / 2 + 2) / HLENG(1, Sepa / 2 + 2)) * 180 / 3.14159265358979 - ((Tenkaku > 3.14159265358979 / 2) And (Tenkaku < 3 * 3.14159265358979 / 2)) * 180 - (Tenkaku > 3 * 3.14159265358979 / 2) * 360
        DXF_Arc_p(Layer, X, Y, r, A2, A)
        ' With Outp 0 the body drawing is closed and the nozzle starts a separate DXF; otherwise
        ' the nozzle is written into the same drawing.
        If Outp = 0 Then
            DXF_End() : ii = 1 : DXF_Kaishi2()
        End If
        ii = 1
        Layer = "0-1"
        ' The nozzle pattern is drawn without a shift, and row 1 of Ac/Bc is overwritten with its
        ' segment lines in slots 0..Sepa−1.
        For i = 0 To Sepa - 1
            X1t = LENG(1, i) : Y1t = WIDE(1, i) : X2t = LENG(1, i + 1) : Y2t = WIDE(1, i + 1)
            DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            DXF_Katamuki_1(LENG(1, i), WIDE(1, i), LENG(1, i + 1), WIDE(1, i + 1))
            Ac(1, i) = Aconst : Bc(1, i) = Bconst
        Next i
        ' Dashed centre line at half the girth, plus dashed lines at Sepa/8, 3/8, 5/8 and 7/8,
        ' where Button1's loops switch sides. The ends and base are solid.
        X1t = (LENG(1, Sepa) - LENG(1, 0)) / 2 : Y1t = 0
        X2t = (LENG(1, Sepa) - LENG(1, 0)) / 2 : Y2t = WIDE(1, Int(Sepa / 2))
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0 : Y1t = 0
        X2t = 0 : Y2t = WIDE(1, 0)
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(1, Sepa) : Y1t = 0
        X2t = LENG(1, Sepa) : Y2t = WIDE(1, Sepa)
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0 : Y1t = 0
        X2t = LENG(1, Sepa) : Y2t = 0
        DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(1, Sepa / 8) - LENG(1, 0) : Y1t = 0
        X2t = LENG(1, Sepa / 8) - LENG(1, 0) : Y2t = WIDE(1, Int(Sepa / 8))
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(1, Sepa * 3 / 8) - LENG(1, 0) : Y1t = 0
        X2t = LENG(1, Sepa * 3 / 8) - LENG(1, 0) : Y2t = WIDE(1, Int(Sepa * 3 / 8))
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(1, Sepa * 5 / 8) - LENG(1, 0) : Y1t = 0
        X2t = LENG(1, Sepa * 5 / 8) - LENG(1, 0) : Y2t = WIDE(1, Int(Sepa * 5 / 8))
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(1, Sepa * 7 / 8) - LENG(1, 0) : Y1t = 0
        X2t = LENG(1, Sepa * 7 / 8) - LENG(1, 0) : Y2t = WIDE(1, Int(Sepa * 7 / 8))
        DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        ' The contour starts ToolPass left of x=0 on the first segment's line. If two neighbours
        ' share a slope or an intercept, it takes the pattern x and keeps the previous y rather
        ' than dividing by zero.
        HLENG(1, 0) = -ToolPass
        HWIDE(1, 0) = Ac(1, 0) * HLENG(1, 0) + Bc(1, 0)
        For i = 0 To Sepa - 2
            If Bc(1, i + 1) - Bc(1, i) = 0 Or Ac(1, i) - Ac(1, i + 1) = 0 Then
                HLENG(1, i + 1) = LENG(1, i + 1)
                HWIDE(1, i + 1) = HWIDE(1, i)
            Else
                HLENG(1, i + 1) = (Bc(1, i + 1) - Bc(1, i)) / (Ac(1, i) - Ac(1, i + 1))
                HWIDE(1, i + 1) = Ac(1, i) * HLENG(1, i + 1) + Bc(1, i)
            End If
        Next i
        ' The contour ends ToolPass past the last point, and the left, bottom and right sides are
        ' then closed at −ToolPass.
        HLENG(1, Sepa) = LENG(1, Sepa) + ToolPass
        HWIDE(1, Sepa) = Ac(1, Sepa - 1) * HLENG(1, Sepa) + Bc(1, Sepa - 1)
        For i = 0 To Sepa - 1
            X1t = HLENG(1, i) : Y1t = HWIDE(1, i) : X2t = HLENG(1, i + 1) : Y2t = HWIDE(1, i + 1)
            DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next i
        X1t = -ToolPass : Y1t = -ToolPass
        X2t = -ToolPass : Y2t = HWIDE(1, 0)
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(1, Sepa) : Y1t = -ToolPass
        X2t = HLENG(1, Sepa) : Y2t = HWIDE(1, Sepa)
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = -ToolPass : Y1t = -ToolPass
        X2t = HLENG(1, Sepa) : Y2t = -ToolPass
        DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        ' DXF_End closes the drawing and DXFKakidashi writes it out.
        DXF_End()
        DXFKakidashi()
        Exit Sub
Err_Part:
        Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Each label hands its box to Calc by storing the box's TabIndex in Index and its text in
    ''' Cald; the Activated event writes the result back when the form regains focus.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex : Cald = TxtD1.Text : Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex : Cald = TxtD2.Text : Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtH.TabIndex : Cald = TxtH.Text : Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtX.TabIndex : Cald = TxtX.Text : Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtC.TabIndex : Cald = TxtC.Text : Calc()
    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        Index = TxtA.TabIndex : Cald = TxtA.Text : Calc()
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        Index = TxtS.TabIndex : Cald = TxtS.Text : Calc()
    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
        Index = TxtT.TabIndex : Cald = TxtT.Text : Calc()
    End Sub

    ''' <summary>
    ''' Each case number matches a box's TabIndex and the pair numbers in SAVE.TMP; cases 10 and 11
    ''' set the radio pairs from Cald and Caldr. Resetting Index to 99 matches no case, so later
    ''' activations change nothing.
    ''' </summary>
    Private Sub FEnen13_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtD1.Text = Cald : TxtD1.Focus()
            Case 1
                TxtD2.Text = Cald : TxtD2.Focus()
            Case 2
                TxtH.Text = Cald : TxtH.Focus()
            Case 3
                TxtX.Text = Cald : TxtX.Focus()
            Case 4
                TxtC.Text = Cald : TxtC.Focus()
            Case 5
                TxtA.Text = Cald : TxtA.Focus()
            Case 6
                TxtB.Text = Cald : TxtB.Focus()
            Case 7
                TxtL.Text = Cald : TxtL.Focus()
            Case 8
                TxtS.Text = Cald : TxtS.Focus()
            Case 9
                TxtT.Text = Cald : TxtT.Focus()
            Case 10
                RadioButton1.Checked = Cald : RadioButton2.Checked = Caldr
            Case 11
                RadioButton3.Checked = Cald : RadioButton4.Checked = Caldr
        End Select
        Cald = "0" : Index = 99
    End Sub

    ''' <summary>
    ''' Ticking fills TxtC with atan(H / ((D2−D1)/2)) in degrees, cut to one decimal. D1=100,
    ''' D2=300, H=150 gives 56.3; D2=D1 gives an infinite ratio and so 90. On any error it warns,
    ''' unticks and focuses TxtD1.
    ''' </summary>
    Private Sub CheckBox1_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        On Error GoTo Err_Part
        If Me.CheckBox1.Checked = False Then
            Exit Sub
        Else
            Flag = 1
            Me.TxtC.Text = CStr(Int(Math.Atan(Val(Me.TxtH.Text) / ((Val(Me.TxtD2.Text) - Val(Me.TxtD1.Text)) / 2)) * 180 / 3.14159265358979 * 10) / 10)
        End If
        Exit Sub
Err_Part:
        Beep()
        MsgBox("数値を入力してからチェックしてください。", MsgBoxStyle.Exclamation, Nothing)
        CheckBox1.Checked = False
        TxtD1.Focus()
    End Sub

    Private Sub TxtC_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC.GotFocus
        If Index = TxtC.TabIndex Then
            Index = TxtC.TabIndex
        End If
    End Sub

    ''' <summary>
    ''' Each LostFocus passes the text through Go_Calc in the shared Atai, and the box takes back
    ''' whatever Atai holds afterwards.
    ''' </summary>
    Private Sub TxtC_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text : Go_Calc()
        TxtC.Text = Atai
    End Sub

    ''' <summary>
    ''' MFlag picks the help text that Go_Massage puts into Massage: 2 for boxes, 1 for labels, 4
    ''' for the check box, 5 for the picture and 9 for the form.
    ''' </summary>
    Private Sub TxtC_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' A user edit (Flag 0) unticks the automatic angle, while a write by code (Flag 1) keeps it
    ''' ticked; Flag returns to 0 either way.
    ''' </summary>
    Private Sub TxtC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.TextChanged
        If Flag = 0 Then CheckBox1.Checked = False
        Flag = 0
    End Sub

    Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click
        Index = TxtL.TabIndex : Cald = TxtL.Text : Calc()
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text : Go_Calc()
        TxtD1.Text = Atai
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' While the automatic angle is ticked, a change to D1, D2 or H derives TxtC again.
    ''' </summary>
    Private Sub TxtD1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.TextChanged
        If CheckBox1.Checked Then
            Flag = 1
            Me.TxtC.Text = CStr(Int(Math.Atan(Val(Me.TxtH.Text) / ((Val(Me.TxtD2.Text) - Val(Me.TxtD1.Text)) / 2)) * 180 / 3.14159265358979 * 10) / 10)
        End If
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text : Go_Calc()
        TxtD2.Text = Atai
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.TextChanged
        If CheckBox1.Checked Then
            Flag = 1
            Me.TxtC.Text = CStr(Int(Math.Atan(Val(Me.TxtH.Text) / ((Val(Me.TxtD2.Text) - Val(Me.TxtD1.Text)) / 2)) * 180 / 3.14159265358979 * 10) / 10)
        End If
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text : Go_Calc()
        TxtH.Text = Atai
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.TextChanged
        If CheckBox1.Checked Then
            Flag = 1
            Me.TxtC.Text = CStr(Int(Math.Atan(Val(Me.TxtH.Text) / ((Val(Me.TxtD2.Text) - Val(Me.TxtD1.Text)) / 2)) * 180 / 3.14159265358979 * 10) / 10)
        End If
    End Sub

    ''' <summary>
    ''' The Handles clause binds this handler to TxtA, whatever its name; the handlers below
    ''' likewise serve TxtB, TxtL and TxtS as their clauses state.
    ''' </summary>
    Private Sub TxtD_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        Atai = TxtA.Text : Go_Calc()
        TxtA.Text = Atai
    End Sub

    Private Sub TxtL_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text : Go_Calc()
        TxtB.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = TxtL.Text : Go_Calc()
        TxtL.Text = Atai
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text : Go_Calc()
        TxtX.Text = Atai
    End Sub

    Private Sub FEnen13_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        MFlag = 2 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtL_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
        MFlag = 2 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label3_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label4_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label12_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label13_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label13.MouseMove
        MFlag = 1 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label14_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label14.MouseMove
        MFlag = 1 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label15_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label15.MouseMove
        MFlag = 1 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub CheckBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseMove
        MFlag = 4 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Fills the shared preview arrays with a side view of the cone and the nozzle, hiding Fk while
    ''' the arrays change and showing it afterwards.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim D1, D2, H1, H2, Y, Kaku, Kakud, Kx, Plus As Double
        Fk.Hide()
        Hight = Val(TxtH.Text)
        D1 = Val(TxtD1.Text) : D2 = Val(TxtD2.Text)
        X = Val(TxtX.Text)
        Kaku = Val(TxtC.Text)
        ' An angle within 0.1 of 90 or 0 is replaced by a fixed radian value, so that cos(Kaku) in
        ' Kx and sin(Kaku) in B1/B2 stay nonzero.
        If Kaku > 89.9 And Kaku < 90.1 Then
            Kaku = 1.56905099754290072
        ElseIf Kaku > -0.1 And Kaku < 0.1 Then
            Kaku = 0.001745329251994328
        Else
            Kaku = Kaku * 3.14159265358979 / 180
        End If
        H1 = Val(TxtL.Text)
        H2 = Val(TxtB.Text)
        ReDim X1(0, 8), X2(0, 8), Y1(0, 8), Y2(0, 8)
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100 : Startangle(0) = 0 : Sweepangle(0) = 0
        Red = 1
        ' Scale is the larger of D2 and H divided by 200, or 1 when H is 0. Plus = 125·Red is the
        ' margin; D2=400 and H=100 give Red=2 and Plus=250.
        If Hight <> 0 Then
            If D2 > Hight Then
                Red = D2 / 200
            Else
                Red = Hight / 200
            End If
        End If
        Plus = 125 * Red
        ' Local y runs from the D2 end, so height X from the D1 end is y = H − X, with x=0 at the
        ' cone wall. The two parallel nozzle edges sit ±B/(2·sin Kaku) off the axis, the end face
        ' lies at length L, and A/B is the cone side.
        A1 = Math.Tan(3.14159265358979 / 2 - Kaku)
        B1 = Hight - X + H2 / 2 / Math.Sin(Kaku)
        A2 = Math.Tan(3.14159265358979 / 2 - Kaku)
        B2 = Hight - X - H2 / 2 / Math.Sin(Kaku)
        Kakud = -Math.Tan(Kaku)
        Kx = Hight - X + H1 / Math.Cos(Kaku)
        A = -Hight / ((D2 - D1) / 2)
        B = Hight - X
        Y = D1 / 2 + (D2 - D1) / 2 / Hight * X
        X1(0, 0) = Plus - D2 / 2 : Y1(0, 0) = Plus * 2 : X2(0, 0) = Plus + D2 / 2 : Y2(0, 0) = Plus * 2
        X1(0, 1) = Plus - D1 / 2 : Y1(0, 1) = Plus * 2 - Hight : X2(0, 1) = Plus + D1 / 2 : Y2(0, 1) = Plus * 2 - Hight
        X1(0, 2) = Plus - D2 / 2 : Y1(0, 2) = Plus * 2 : X2(0, 2) = Plus - D1 / 2 : Y2(0, 2) = Plus * 2 - Hight
        X1(0, 3) = Plus + D2 / 2 : Y1(0, 3) = Plus * 2 : X2(0, 3) = Plus + D1 / 2 : Y2(0, 3) = Plus * 2 - Hight
        ' Corners where each nozzle edge meets the cone side and the end face are found by
        ' intersecting lines, then moved by Plus + Y in x and by Plus·2 − y in y.
        X1(0, 4) = (B1 - B) / (A - A1) : Y1(0, 4) = A * X1(0, 4) + B
        X2(0, 4) = (Kx - B1) / (A1 - Kakud) : Y2(0, 4) = Kakud * X2(0, 4) + Kx
        X1(0, 4) = Plus + Y + X1(0, 4) : Y1(0, 4) = Plus * 2 - Y1(0, 4)
        X2(0, 4) = Plus + Y + X2(0, 4) : Y2(0, 4) = Plus * 2 - Y2(0, 4)
        X1(0, 5) = (B2 - B) / (A - A2) : Y1(0, 5) = A * X1(0, 5) + B
        X2(0, 5) = (Kx - B2) / (A2 - Kakud) : Y2(0, 5) = Kakud * X2(0, 5) + Kx
        X1(0, 5) = Plus + Y + X1(0, 5) : Y1(0, 5) = Plus * 2 - Y1(0, 5)
        X2(0, 5) = Plus + Y + X2(0, 5) : Y2(0, 5) = Plus * 2 - Y2(0, 5)
        X1(0, 6) = X2(0, 4) : Y1(0, 6) = Y2(0, 4) : X2(0, 6) = X2(0, 5) : Y2(0, 6) = Y2(0, 5)
        X1(0, 7) = Plus : Y1(0, 7) = Plus * 2 : X2(0, 7) = Plus : Y2(0, 7) = Plus * 2 - Hight
        X1(0, 8) = (X1(0, 6) + X2(0, 6)) / 2 : Y1(0, 8) = (Y1(0, 6) + Y2(0, 6)) / 2
        X2(0, 8) = (X1(0, 4) + X1(0, 5)) / 2 : Y2(0, 8) = (Y1(0, 4) + Y1(0, 5)) / 2
        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 6 : DotCounts = 8
        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_LostFocus1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub TxtT_MouseMove1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Go_Massage()
        TxtMassage.Text = Massage
    End Sub


    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
        Index = TxtB.TabIndex : Cald = TxtB.Text : Calc()
    End Sub

    ''' <summary>
    ''' A Scheck of 0 after TxtS_Check_Kaku restores TxtSg, for an empty box too.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text : Go_Calc() : TxtS.Text = Atai
        ' Scheck is taken from the box after Go_Calc, so TxtS_Check_Kaku judges the evaluated
        ' value.
        Scheck = Val(TxtS.Text) : TxtS_Check_Kaku()
        If Scheck = 0 Then
            TxtS.Focus() : TxtS.Text = TxtSg
        End If
    End Sub
End Class
