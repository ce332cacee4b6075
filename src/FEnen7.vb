''' <summary>
''' Computes the flat development of a cone with a circular nozzle branching off its side. It
''' produces two patterns: the cone's annular sector with the nozzle hole cut into it, and the
''' nozzle's own unrolled outline. Button1 reads the text boxes and fills the shared LENG/WIDE point
''' arrays (row 0 for the body hole curve, row 1 for the nozzle) and the line and arc arrays for the
''' screen drawing. It also writes a report to BANKIN.TMP and the inputs to SAVE.TMP, then sets CC
''' to 1. Button3 refuses to run while CC is 0, and otherwise turns the same arrays into DXF lines,
''' arcs and tool-offset paths. Label clicks pass a field to Calc through Index and Cald, and the
''' Activated handler writes the result back into that field.
''' </summary>
Public Class FEnen7
    ''' <summary>
    ''' Set to 1 just before code writes a computed angle into TxtC, so that TxtC_TextChanged treats
    ''' the write as automatic and leaves CheckBox1 checked. TxtC_TextChanged sets it back to 0 each
    ''' time it runs.
    ''' </summary>
    Friend Flag As Byte

    Private Sub FEnen7_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The picture is loaded relative to the shared Path, and the division count and plate
        ' thickness start from the shared defaults TxtSg and TxtTg.
        PictureBox1.Image = Image.FromFile(Path & "manual/Enen7.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error from here on jumps to Err_Button1, including array, math-conversion
        ' and file errors.
        On Error GoTo Err_Button1
        Flag = 0

        ' Sepa is the number of divisions round the nozzle circle, and every array below is sized
        ' from it. An even Sepa makes the halves Sepa / 2 used later land on exact indices.
        Sepa = Val(TxtS.Text)

        Dim LR_T As Double, LengT As Double
        Dim R1 As Double, R2 As Double, Gf As Double, G As Double
        Dim LR1 As Double, LR2 As Double, L1 As Double, OS2 As Double, D1 As Double
        Dim LengN As Double, Xz As Double, Xbase As Double, Ia As Double, M1 As Double
        Dim H1 As Double, Y4 As Double, Xf As Double
        Dim Xx As Double, Xr As Double, CMase As Double
        Dim Y1v As Double, X2v As Double, Ryousen_H As Double, Ka As Double
        Dim En1 As Double, En2 As Double, EnBH As Double
        Dim Y3 As Double, Xx2 As Double, X1v As Double, CMas As Double
        Dim i As Short, j As Short
        Dim F As Double
        Dim Wt1 As Double, Wt2 As Double

        LengN = Val(TxtL.Text)
        ' Row 0 of LENG/WIDE holds the body-side hole points and row 1 the nozzle pattern points,
        ' indices 0 to Sepa. X1, Y1, X2, Y2 hold line segments for the screen drawing, Sepa + 5
        ' slots per row. ReDim clears anything left from an earlier run.
        ReDim LENG(1, Sepa)
        ReDim WIDE(1, Sepa)
        ReDim Ac(1, Sepa)
        ReDim Bc(1, Sepa)
        ReDim HLENG(1, Sepa)
        ReDim HWIDE(1, Sepa)
        ReDim Xa(1)
        ReDim Ya(1)
        ReDim W(1)
        ReDim H(1)
        ReDim Startangle(1)
        ReDim Sweepangle(1)
        ReDim X1(1, Sepa + 4)
        ReDim Y1(1, Sepa + 4)
        ReDim X2(1, Sepa + 4)
        ReDim Y2(1, Sepa + 4)
        ReDim LENGXmax(1)
        ReDim WIDEXmax(1)

        Area1 = 0
        Area2 = 0

        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        R2 = Val(TxtD1.Text)
        D1 = Val(TxtD2.Text)
        H1 = Val(TxtD.Text)
        ' In this routine R2 holds the D1 field and D1 the D2 field, and the formulas below treat
        ' D1 as the wide end and R1 as the narrow end.
        Kaku = Math.Atan((D1 / 2 - R2 / 2) / Hight)

        CR = Val(TxtC.Text) * Math.PI / 180
        ' RadioButton1 is reported as outer diameter, and this branch shrinks the wide end and H1
        ' by the plate thickness. The other branch, reported as inner diameter, enlarges them, so
        ' both cases feed the same formulas below. En2 is the side's angle from the base, taken
        ' from the rise Hight over the radial run, and Ryousen_H is the slant length of the side.
        If RadioButton1.Checked = True Then
            En2 = Math.Atan(Hight / (D1 / 2 - Thick - R2 / 2))
            Ryousen_H = Hight / Math.Sin(En2)
            Ka = Math.Sqrt(Ryousen_H ^ 2 - Thick ^ 2)
            EnBH = En2 - Math.Sin(Thick / Ryousen_H)
            R1 = R2 - Thick * Math.Sin(EnBH)
            D1 = D1 - 2 * Thick + Thick * Math.Sin(EnBH)
            H1 = H1 - Thick
        Else
            En2 = Math.Atan(Hight / (D1 / 2 - (R2 / 2 + Thick)))
            Ryousen_H = Hight / Math.Sin(En2)
            Ka = Math.Sqrt(Ryousen_H ^ 2 - Thick ^ 2)
            EnBH = En2 - Math.Sin(Thick / Ryousen_H)
            R1 = R2 + 2 * Thick - Thick * Math.Sin(EnBH)
            D1 = D1 + Thick * Math.Sin(EnBH)
            H1 = H1 + Thick
        End If
        ' En1 is the complement of the corrected side angle, so (D1 / 2) / Sin(En1) below is the
        ' slant distance from the apex to the wide rim.
        En1 = Math.PI / 2 - EnBH
        LR_T = D1 * Math.PI
        ' Height from the wide end to the apex by similar triangles. For Hight 200, D1 300 and R1
        ' 100 it is 200 / 100 * 150 = 300.
        LengT = Hight / ((D1 - R1) / 2) * (D1 / 2)
        Ryousen2 = (D1 / 2) / Math.Sin(En1)
        ' The sector angle in radians is the wide-end circumference divided by the outer
        ' development radius. For D1 400 and Ryousen2 400, LR_T is about 1256.6 and Tenkaku is pi
        ' (180 degrees). Then LR1 = 2 * 400 * Sin(90 degrees) = 800 is the outer chord, and LR2 is
        ' about 1256.6, the outer arc.
        Tenkaku = (LR_T) / (Ryousen2)
        LR1 = Ryousen2 * Math.Sin(Tenkaku / 2) * 2
        LR2 = Ryousen2 * Tenkaku
        ' Inner development radius for the narrow end, with its chord L1 and arc OS2 over the same
        ' sector angle.
        Ryousen1 = (R1 / 2) / Math.Sin(En1)
        L1 = Ryousen1 * Math.Sin(Tenkaku / 2) * 2
        OS2 = Ryousen1 * Tenkaku
        ' X coordinate where the outer arc ends, at angle Tenkaku.
        Xz = Ryousen2 * Math.Cos(Tenkaku)
        ' Converts the nozzle position from height above the apex (LengT - Hight + X) into slant
        ' distance. With LengT 300, Hight 200 and X 50 it gives 150 * Ryousen2 / 300, half of
        ' Ryousen2.
        Xbase = ((LengT) - Hight + Val(TxtX.Text)) * Ryousen2 / LengT
        ' Angular step round the nozzle circle. For Sepa 24 it is pi / 12, which is 15 degrees.
        Ia = 2 * Math.PI / Sepa
        ' G is the cone's half angle from its axis, and Gf adds the nozzle angle to it. M1 = H1 /
        ' Sin(Gf) is the length that the nozzle diameter covers along the side, equal to H1 when
        ' Gf is 90 degrees.
        G = Math.Atan((D1 - R1) / 2 / Hight)
        Gf = G + CR
        M1 = H1 / Math.Cos(Math.PI / 2 - Gf)
        ' Y4 is the change in cone diameter per unit of height, used to turn heights into
        ' diameters.
        Y4 = (D1 - R1) / Hight
        Xf = Val(TxtX.Text)
        CMase = (M1 * Math.Cos(G)) / 2
        ' Xx is the cone diameter at height X, moved back by half the opening's projected height,
        ' which places it at the hole's near edge. Xx2 is the same edge as a slant distance in the
        ' development.
        Xx = R1 + (Val(TxtX.Text) - M1 * Math.Cos(G) / 2) * Y4
        Xx2 = Xbase - M1 / 2
        ' The hole band from Xx2 to Xx2 + M1 must lie between the inner and outer development
        ' radii. Otherwise temporary data is cleared, a warning is shown and the routine leaves
        ' before any points are computed.
        If Xx2 < Ryousen1 Or Xx2 + M1 > Ryousen2 Then
            Temp_Del() : MsgBox("計算エラー。正しいデータを入力して下さい。", MsgBoxStyle.Exclamation)
            TxtD1.Focus()
            Exit Sub
        End If
        ' Each division i takes the point at angle i * Ia on the nozzle circle. It yields one
        ' point of the nozzle pattern (row 1) and the matching point of the hole on the body (row
        ' 0).
        For i = 0 To Sepa
            ' Y1v is the arc length round the nozzle circle: diameter H1 when RadioButton3 is
            ' checked, otherwise H1 + Thick. For H1 100, Sepa 24 and i 24 it is 50 * 24 * pi / 12
            ' = 100 * pi, about 314.2, the full circumference.
            If RadioButton3.Checked Then
                Y1v = (H1 / 2 * i) * Ia
            Else
                Y1v = ((H1 + Thick) / 2 * i) * Ia
            End If
            ' A is the sideways half-chord of the point across the nozzle, 0 at i = 0 and at i =
            ' Sepa / 2.
            A = H1 / 2 * Math.Sin((i) * Ia)
            CMas = 0
            ' Only an angle of exactly 90 takes the closed form below; any other value is solved
            ' by the stepping search.
            If Val(TxtC.Text) = 90 Then
                Y3 = (H1 / 2 * (1 - Math.Cos((i) * Ia))) / Math.Tan(Gf)
                X1v = H1 / 2 * (1 - Math.Cos(i * Ia)) * Math.Cos(G + (Math.PI / 2 - Gf))
                Xr = Xx + X1v * Y4
                ' Xf is how far a circle of diameter Xr falls below a chord of half-width A. For
                ' Xr 200 and A 60 it is 100 - 80 = 20. When A exceeds Xr / 2, Math.Sqrt returns
                ' NaN, which carries into Area1 and is caught before the report is written.
                Xf = Xr / 2 - Math.Sqrt((Xr / 2) ^ 2 - (A) ^ 2)
            Else
                Y3 = (H1 / 2 * (1 - Math.Cos((i) * Ia))) / Math.Tan(Gf)
                X1v = H1 / 2 * (1 - Math.Cos(i * Ia)) * Math.Cos(G + (Math.PI / 2 - Gf)) + Y3 * Math.Cos(CR)
                Xr = Xx + X1v * Y4
                ' An empty angle field sets Err.Number and goes straight to the error handler.
                If TxtC.Text <> "" Then
                    If Val(TxtC.Text) < 90 Then
                        ' CMase is reused here as the search direction: plus one for angles under
                        ' 90, minus one above.
                        CMase = 1
                    Else
                        CMase = -1
                    End If
                    ' CMas moves in steps of 0.01 until the gap between the nozzle line and the
                    ' cone circle drops below 0.01. The result therefore resolves to 0.01, and a
                    ' solution near 20 takes about 2000 passes.
                    Do
                        CMas = CMas + 0.01 * CMase
                    Loop Until (Xr / 2) - CMas * Math.Tan(CR) - Math.Sqrt(((Xr + Y4 * CMas) / 2) ^ 2 - A ^ 2) < 0.01
                    ' Converts the found offset into a distance along the tilted nozzle axis.
                    Xf = CMas / Math.Cos(CR)
                Else
                    Err.Number = 6
                    GoTo Err_Button1
                End If
            End If
            ' The nozzle pattern point pairs the arc length Y1v with the height Y3 + Xf.
            X2v = Y3 + Xf
            LENG(1, i) = Y1v
            WIDE(1, i) = X2v
            ' Body side: slant distance from the apex to the hole point, which is the near edge
            ' Xx2 plus the offset along the side.
            Y1v = Xx2 + (X1v + CMas) / Math.Cos(G)
            ' The Atan term is the point's angle round the cone axis at its local radius (Xr + Y4
            ' * CMas) / 2. Dividing by 2 * pi and multiplying by Tenkaku maps it onto the sector,
            ' and sine and cosine give polar-to-Cartesian coordinates. X2v must be computed before
            ' Y1v is overwritten on the next line, because both use the radius.
            X2v = Y1v * Math.Sin(Tenkaku * (Math.Atan(A / Math.Sqrt(((Xr + Y4 * CMas) / 2) ^ 2 - (A) ^ 2)) / (2 * Math.PI)))
            Y1v = Y1v * Math.Cos(Tenkaku * (Math.Atan(A / Math.Sqrt(((Xr + Y4 * CMas) / 2) ^ 2 - (A) ^ 2)) / (2 * Math.PI)))
            LENG(0, i) = Y1v
            WIDE(0, i) = X2v
        Next i
        '基準線
        F = LengN - H1 / 2 / Math.Tan(Gf) - WIDE(1, 0)
        For i = 0 To Sepa
            WIDE(1, i) = WIDE(1, i) + F
        Next i
        ' Reverses only the heights of the nozzle pattern and leaves LENG in place. Index i swaps
        ' with Sepa - i; for Sepa 24 that is 0 with 24, and so on down to 12 with itself.
        For i = 0 To Sepa / 2
            F = WIDE(1, i)
            WIDE(1, i) = WIDE(1, Sepa - i)
            WIDE(1, Sepa - i) = F
        Next i
        '展開面積
        For i = 0 To Sepa / 2 - 1
            Area1 = Area1 + (LENG(0, i + 1) - LENG(0, i)) * (WIDE(0, i) + (WIDE(0, i + 1) - WIDE(0, i)) / 2)
        Next i
        ' Annular sector area minus the whole hole, in square millimetres. For Ryousen2 400,
        ' Ryousen1 200 and Tenkaku pi it is 120000 * pi / 2, about 188496, printed as 1885 cm2.
        Area1 = ((Ryousen2) ^ 2 - (Ryousen1) ^ 2) * Tenkaku / 2 - Area1 * 2
        Area = Area1
        ' WeigthCalc reads the shared Area and leaves the result in Weigth, so Area must be set
        ' before each call and Weigth copied straight after.
        WeigthCalc()
        Wt1 = Weigth
        For i = 0 To Sepa / 2 - 1
            Area2 = Area2 + (LENG(1, i + 1) - LENG(1, i)) * (WIDE(1, i) + (WIDE(1, i + 1) - WIDE(1, i)) / 2)
        Next i

        ' Only half of the nozzle outline was summed, so the area is doubled.
        Area2 = Area2 * 2
        Area = Area2
        WeigthCalc()
        Wt2 = Weigth

        ' Largest x and y of each row, kept in shared arrays.
        For j = 0 To 1
            LENGXmax(j) = (LENG(j, 0))
            WIDEXmax(j) = (WIDE(j, 0))
            For i = 0 To Sepa
                If LENG(j, i) > LENGXmax(j) Then
                    LENGXmax(j) = (LENG(j, i))
                End If
                If WIDE(j, i) > WIDEXmax(j) Then
                    WIDEXmax(j) = (WIDE(j, i))
                End If
            Next i
        Next j

        'ファイルに出力
        Red = Ryousen2 * 2 / 100
        LENGXX = Ryousen2 * 2
        WIDEXX = Ryousen2 * 2

        ' Arc 0 is the outer circle's bounding box at the origin, and arc 1 the inner circle's box
        ' offset by Ryousen2 - Ryousen1. Both therefore share the centre (Ryousen2, Ryousen2). The
        ' start angle is 360 minus the sector angle, 180 when Tenkaku is pi.
        Xa(0) = 0
        Ya(0) = 0
        W(0) = Ryousen2 * 2
        H(0) = Ryousen2 * 2
        Startangle(0) = 360 - Tenkaku * 180 / Math.PI
        Sweepangle(0) = 360

        Xa(1) = Ryousen2 - Ryousen1    'X1
        Ya(1) = Ryousen2 - Ryousen1    'Y1
        W(1) = Ryousen1 * 2            ' X2 - X1
        H(1) = Ryousen1 * 2            ' Y2 - Y1
        Startangle(1) = 360 - Tenkaku * 180 / Math.PI
        Sweepangle(1) = 360

        '1脚目
        X1(0, 0) = Ryousen2
        Y1(0, 0) = Ryousen2
        X2(0, 0) = Ryousen2 * 2
        Y2(0, 0) = Ryousen2

        X1(0, 1) = Ryousen2
        Y1(0, 1) = Ryousen2
        X2(0, 1) = Ryousen2 + Ryousen2 * Math.Cos(Tenkaku)
        Y2(0, 1) = Ryousen2 - Ryousen2 * Math.Sin(Tenkaku)
        ' Slots 2 to Sepa / 2 + 1 hold the half hole curve as computed. Slots Sepa / 2 + 3 to Sepa
        ' + 2 hold its copy from Zahyou_Kaiten, which is given origin 0, 0 and angle Tenkaku and
        ' returns Ans1 to Ans4. For Sepa 24 these are slots 2 to 13 and 15 to 26.
        For i = 0 To Sepa / 2 - 1
            X1(0, i + 2) = LENG(0, i) + Ryousen2
            Y1(0, i + 2) = Ryousen2 - WIDE(0, i)
            X2(0, i + 2) = LENG(0, i + 1) + Ryousen2
            Y2(0, i + 2) = Ryousen2 - WIDE(0, i + 1)

            Call Zahyou_Kaiten(LENG(0, i), WIDE(0, i), LENG(0, i + 1), WIDE(0, i + 1), 0, 0, Tenkaku)

            X1(0, Sepa / 2 + i + 3) = Ans1 + Ryousen2
            Y1(0, Sepa / 2 + i + 3) = Ryousen2 - Ans2
            X2(0, Sepa / 2 + i + 3) = Ans3 + Ryousen2
            Y2(0, Sepa / 2 + i + 3) = Ryousen2 - Ans4
        Next i
        '2脚目
        For i = 0 To Sepa - 1
            X1(1, i) = LENG(1, i) + Ryousen2
            Y1(1, i) = Ryousen2 - WIDE(1, i)
            X2(1, i) = LENG(1, i + 1) + Ryousen2
            Y2(1, i) = Ryousen2 - WIDE(1, i + 1)
        Next i
        ' Slot Sepa is the vertical edge at the last x, running from the baseline to the last
        ' point.
        X1(1, i) = LENG(1, Sepa) + Ryousen2
        Y1(1, Sepa) = Ryousen2
        X2(1, i) = LENG(1, Sepa) + Ryousen2
        Y2(1, Sepa) = Ryousen2 - WIDE(1, i)
        ' Slot Sepa + 1 is the centre line at half the x span, up to the middle point.
        X1(1, i + 1) = (LENG(1, Sepa) - LENG(1, 0)) / 2 + Ryousen2
        Y1(1, i + 1) = Ryousen2
        X2(1, i + 1) = (LENG(1, Sepa) - LENG(1, 0)) / 2 + Ryousen2
        Y2(1, i + 1) = Ryousen2 - WIDE(1, Int(Sepa / 2))
        '円中心点
        X1(1, i + 2) = Ryousen2
        Y1(1, i + 2) = Ryousen2
        X2(1, i + 2) = Ryousen2
        Y2(1, i + 2) = Ryousen2 - WIDE(1, 0)

        X1(1, i + 4) = Ryousen2
        Y1(1, i + 4) = Ryousen2
        X2(1, i + 4) = LENG(1, Sepa) + Ryousen2
        Y2(1, i + 4) = Ryousen2
        ArcCount = 1
        PicCount = 1
        LineCount = Sepa + 4

        ' A NaN area goes to the error handler before the report file is
        ' opened.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo Err_Button1
        End If
        ' Where Print is used, the following PrintLine adds a suffix on the same report line, such
        ' as the outer or inner diameter mark.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output) : PrintLine(1, TAB(20), "＊＊　ﾉｽﾞﾙ付円錐_1展開データ（同芯）　＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.口径     mm              D1= " & TxtD1.Text) : If RadioButton1.Checked = True Then PrintLine(1, "(外径)") Else PrintLine(1, "(内径)")
        PrintLine(1, TAB(20), "2.口径     mm              D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.高さ     mm               H= " & TxtH.Text)
        PrintLine(1, TAB(20), "4.ﾉｽﾞﾙ位置 mm               h= " & TxtX.Text)
        PrintLine(1, TAB(20), "5.ﾉｽﾞﾙ角度 °               C= " & TxtC.Text)
        PrintLine(1, TAB(20), "6.ﾉｽﾞﾙ口径 mm               d= " & TxtD.Text)
        PrintLine(1, TAB(20), "7.ﾉｽﾞﾙ長さ mm               L= " & TxtL.Text)
        PrintLine(1, TAB(20), "8.板厚     mm               t= " & TxtT.Text)
        Print(1, TAB(20), "9.型紙用途                  ") : If RadioButton3.Checked = True Then PrintLine(1, "[平板]") Else PrintLine(1, "[円筒]")
        ' Areas are divided by 100 to convert square millimetres to cm2. Weights are divided by
        ' 1000 under a kg label, with the material name MateN.
        PrintLine(1, TAB(20), "・本体展開面積 cm2      Area1= " & Format((Area1 / 100), "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format((Wt1 / 1000), "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・ﾉｽﾞﾙ展開面積 cm2      Area2= " & Format((Area2 / 100), "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format((Wt2 / 1000), "####0.##") & "(" & MateN & ")")
        ' R1 and R2 in the report are the development radii, not the input diameters. The L2 line
        ' prints LR1, the outer chord, and the LR1 line prints OS2, the inner arc.
        PrintLine(1, TAB(20), "・半径     mm　            R1= " & Format(Ryousen1, "####0.0"))
        PrintLine(1, TAB(20), "・半径     mm　            R2= " & Format(Ryousen2, "####0.0"))
        PrintLine(1, TAB(20), "・展開角　°               EC= " & Format((Tenkaku * 180 / Math.PI), "####0.0"))
        PrintLine(1, TAB(20), "・展開端点_X座標 mm        Xz= " & Format(Xz, "####0.0"))
        PrintLine(1, TAB(20), "・弦長さ   mm              L1= " & Format(L1, "####0.0"))
        PrintLine(1, TAB(20), "・弦長さ   mm              L2= " & Format(LR1, "####0.0"))
        PrintLine(1, TAB(20), "・円弧長さ mm             LR1= " & Format(OS2, "####0.0"))
        PrintLine(1, TAB(20), "・円弧長さ mm             LR2= " & Format(LR2, "####0.0"))
        ' Only the body points 0 to Sepa / 2 are listed, but every nozzle point is.
        For j = 0 To 1
            If j = 0 Then
                PrintLine(1, TAB(20), "・本体側展開図Ｘ，Ｙ座標 mm")
                For i = 0 To Sepa / 2
                    Print(1, TAB(20), Str(i))
                    PrintLine(1, TAB(30), Format(LENG(j, i), "####0.0"), TAB(50), Format(WIDE(j, i), "####0.0"))
                Next i
            Else
                PrintLine(1, TAB(20), "・ﾉｽﾞﾙ側展開図Ｘ，Ｙ座標 mm")
                For i = 0 To Sepa
                    Print(1, TAB(20), Str(i))
                    PrintLine(1, TAB(30), Format(LENG(j, i), "####0.0"), TAB(50), Format(WIDE(j, i), "####0.0"))
                Next i
            End If
        Next j
        FileClose(1)
        ' Setting CC to 1 lets Button3 produce DXF output from these arrays.
        Call Print_C()
        CC = 1

        ''''保存データ'''' 
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEnen7")
        PrintLine(1, 2)
        PrintLine(1, 9)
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
        PrintLine(1, TxtC.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtD.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtL.Text)
        PrintLine(1, 7)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 8)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub

' Both manual jumps and runtime errors end here. The report file may then be incomplete, and CC
' keeps its earlier value.
Err_Button1:
        Call Err_Message(Err.Number)
        TxtD1.Focus()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_Button3
        ' DOut_Check decides through Flagp whether output may proceed; 0 stops here.
        Call DOut_Check()
        If Flagp = 0 Then
            Exit Sub
        End If
        ' Without a completed Button1 run the shared arrays are not valid, so CalCheck is called
        ' instead.
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        Dim i As Short, j As Short
        Dim G1 As Double, G2 As Double

        ' Xa and Ya are reused from the screen drawing arrays. They now hold the body hole points,
        ' and Xb and Yb hold the transformed copy.
        ReDim Xa(Sepa / 2)
        ReDim Xb(Sepa / 2)
        ReDim Ya(Sepa / 2)
        ReDim Yb(Sepa / 2)

        ' Start and DXF_Kaishi begin the output. II is 0 for the body and is set to 1 for the
        ' nozzle part.
        Call Start()
        II = 0

        Call DXF_Kaishi()

        '''code　内側線'''
        Layer = "0-0"

        ' Each segment is drawn, and its line y = Aconst * x + Bconst is stored one slot up. That
        ' leaves slots 0 and Sepa / 2 + 1 for the straight edges joining the arcs.
        For i = 0 To Sepa / 2 - 1
            X1t = LENG(0, i)
            Y1t = WIDE(0, i)
            X2t = LENG(0, i + 1)
            Y2t = WIDE(0, i + 1)
            Xa(i) = X1t
            Ya(i) = Y1t
            Xa(i + 1) = X2t
            Ya(i + 1) = Y2t
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            Ac(0, i + 1) = Aconst
            Bc(0, i + 1) = Bconst
            Call Zahyou_Kaiten(LENG(0, i), WIDE(0, i), LENG(0, i + 1), WIDE(0, i + 1), 0, 0, Tenkaku)
            Call DXF_Line(Layer, Ans1, Ans2, Ans3, Ans4)
            Xb(i) = Ans1
            Yb(i) = Ans2
            Xb(i + 1) = Ans3
            Yb(i + 1) = Ans4
            Call DXF_Katamuki_1(Ans1, Ans2, Ans3, Ans4)
            Ac(1, i + 1) = Aconst
            Bc(1, i + 1) = Bconst
        Next i

        ' Edges along the x axis: from the inner arc to the first hole point, and from the last
        ' hole point to the outer arc.
        X1t = Ryousen1
        Y1t = 0
        X2t = Xa(0)
        Y2t = Ya(0)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 0) = Aconst
        Bc(0, 0) = Bconst
        X1t = Xa(Sepa / 2)
        Y1t = Ya(Sepa / 2)
        X2t = Ryousen2
        Y2t = 0
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, Sepa / 2 + 1) = Aconst
        Bc(0, Sepa / 2 + 1) = Bconst
        ''''最初'''
        HLENG(0, 0) = Math.Sqrt((Ryousen1 - ToolPass) ^ 2 - (ToolPass) ^ 2)
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)


        ' Each corner is where consecutive lines meet, x = (B2 - B1) / (A1 - A2). Parallel
        ' neighbours divide by zero and give an infinite or NaN corner.
        For i = 0 To Sepa / 2
            HLENG(0, i + 1) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1))
            HWIDE(0, i + 1) = Ac(0, i) * HLENG(0, i + 1) + Bc(0, i)
        Next i

        ' The path ends on the circle of radius Ryousen2 + ToolPass, found the same way as the
        ' start.
        HLENG(0, Sepa / 2 + 2) = Math.Sqrt((Ryousen2 + ToolPass) ^ 2 - (ToolPass) ^ 2)
        HWIDE(0, Sepa / 2 + 2) = Ac(0, Sepa / 2 + 1) * HLENG(0, Sepa / 2 + 2) + Bc(0, Sepa / 2 + 1)

        '''''code　外側線'''''
        X1t = Ryousen1 * Math.Cos(Tenkaku)
        ' The edge lines for the transformed side run from the arcs at angle Tenkaku to the copy's
        ' first and last points.
        Y1t = Ryousen1 * Math.Sin(Tenkaku)
        X2t = Xb(0)
        Y2t = Yb(0)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(1, 0) = Aconst
        Bc(1, 0) = Bconst
        X1t = Xb(Sepa / 2)
        Y1t = Yb(Sepa / 2)
        X2t = Ryousen2 * Math.Cos(Tenkaku)
        Y2t = Ryousen2 * Math.Sin(Tenkaku)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(1, Sepa / 2 + 1) = Aconst
        Bc(1, Sepa / 2 + 1) = Bconst
        '''最初'''
        Acc = Math.Tan(Tenkaku)
        ' The line parallel to the ray at angle Tenkaku, at perpendicular distance ToolPass from
        ' the origin, since Bcc / Sqrt(1 + Acc ^ 2) equals ToolPass.
        Bcc = ToolPass / Math.Cos(Tenkaku)


        '''2'''
        If Tenkaku > Math.PI / 2 And Tenkaku < 3 * Math.PI / 2 Then
            ' Solves (1 + a^2) x^2 + 2ab x + (b^2 - r^2) = 0 for where that line meets the circle
            ' of radius Ryousen1 - ToolPass. The minus root is taken between 90 and 270 degrees,
            ' where the point has negative x, and the plus root otherwise.
            HLENG(1, 0) = (-2 * Acc * Bcc - Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + (Acc) ^ 2) * ((Bcc) ^ 2 - (Ryousen1 - ToolPass) ^ 2))) / (2 * (1 + (Acc) ^ 2))
        Else
            HLENG(1, 0) = (-2 * Acc * Bcc + Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + (Acc) ^ 2) * ((Bcc) ^ 2 - (Ryousen1 - ToolPass) ^ 2))) / (2 * (1 + (Acc) ^ 2))
        End If
        HWIDE(1, 0) = Acc * HLENG(1, 0) + Bcc


        ' Corners of the offset path on the transformed side, built the same way as for row 0.
        For i = 0 To Sepa / 2
            HLENG(1, i + 1) = (Bc(1, i + 1) - Bc(1, i)) / (Ac(1, i) - Ac(1, i + 1))
            HWIDE(1, i + 1) = Ac(1, i) * HLENG(1, i + 1) + Bc(1, i)
        Next i

        '''2'''
        If Tenkaku > Math.PI / 2 And Tenkaku < 3 * Math.PI / 2 Then
            HLENG(1, Sepa / 2 + 2) = (-2 * Acc * Bcc - Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + (Acc) ^ 2) * ((Bcc) ^ 2 - (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + (Acc) ^ 2))
        Else
            HLENG(1, Sepa / 2 + 2) = (-2 * Acc * Bcc + Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + (Acc) ^ 2) * ((Bcc) ^ 2 - (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + (Acc) ^ 2))
        End If
        HWIDE(1, Sepa / 2 + 2) = Acc * HLENG(1, Sepa / 2 + 2) + Bcc
        '''''円弧線'''''
        For j = 0 To 1
            ' Each row's offset path runs from index 0 to Sepa / 2 + 2.
            For i = 0 To Sepa / 2 + 1
                X1t = HLENG(j, i)
                Y1t = HWIDE(j, i)
                X2t = HLENG(j, i + 1)
                Y2t = HWIDE(j, i + 1)
                Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            Next i
        Next j
        ' Inner and outer arcs centred at the origin, from 0 degrees to the sector angle in
        ' degrees.
        X = 0
        Y = 0
        r = Ryousen1
        S = 0
        A = Tenkaku * 180 / Math.PI
        Call DXF_Arc(Layer, X, Y, r, S, A)
        X = 0
        Y = 0
        r = Ryousen2
        S = 0
        A = Tenkaku * 180 / Math.PI
        Call DXF_Arc(Layer, X, Y, r, S, A)
        ' Edge on the x axis: centre to inner arc, inner arc to the first hole point, across the
        ' hole to the last point's x, then on to the outer arc. The same sequence follows on the
        ' Tenkaku edge using Xb and Yb.
        X1t = 0
        Y1t = 0
        X2t = Ryousen1
        Y2t = 0
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = Ryousen1
        Y1t = 0
        X2t = Xa(0)
        Y2t = Ya(0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Xa(Sepa / 2)
        Y2t = 0
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = 0
        X2t = Ryousen2
        Y2t = 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0
        Y1t = 0
        X2t = Ryousen1 * Math.Cos(Tenkaku)
        Y2t = Ryousen1 * Math.Sin(Tenkaku)
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Xb(0)
        Y2t = Yb(0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Xb(Sepa / 2)
        Y2t = Yb(Sepa / 2)
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = X2t
        Y1t = Y2t
        X2t = Ryousen2 * Math.Cos(Tenkaku)
        Y2t = Ryousen2 * Math.Sin(Tenkaku)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        ''切削工具分'''
        G1 = -(Math.Atan(ToolPass / HLENG(0, 0))) * 180 / Math.PI
        ' G1 and G2 are the negative start angles, in degrees, of the offset path's start and end
        ' points below the x axis.
        G2 = -(Math.Atan(ToolPass / HLENG(0, Sepa / 2 + 2))) * 180 / Math.PI
        X = 0
        Y = 0
        r = Ryousen1 - ToolPass
        ' Math.Atan only returns angles between -90 and 90 degrees, so 180 is added when the
        ' sector ends between 90 and 270 degrees and 360 beyond that. For example, a point at
        ' (-50, 50) gives -45 + 180 = 135.
        A = Math.Atan(HWIDE(1, 0) / HLENG(1, 0)) * 180 / Math.PI
        If Tenkaku < 3 * Math.PI / 2 And Tenkaku > Math.PI / 2 Then A = A + 180
        If Tenkaku > 3 * Math.PI / 2 Then A = A + 360
        Call DXF_Arc_p(Layer, X, Y, r, G1, A)
        X = 0
        Y = 0
        r = Ryousen2 + ToolPass
        A = Math.Atan(HWIDE(1, Sepa / 2 + 2) / HLENG(1, Sepa / 2 + 2)) * 180 / Math.PI
        If Tenkaku < 3 * Math.PI / 2 And Tenkaku > Math.PI / 2 Then A = A + 180
        If Tenkaku > 3 * Math.PI / 2 Then A = A + 360
        Call DXF_Arc_p(Layer, X, Y, r, G2, A)

        ' When Outp is 0 the body file is closed and a second output starts for the nozzle;
        ' otherwise the nozzle goes into the same output.
        If Outp = 0 Then
            Call DXF_End()
            II = 1
            Call DXF_Kaishi2()
        End If
        '''''code　ノズル側'''''
        II = 1
        Layer = "0-1"
        ' Nozzle pattern in its own coordinates, with no shift or y flip as on screen. Row 1 of Ac
        ' and Bc is overwritten now that the body path is drawn, this time without the one-slot
        ' shift.
        For i = 0 To Sepa - 1
            X1t = LENG(1, i)
            Y1t = WIDE(1, i)
            X2t = LENG(1, i + 1)
            Y2t = WIDE(1, i + 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(LENG(1, i), WIDE(1, i), LENG(1, i + 1), WIDE(1, i + 1))
            Ac(1, i) = Aconst
            Bc(1, i) = Bconst
        Next i
        ' Centre line, both vertical edges and the baseline of the nozzle pattern.
        X1t = (LENG(1, Sepa) - LENG(1, 0)) / 2
        Y1t = 0
        X2t = (LENG(1, Sepa) - LENG(1, 0)) / 2
        Y2t = WIDE(1, Int(Sepa / 2))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0
        Y1t = 0
        X2t = 0
        Y2t = WIDE(1, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(1, Sepa)
        Y1t = 0
        X2t = LENG(1, Sepa)
        Y2t = WIDE(1, Sepa)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0
        Y1t = 0
        X2t = LENG(1, Sepa)
        Y2t = 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        '''最初'''
        HLENG(1, 0) = -ToolPass
        ' The offset path starts ToolPass left of x 0 on the first line and ends ToolPass right of
        ' the last x on line Sepa - 1, with intersections in between.
        HWIDE(1, 0) = Ac(1, 0) * HLENG(1, 0) + Bc(1, 0)
        For i = 0 To Sepa - 2
            HLENG(1, i + 1) = (Bc(1, i + 1) - Bc(1, i)) / (Ac(1, i) - Ac(1, i + 1))
            HWIDE(1, i + 1) = Ac(1, i) * HLENG(1, i + 1) + Bc(1, i)
        Next i
        '''2'''
        HLENG(1, Sepa) = LENG(1, Sepa) + ToolPass
        HWIDE(1, Sepa) = Ac(1, Sepa - 1) * HLENG(1, Sepa) + Bc(1, Sepa - 1)
        For i = 0 To Sepa - 1
            X1t = HLENG(1, i)
            Y1t = HWIDE(1, i)
            X2t = HLENG(1, i + 1)
            Y2t = HWIDE(1, i + 1)
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next i
        ' Closing edges drop to y = -ToolPass and run along it, which frames the pattern ToolPass
        ' outside its edges.
        X1t = -ToolPass
        Y1t = -ToolPass
        X2t = -ToolPass
        Y2t = HWIDE(1, 0)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(1, Sepa)
        Y1t = -ToolPass
        X2t = HLENG(1, Sepa)
        Y2t = HWIDE(1, Sepa)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = -ToolPass
        Y1t = -ToolPass
        X2t = HLENG(1, Sepa)
        Y2t = -ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        ' The open output is closed before DXFKakidashi writes it out.
        Call DXF_End()
        Call DXFKakidashi()

        Exit Sub
Err_Button3:
        Call Err_Message(Err.Number)
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Each label click stores its box's TabIndex and text for Calc. FEnen7_Activated maps the
        ' literal numbers 0 to 8 back to boxes, so the TabIndex values must match those cases.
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

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Call Calc()
    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label13.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    Private Sub FEnen7_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs when the form regains focus after Calc and copies Cald into the box that Index
        ' names. Cases 9 and 10 set the radio pairs from Cald and Caldr, matching the 1/0 pairs
        ' stored in SAVE.TMP.
        Select Case Index
            Case 0
                TxtD1.Text = Cald
                TxtD1.Focus()
            Case 1
                TxtD2.Text = Cald
                TxtD2.Focus()
            Case 2
                TxtH.Text = Cald
                TxtH.Focus()
            Case 3
                TxtX.Text = Cald
                TxtX.Focus()
            Case 4
                TxtC.Text = Cald
                TxtC.Focus()
            Case 5
                TxtD.Text = Cald
                TxtD.Focus()
            Case 6
                TxtL.Text = Cald
                TxtL.Focus()
            Case 7
                TxtS.Text = Cald
                TxtS.Focus()
            Case 8
                TxtT.Text = Cald
                TxtT.Focus()
            Case 9
                RadioButton1.Checked = (Cald)
                RadioButton2.Checked = (Caldr)
            Case 10
                RadioButton3.Checked = (Cald)
                RadioButton4.Checked = (Caldr)

        End Select
        ' Index 99 matches no case, so later activations leave the fields unchanged.
        Cald = "0"
        Index = 99
    End Sub

    Private Sub CheckBox1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        ' Any runtime error beeps, asks for numbers before checking, unchecks the box and moves
        ' focus to TxtD1.
        On Error GoTo Ch_Error
        If CheckBox1.Checked = True Then
            Flag = 1
            ' Sets the angle from height over half the diameter difference, truncated to 0.1
            ' degree. For H 100, D2 300 and D1 100 it is 45; a raw 33.69 becomes 33.6.
            TxtC.Text = Int(Math.Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2)) * 180 / Math.PI * 10) / 10
        End If
        Exit Sub
Ch_Error:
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

    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        ' Go_Calc works on the shared Atai and may rewrite it, so the box shows whatever comes
        ' back.
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.TextChanged
        ' A change with Flag 0 comes from the user and unchecks the automatic angle. Resetting
        ' Flag afterwards makes the next change count as a user change again.
        If Flag = 0 Then
            CheckBox1.Checked = False
        End If
        Flag = 0
    End Sub

    Private Sub Label15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label15.Click
        Index = TxtL.TabIndex
        Cald = TxtL.Text
        Call Calc()
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' If TxtS_Check leaves Scheck at 0, an empty field too, focus returns and the
        ' default TxtSg is restored.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Call Go_Calc()
        TxtD1.Text = Atai
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.TextChanged
        ' While the box is checked, changes to D1, D2 or H recompute the angle.
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Math.Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2)) * 180 / Math.PI * 10) / 10
        End If
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text
        Call Go_Calc()
        TxtD2.Text = Atai
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.TextChanged
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Math.Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2)) * 180 / Math.PI * 10) / 10
        End If
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.TextChanged
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Math.Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2)) * 180 / Math.PI * 10) / 10
        End If
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai
    End Sub

    Private Sub TxtL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        Atai = TxtL.Text
        Call Go_Calc()
        TxtL.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text
        Call Go_Calc()
        TxtX.Text = Atai
    End Sub

    Private Sub FEnen7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MFlag picks the help text that Go_Massage puts in Massage: 2 for text boxes, 1 for
        ' labels, 4 for the checkbox, 5 for the picture and 9 for the form.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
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

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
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

    Private Sub KEIJYOU()
        Dim R1 As Double, D1 As Double, CR As Double, R2 As Double, Thick As Double
        Dim RedS As Double, a3 As Double, b3 As Double, Xoff As Double
        ' Fk stays hidden while the shared arrays are replaced and is shown again at the end.
        Fk.Hide()
        ' The locals shadow shared names. R1 is the D1 field, D1 the D2 field, R2 the nozzle
        ' length and Thick the nozzle diameter, while Hight and X stay shared.
        Hight = Val(TxtH.Text)
        R1 = Val(TxtD1.Text)
        D1 = Val(TxtD2.Text)
        X = Val(TxtX.Text)
        CR = Val(TxtC.Text)
        ' Angles near 90 and near 0 are swapped for fixed radian values, which keeps the divisions
        ' by Sin(CR) and Cos(CR) below finite.
        If CR > 89.9 And CR < 90.1 Then
            CR = 1.5690509975429008  '90°
        ElseIf CR > -0.1 And CR < 0.1 Then
            CR = 0.001745329251994328  '0°
        Else
            CR = CR * Math.PI / 180
        End If
        R2 = Val(TxtL.Text)
        Thick = Val(TxtD.Text)

        ' Nine line slots and one arc entry with zero sweep.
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
        Red = 1
        ' Red is the larger of D2 and the height, divided by 200, and stays 1 when the height is
        ' 0. For D2 400 and height 200, Red is 2 and RedS is 250.
        If Hight <> 0 Then
            If D1 > Hight Then
                Red = D1 / 200
            Else
                Red = Hight / 200
            End If
        End If
        RedS = 125 * Red
        ' The two nozzle edges have slope Tan(90 degrees - CR) and are offset by plus and minus
        ' Thick / 2 / Sin(CR). The line a3, b3 is the nozzle end at length R2, and A, B is the
        ' cone side.
        A1 = Math.Tan(Math.PI / 2 - CR)
        B1 = Hight - X + Thick / 2 / Math.Sin(CR)
        A2 = Math.Tan(Math.PI / 2 - CR)
        B2 = Hight - X - Thick / 2 / Math.Sin(CR)
        a3 = -Math.Tan(CR)
        b3 = Hight - X + R2 / Math.Cos(CR)
        A = -Hight / ((D1 - R1) / 2)
        B = Hight - X
        ' Xoff is the cone radius at height X from the narrow end. For R1 100, D1 300, Hight 200
        ' and X 100 it is 50 + 100 / 200 * 100 = 100.
        Xoff = R1 / 2 + (D1 - R1) / 2 / Hight * X
        ' Slots 0 to 3 outline the cone as a trapezoid centred at RedS, with y drawn downward as 2
        ' * RedS - y.
        X1(0, 0) = (RedS - D1 / 2)
        Y1(0, 0) = (2 * RedS)
        X2(0, 0) = (RedS + D1 / 2)
        Y2(0, 0) = (2 * RedS)

        X1(0, 1) = (RedS - R1 / 2)
        Y1(0, 1) = (2 * RedS - Hight)
        X2(0, 1) = (RedS + R1 / 2)
        Y2(0, 1) = (2 * RedS - Hight)

        X1(0, 2) = RedS - D1 / 2
        Y1(0, 2) = (2 * RedS)
        X2(0, 2) = RedS - R1 / 2
        Y2(0, 2) = (2 * RedS - Hight)

        X1(0, 3) = RedS + D1 / 2
        Y1(0, 3) = (2 * RedS)
        X2(0, 3) = RedS + R1 / 2
        Y2(0, 3) = (2 * RedS - Hight)
        ' Each nozzle edge runs from where it meets the cone side to where it meets the end line,
        ' using x = (b - B) / (A - a). The points are then shifted by RedS + Xoff and flipped in
        ' y.
        X1(0, 4) = (B1 - B) / (A - A1)
        Y1(0, 4) = (A * X1(0, 4) + B)
        X2(0, 4) = (b3 - B1) / (A1 - a3)
        Y2(0, 4) = (a3 * X2(0, 4) + b3)
        X1(0, 4) = (RedS + Xoff + X1(0, 4))
        Y1(0, 4) = (2 * RedS - Y1(0, 4))
        X2(0, 4) = (RedS + Xoff + X2(0, 4))
        Y2(0, 4) = (2 * RedS - Y2(0, 4))

        X1(0, 5) = (B2 - B) / (A - A2)
        Y1(0, 5) = (A * X1(0, 5) + B)
        X2(0, 5) = (b3 - B2) / (A2 - a3)
        Y2(0, 5) = (a3 * X2(0, 5) + b3)
        X1(0, 5) = (RedS + Xoff + X1(0, 5))
        Y1(0, 5) = (2 * RedS - Y1(0, 5))
        X2(0, 5) = (RedS + Xoff + X2(0, 5))
        Y2(0, 5) = (2 * RedS - Y2(0, 5))

        ' Slot 6 closes the nozzle end, slot 7 is the cone axis, and slot 8 joins the midpoints of
        ' the nozzle's start and end.
        X1(0, 6) = X2(0, 4)
        Y1(0, 6) = Y2(0, 4)
        X2(0, 6) = X2(0, 5)
        Y2(0, 6) = Y2(0, 5)
        X1(0, 7) = RedS
        Y1(0, 7) = (2 * RedS)
        X2(0, 7) = (RedS)
        Y2(0, 7) = (2 * RedS - Hight)
        X1(0, 8) = (X1(0, 4) + X1(0, 5)) / 2
        Y1(0, 8) = (Y1(0, 4) + Y1(0, 5)) / 2
        X2(0, 8) = (X1(0, 6) + X2(0, 6)) / 2
        Y2(0, 8) = (Y1(0, 6) + Y2(0, 6)) / 2

        ' These counters go with the arrays just filled; Button1 sets its own for the development
        ' drawing.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 6
        DotCounts = 8
        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Rebuilds the side view from the current field values each time the picture is clicked.
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
