''' <summary>
''' Computes the flat patterns for a cone pierced by a cylinder of diameter D1 whose axis sits at X,
''' Y from the cone axis: the cone's unrolled sector with the hole curve in it, and the unrolled
''' cylinder end. It then prints a report, saves the inputs and can write both patterns as DXF.
''' Button1_Click fills the shared arrays LENG and WIDE (row 0 is the hole in the sector, row 1 the
''' cylinder strip) and also sets Flag1, Flag2, Ryousen2, Tenkaku and CC. Button3_Click reads those
''' arrays and compacts them in place, so it depends on a Button1 run first. The label clicks, the
''' Activated handler and the LostFocus handlers pass field values through the shared Index, Cald
''' and Atai, and PictureBox1 builds a sketch of the entered shape.
''' </summary>
Public Class FEnen11

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        ' -2 is the value Button1 also starts from; Button3 compares Flag - 1 with segment indices
        ' that start at 0, so it never matches.
        Flag1 = -2 : Flag2 = -2
        Me.Close()

    End Sub

    ''' <summary>
    ''' Samples the cylinder rim at Sepa equal angles plus the two angles where the rim crosses the
    ''' X axis. Each sample is mapped onto the cone's unrolled sector and onto the cylinder's
    ''' unrolled strip, and from these the code derives areas, masses, the print layout and two temp
    ''' files. Any runtime error, including a NaN sector area, ends in Err_Message with focus back
    ''' on TxtD1.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim Kotei1 As Double
        Dim DH As Double, Ryousen As Double, Gamma As Double
        Dim L As Double, LR As Double, Xz As Double
        Dim i As Short, j As Short
        Dim Angle() As Double
        Dim Rad1 As Double, Dd As Double
        Dim D1 As Double, D2 As Double
        Dim X As Double, Y As Double
        Dim Wk As Double, G As Double, A As Double, Gen As Double

        On Error GoTo ErrorHandller

        '初期処理
        Area1 = 0 : Area2 = 0
        Thick = Val(TxtT.Text) : Hight = Val(TxtH.Text)
        X = Val(TxtX.Text) : Y = Val(TxtY.Text)

        DH = Math.Sqrt(Val(TxtX.Text) ^ 2 + Val(TxtY.Text) ^ 2)

        Kotei1 = Hight * DH / (Val(TxtD2.Text) / 2)
        Sepa = Val(TxtS.Text)
        ReDim LENG(1, Sepa + 12), WIDE(1, Sepa + 12), Ac(2, Sepa + 8), Bc(2, Sepa + 8), HLENG(2, Sepa + 8), HWIDE(2, Sepa + 8)
        ReDim Xa(1), Ya(1), W(1), H(1), Startangle(1), Sweepangle(1), X1(1, Sepa + 8), Y1(1, Sepa + 8), X2(1, Sepa + 8), Y2(1, Sepa + 8)
        ReDim LENGXmax(1), WIDEXmax(1)
        CR = 0
        ' With RadioButton1 (printed as the outer diameter) both diameters shrink by the
        ' thickness, otherwise both grow by it; the report still prints D1 and D2 as typed.
        If RadioButton1.Checked = True Then
            D2 = Val(TxtD2.Text) - Thick
            D1 = Val(TxtD1.Text) - Thick
        Else
            D2 = Val(TxtD2.Text) + Thick
            D1 = Val(TxtD1.Text) + Thick
        End If

        ' The cone unrolls into a sector of radius Ryousen2, the slant length, whose arc equals
        ' the base circumference Dd, so Tenkaku = Dd / Ryousen2 in radians. Example with zero
        ' thickness, D2 = 200 and H = 100: Ryousen2 = √(100² + 100²) ≈ 141.42 and Tenkaku ≈ 628.32
        ' / 141.42 ≈ 4.443 rad, about 254.6°. Gen is the chord and LR the arc of this sector, and
        ' Xz is the x of the arc's end point.
        Dd = D2 * Math.PI
        Ryousen2 = Math.Sqrt(Hight ^ 2 + (D2 / 2) ^ 2)
        Tenkaku = Dd / Ryousen2
        Gen = Ryousen2 * Math.Sin(Tenkaku / 2) * 2
        LR = Ryousen2 * Tenkaku
        Xz = Ryousen2 * Math.Cos(Tenkaku)

        Dim Deg As Double, z As Single
        Dim Theta() As Double, Theta1 As Double, k As Short
        ReDim Theta(Sepa + 5)

        ' Theta1 and Deg are the two rim angles where Y + D1/2·sin θ = 0, that is, where the rim
        ' point lies on the X axis and its polar angle wraps between 0 and 2π. Both satisfy sin θ
        ' = -Y/(D1/2); with Y = 0 they are π and 2π. If |Y| exceeds D1/2, Asin gives NaN and the
        ' comparisons below never insert them.
        If Y >= 0 Then
            Theta1 = Math.PI + Math.Asin(Y / (D1 / 2))
            Deg = 2 * Math.PI - Math.Asin(Y / (D1 / 2))
        Else
            Theta1 = Math.Asin(Math.Abs(Y) / (D1 / 2))
            Deg = Math.PI - Math.Asin(Math.Abs(Y) / (D1 / 2))
        End If

        Gamma = Math.PI * 2 / (Sepa)
        Dim L1 As Double, HW1 As Double, HL1 As Double
        Dim Al1 As Double, Tmm As Double, kakashi As Double

        '角度データの作成 

        For i = 0 To Sepa
            Theta(i) = Gamma * i
        Next

        ' After the loop i is Sepa + 1, so indices Sepa + 1 to Sepa + 5 are padded with 2π. This
        ' leaves room for the four crossing entries inserted below; afterwards indices 0 to Sepa +
        ' 4 hold Sepa + 5 ascending angles, and the shifts push the surplus padding off the end.
        Theta(i) = 2 * Math.PI : Theta(i + 1) = 2 * Math.PI : Theta(i + 2) = 2 * Math.PI
        Theta(i + 3) = 2 * Math.PI : Theta(i + 4) = 2 * Math.PI

        ' Each crossing angle is inserted twice into the interval it falls in: entries from i
        ' onward move up two places, the pair takes slots i and i + 1, and i skips past them so
        ' the same angle is not matched again. The two copies later get opposite polar angles (2π
        ' and 0), which splits the hole curve at the sector's seam.
        For i = 0 To Sepa + 4

            If Theta(i) >= Theta1 And Theta(i) - Gamma < Theta1 Then
                For j = Sepa + 4 To i + 2 Step -1
                    Theta(j) = Theta(j - 2)
                Next

                Theta(i) = Theta1 : Theta(i + 1) = Theta1
                i = i + 2
            End If

            If Theta(i) >= Deg And Theta(i) - Gamma < Deg Then
                For j = Sepa + 4 To i + 2 Step -1
                    Theta(j) = Theta(j - 2)
                Next

                Theta(i) = Deg : Theta(i + 1) = Deg
                i = i + 2
            End If

        Next
        ' Flag1 and Flag2 are set below to the index of the crossing copy that opens a run going
        ' below or above the axis.
        Flag1 = -2 : Flag2 = -2
        For i = 0 To Sepa + 4

            ' Row 1 x is the arc length along the rim: D1/2 · θ for a flat-plate template
            ' (RadioButton3), otherwise the radius grows by Thick/2.
            If RadioButton3.Checked = True Then
                L = D1 / 2 * Theta(i)
            Else
                L = (D1 + Thick) / 2 * Theta(i)
            End If

            ' G and Wk are the rim point's coordinates relative to the cone axis, DH is its
            ' distance from the axis, and A is its polar angle in 0 to 2π, chosen by quadrant. At
            ' i = 0, a start point on the positive X axis or at the origin gets 0; a later point
            ' exactly on the positive X axis falls to the last case and gets 2π.
            G = X + D1 / 2 * Math.Cos(Theta(i))
            Wk = Y + D1 / 2 * Math.Sin(Theta(i))
            DH = Math.Sqrt(G ^ 2 + Wk ^ 2)
            If G = 0 And Wk = 0 And i = 0 Then
                A = 0
            ElseIf G >= 0 And Wk >= 0 And i = 0 Then
                A = Math.Atan(Wk / (G))
            Else
                If G >= 0 And Wk > 0 Then
                    A = Math.Atan(Wk / G)
                End If
                If G < 0 And Wk >= 0 Then
                    A = Math.PI - Math.Atan(Wk / Math.Abs(G))
                End If

                If G <= 0 And Wk < 0 Then
                    A = Math.PI + Math.Atan(Math.Abs(Wk) / Math.Abs(G))
                End If

                If G > 0 And Wk <= 0 Then
                    A = 2 * Math.PI - Math.Atan(Math.Abs(Wk) / G)
                End If

            End If

            ' The first of the two copies of a crossing closes the run before it, so it stays on
            ' that side: A=2π after points below the axis, A=0 after points above.
            If i > 0 And Theta(i + 1) = Theta(i) And G > 0.001 And Wk < 0.001 And Wk > -0.001 Then A = If(Y + D1 / 2 * Math.Sin(Theta(i - 1)) < 0, 2 * Math.PI, 0)
            ' Within 0.001 of the positive X axis, the direction of the next sample decides the
            ' side: heading below gives 2π and records Flag1, heading above gives 0 and records
            ' Flag2 (not at i = 0). A sample followed by its own copy matches neither test here,
            ' because the copy also lies on the axis.
            If G > 0.001 And Wk < 0.001 And Wk > -0.001 Then
                If Y + D1 / 2 * Math.Sin(Theta(i + 1)) < -0.001 Then
                    A = 2 * Math.PI : Flag1 = i
                End If
            End If
            If i > 0 Then

                If G > 0.001 And Wk < 0.001 And Wk > -0.001 Then
                    If Y + D1 / 2 * Math.Sin(Theta(i + 1)) > 0.001 Then
                        A = 0 : Flag2 = i
                    End If
                End If

            End If

            ' The cone side rises H over radius D2/2, so L1 is the axial distance from the apex of
            ' a point at DH from the axis. The reused Wk becomes its slant distance from the apex,
            ' which is its radius in the sector, and G scales A onto the sector angle. In the
            ' example cone, DH = 50 gives L1 = 50 and radius ≈ 70.71, and A = π gives G ≈ 2.221
            ' rad.
            L1 = Hight * DH / (D2 / 2)
            Wk = Math.Sqrt(L1 ^ 2 + DH ^ 2)
            G = Tenkaku * A / (2 * Math.PI)
            ' Row 1 is the cylinder strip as (arc length, axial distance). Row 0 is the hole in
            ' the sector in Cartesian form, with the sector's first edge along +x.
            LENG(1, i) = L
            WIDE(1, i) = L1
            LENG(0, i) = Wk * Math.Cos(G)
            WIDE(0, i) = Wk * Math.Sin(G)
        Next

        ' When the rim just touches the axis (|Y| = D1/2), both flags are cleared, so Button3
        ' draws every hole segment.
        If D1 / 2 = Math.Abs(Y) Then
            Flag1 = -2 : Flag2 = -2
        End If

        ' Area1 is the whole sector area R²·Tenkaku/2 with no hole removed: about 44,429 mm² in
        ' the example, printed as 444 cm². The area goes to WeigthCalc through Area, and the
        ' result is read back from Weigth.
        Area1 = (Ryousen2 ^ 2 - 0) * Tenkaku / 2
        Area = Area1
        Call WeigthCalc()
        Kotei1 = Weigth

        ' Trapezoid sum under the cylinder curve over all Sepa + 5 points; a duplicated crossing
        ' has equal x on both copies and so adds zero width.
        For i = 0 To Sepa + 3
            Area2 = Area2 + (LENG(1, i + 1) - LENG(1, i)) * (WIDE(1, i) + (WIDE(1, i + 1) - WIDE(1, i)) / 2)
        Next

        Area = Area2

        Call WeigthCalc()

        kakashi = Weigth

        For j = 0 To 1
            LENGXmax(j) = LENG(j, 0) : WIDEXmax(j) = WIDE(j, 0)
            For i = 0 To Sepa + 4
                If LENG(j, i) > LENGXmax(j) Then
                    LENGXmax(j) = LENG(j, i)
                End If

                If WIDE(j, i) > WIDEXmax(j) Then
                    WIDEXmax(j) = WIDE(j, i)
                End If
            Next
        Next

        '印刷用レイアウト処理
        Red = Ryousen2 * 2 / 100
        ' The print layout is a 2R by 2R box with the sector centre at (R, R). Pattern y is
        ' subtracted from R, so layout y runs opposite to pattern y. Row 0 segments 0 and 1 are
        ' the sector's two straight edges, and segments from 2 onward are the hole curve.
        LENGXX = Ryousen2 * 2
        WIDEXX = Ryousen2 * 2
        Xa(0) = 0 : Ya(0) = 0 : W(0) = Ryousen2 * 2 : H(0) = Ryousen2 * 2
        Startangle(0) = 360 - Tenkaku * 180 / Math.PI
        Sweepangle(0) = 360
        X1(0, 0) = Ryousen2 : Y1(0, 0) = Ryousen2
        X2(0, 0) = Ryousen2 * 2 : Y2(0, 0) = Ryousen2
        X1(0, 1) = Ryousen2 : Y1(0, 1) = Ryousen2
        X2(0, 1) = Ryousen2 + Ryousen2 * Math.Cos(Tenkaku) : Y2(0, 1) = Ryousen2 - Ryousen2 * Math.Sin(Tenkaku)
        For i = 0 To Sepa + 3

            X1(0, i + 2) = LENG(0, i) + Ryousen2 : Y1(0, i + 2) = Ryousen2 - WIDE(0, i)
            X2(0, i + 2) = LENG(0, i + 1) + Ryousen2 : Y2(0, i + 2) = Ryousen2 - WIDE(0, i + 1)
        Next

        For i = 0 To Sepa + 4 - 1
            ' Row 1 centres the cylinder strip on x = R by subtracting half its total length,
            ' LENG(1, Sepa + 4).
            X1(1, i) = LENG(1, i) + Ryousen2 - LENG(1, Sepa + 4) / 2 : Y1(1, i) = Ryousen2 - WIDE(1, i)
            X2(1, i) = LENG(1, i + 1) + Ryousen2 - LENG(1, Sepa + 4) / 2 : Y2(1, i) = Ryousen2 - WIDE(1, i + 1)
        Next
        ' With i now Sepa + 4, five more segments close the strip: a vertical at its right end, a
        ' centre line from the curve point at half the length, and then the left edge, the right
        ' edge and a bottom line at R + 21.
        X1(1, i) = LENG(1, i) + Ryousen2 - LENG(1, Sepa + 4) / 2 : Y1(1, i) = Ryousen2
        X2(1, i) = LENG(1, i) + Ryousen2 - LENG(1, Sepa + 4) / 2 : Y2(1, i) = Ryousen2 - WIDE(1, i)
        X1(1, i + 1) = Ryousen2
        For j = 0 To Sepa + 3
            If LENG(1, j) = LENG(1, Sepa + 4) / 2 Then
                Y1(1, i + 1) = Ryousen2 - WIDE(1, j)
                Exit For
            End If
        Next
        X2(1, i + 1) = Ryousen2 : Y2(1, i + 1) = Ryousen2 + 21
        X1(1, i + 2) = Ryousen2 - LENG(1, Sepa + 4) / 2 : Y1(1, i + 2) = Ryousen2 + 21
        X2(1, i + 2) = Ryousen2 - LENG(1, Sepa + 4) / 2 : Y2(1, i + 2) = Ryousen2 - WIDE(1, i)
        X1(1, i + 3) = LENG(1, Sepa + 4) + Ryousen2 - LENG(1, Sepa + 4) / 2 : Y1(1, i + 3) = Ryousen2 + 21
        X2(1, i + 3) = LENG(1, Sepa + 4) + Ryousen2 - LENG(1, Sepa + 4) / 2 : Y2(1, i + 3) = Ryousen2
        X1(1, i + 4) = Ryousen2 - LENG(1, Sepa + 4) / 2 : Y1(1, i + 4) = Ryousen2 + 21
        X2(1, i + 4) = LENG(1, Sepa + 4) + Ryousen2 - LENG(1, Sepa + 4) / 2 : Y2(1, i + 4) = Ryousen2 + 21

        ArcCount = 0 : PicCount = 1 : LineCount = Sepa + 8

        '計算結果なし(オーバーフロー)

        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo ErrorHandller

        End If

        'BANKIN.TMP　作成＝＞プリンタへ出力

        FileOpen(1, Pathf + "BANKIN.TMP", OpenMode.Output)
        ' The report is written and closed before Print_C runs. Areas are shown in cm² (mm² / 100)
        ' and masses in kg (Weigth / 1000).
        PrintLine(1, TAB(20), "＊＊　円筒円錐　＊＊")
        PrintLine(1)
        ' Print leaves the line open, so the following PrintLine appends the diameter kind on the
        ' same line.
        Print(1, TAB(20), "1.円筒口径 mm              D1= " & TxtD1.Text)

        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If

        PrintLine(1, TAB(20), "2.円錐口径 mm              D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.円錐高さ mm               H= " & TxtH.Text)
        PrintLine(1, TAB(20), "4.円筒位置 mm               X= " & Format(X, "####0.0"))
        PrintLine(1, TAB(20), "5.円筒位置 mm               Y= " & Format(Y, "####0.0"))
        PrintLine(1, TAB(20), "6.板厚     mm               t= " & TxtT.Text)
        Print(1, TAB(20), "7.型紙用途                  ")

        If RadioButton3.Checked = True Then
            PrintLine(1, "[平板]")
        Else
            PrintLine(1, "[円筒]")
        End If

        PrintLine(1, TAB(20), "・本体展開面積 cm2      Area1= " & Format(Area1 / 100, "#######0") & "(穴抜き無し)")
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(Kotei1 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・円筒展開面積 cm2      Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(kakashi / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・円錐展開半径 mm　         R= " & Format(Ryousen2, "####0.0"))
        PrintLine(1, TAB(20), "・円錐展開角　°           EC= " & Format(Tenkaku * 180 / Math.PI, "####0.0"))
        PrintLine(1, TAB(20), "・円錐展開端点_X座標 mm    Xz= " & Format(Xz, "####0.0"))
        PrintLine(1, TAB(20), "・円錐弦長さ   mm           L= " & Format(Gen, "####0.0"))
        PrintLine(1, TAB(20), "・円錐円弧長さ mm          LR= " & Format(LR, "####0.0"))

        ' Both rows are listed with all Sepa + 5 points, including the duplicated crossings,
        ' because compaction happens only in Button3.
        For j = 0 To 1
            If j = 0 Then
                PrintLine(1, TAB(20), "・本体側展開図Ｘ，Ｙ座標 mm")
                For i = 0 To Sepa + 4
                    Print(1, TAB(20), Str(i))
                    PrintLine(1, TAB(30), Format(LENG(j, i), "####0.0"), TAB(50), Format(WIDE(j, i), "####0.0"))
                Next
            Else
                PrintLine(1, TAB(20), "・ﾉｽﾞﾙ側展開図Ｘ，Ｙ座標 mm")
                For i = 0 To Sepa + 4
                    Print(1, TAB(20), Str(i))
                    PrintLine(1, TAB(30), Format(LENG(j, i), "####0.0"), TAB(50), Format(WIDE(j, i), "####0.0"))
                Next
            End If
        Next

        FileClose(1)

        Call Print_C()

        '計算結果を画面に出力
        CC = 1
        ' SAVE.TMP holds the form name, the constants 2 and 7, and both radio groups as 1/0 pairs.
        ' Then come index/value pairs whose indices match the Activated cases 0 to 6 (D1, D2, H,
        ' X, Y, S, T).
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEnen11")
        PrintLine(1, 2)
        PrintLine(1, 7)

        If RadioButton1.Checked = True Then
            PrintLine(1, 1) : PrintLine(1, 0)
        Else
            PrintLine(1, 0) : PrintLine(1, 1)
        End If

        If RadioButton3.Checked = True Then
            PrintLine(1, 1) : PrintLine(1, 0)
        Else
            PrintLine(1, 0) : PrintLine(1, 1)
        End If

        PrintLine(1, 0) : PrintLine(1, TxtD1.Text) : PrintLine(1, 1)
        PrintLine(1, TxtD2.Text) : PrintLine(1, 2) : PrintLine(1, TxtH.Text)
        PrintLine(1, 3) : PrintLine(1, TxtX.Text) : PrintLine(1, 4) : PrintLine(1, TxtY.Text)
        PrintLine(1, 5) : PrintLine(1, TxtS.Text) : PrintLine(1, 6) : PrintLine(1, TxtT.Text)
        FileClose(1)
        ' File_S is set only once both files are closed. CC was set to 1 above, which lets Button3
        ' pass its CC = 0 check.
        File_S = 1
        Exit Sub
ErrorHandller:
        Call Err_Message(Err.Number)

        TxtD1.Focus()

    End Sub

    ''' <summary>
    ''' DXFデータを作成します
    ''' </summary>
    ''' <param name="sender">Button3</param>
    ''' <param name="e">Click</param>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim Mok_Pl As Short
        Dim i As Short, i3 As Short, t As Short, l As Short

        On Error GoTo ErrorHandller

        ' Flagp from DOut_Check decides whether to continue. Everything below reads Button1's
        ' LENG, WIDE, Flag1, Flag2, Ryousen2 and Tenkaku, so while CC is 0 only CalCheck runs.
        Call DOut_Check() : If Flagp = 0 Then Exit Sub
        If CC = 0 Then Call CalCheck() : Exit Sub

        '初期配列つくり
        ReDim Xa(Sepa + 8), Xb(Sepa + 8), Ya(Sepa + 8), Yb(Sepa + 8)
        ' The cylinder strip is emitted first, after Start and DXF_Kaishi, with II = 0.
        Call Start() : II = 0 : Call DXF_Kaishi()

        Dim Max_Pl As Double

        ' In-place compaction: whenever two neighbours have x within 0.001, everything after the
        ' first moves down one place, which leaves the last entry repeated at the tail. Six passes
        ' catch runs that one forward sweep skips. LENG and WIDE themselves change, so a second
        ' export starts from the compacted data.
        Max_Pl = LENG(1, Sepa + 4)
        For t = 0 To 5
            For l = 0 To Sepa + 3
                If Math.Abs(LENG(1, l) - LENG(1, l + 1)) < 0.001 Then
                    For i3 = l To Sepa + 3
                        LENG(1, i3) = LENG(1, i3 + 1)
                        WIDE(1, i3) = WIDE(1, i3 + 1)
                    Next
                End If
            Next
        Next

        ' Mok_Pl is the first index that reaches the full strip length, which is the end of the
        ' compacted curve; Max_Pl was read before compaction for this reason.
        For Mok_Pl = 0 To Sepa + 4
            If LENG(1, Mok_Pl) = Max_Pl Then Exit For
        Next

        '板
        Layer = "0-0"

        ' Each curve segment is drawn, and its Aconst and Bconst are kept in Ac and Bc. A vertical
        ' segment (equal x) takes the previous segment's values instead.
        For i = 0 To Mok_Pl - 1
            X1t = LENG(1, i) : Y1t = WIDE(1, i) : X2t = LENG(1, i + 1) : Y2t = WIDE(1, i + 1)

            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            Call DXF_Katamuki_1(LENG(1, i), WIDE(1, i), LENG(1, i + 1), WIDE(1, i + 1))

            Ac(1, i) = Aconst : Bc(1, i) = Bconst
            If LENG(1, i) = LENG(1, i + 1) Then
                Ac(1, i) = Ac(1, i - 1) : Bc(1, i) = Bc(1, i - 1)
            End If
        Next

        ' The centre line, drawn with DXF_Line_d, runs from the curve at half the strip length
        ' down to the base at y = 0.
        X1t = LENG(1, Mok_Pl) / 2

        For i3 = 0 To Sepa + 3
            If LENG(1, i3) = LENG(1, Mok_Pl) / 2 Then
                Y1t = WIDE(1, i3)
                Exit For
            End If
        Next

        X2t = LENG(1, Mok_Pl) / 2 : Y2t = 0

        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        ' The left edge, the right edge and the base close the strip outline.
        X1t = 0 : Y1t = 0
        X2t = 0 : Y2t = WIDE(1, 0)

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(1, Mok_Pl) : Y1t = 0
        X2t = LENG(1, Mok_Pl) : Y2t = WIDE(1, Mok_Pl)

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 0 : Y1t = 0 : X2t = LENG(1, Mok_Pl) : Y2t = 0

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        ' Corners of the tool outline come from intersecting consecutive lines y = Ac·x + Bc. For
        ' example, y = 0.5x + 10 and y = -0.5x + 30 meet at x = (30 - 10)/(0.5 + 0.5) = 20, y =
        ' 20. The two ends are taken on the first and last lines at x = -ToolPass and at the strip
        ' end plus ToolPass.
        HLENG(1, 0) = -ToolPass
        HWIDE(1, 0) = Ac(1, 0) * HLENG(1, 0) + Bc(1, 0)

        For i = 0 To Mok_Pl - 2

            HLENG(1, i + 1) = (Bc(1, i + 1) - Bc(1, i)) / (Ac(1, i) - Ac(1, i + 1))
            HWIDE(1, i + 1) = Ac(1, i) * HLENG(1, i + 1) + Bc(1, i)

        Next

        HLENG(1, Mok_Pl) = LENG(1, Mok_Pl) + ToolPass
        HWIDE(1, Mok_Pl) = Ac(1, Mok_Pl - 1) * HLENG(1, Mok_Pl) + Bc(1, Mok_Pl - 1)

        For i = 0 To Mok_Pl - 1

            X1t = HLENG(1, i) : Y1t = HWIDE(1, i) : X2t = HLENG(1, i + 1) : Y2t = HWIDE(1, i + 1)

            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next

        ' The outline's sides and base sit ToolPass outside the strip's sides and base.
        X1t = -ToolPass : Y1t = -ToolPass : X2t = -ToolPass : Y2t = HWIDE(1, 0)

        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = HLENG(1, Mok_Pl) : Y1t = -ToolPass : X2t = HLENG(1, Mok_Pl) : Y2t = HWIDE(1, Mok_Pl)

        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = -ToolPass : Y1t = -ToolPass : X2t = HLENG(1, Mok_Pl) : Y2t = -ToolPass

        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' With Outp = 0 the strip drawing ends here and the cone pattern starts a second drawing
        ' through DXF_Kaishi2; otherwise both go into one drawing, with the cone on layer 0-1.
        If Outp = 0 Then Call DXF_End() : II = 1 : Call DXF_Kaishi2()

        'ノズル
        Max_Pl = LENG(0, (Sepa + 4))
        Layer = "0-1"
        II = 1

        ' The same compaction is applied to the sector's hole curve. Here each removal at or
        ' before a flagged index moves that flag down one, unless the value now at l equals
        ' Max_Pl.
        For t = 0 To 5
            For l = 0 To Sepa + 3

                If Math.Abs(LENG(0, l) - LENG(0, l + 1)) < 0.001 Then
                    For i3 = l To Sepa + 3
                        LENG(0, i3) = LENG(0, i3 + 1)
                        WIDE(0, i3) = WIDE(0, i3 + 1)
                    Next

                    If LENG(0, l) <> Max_Pl Then

                        If Flag1 >= l Then
                            Flag1 = Flag1 - 1
                        End If

                        If Flag2 >= l Then
                            Flag2 = Flag2 - 1
                        End If
                    End If
                End If

            Next
        Next

        ' i3 is the index just before the first point equal to the final x, so segments 0 to i3
        ' run up to that point.
        For Mok_Pl = 1 To Sepa + 4
            If LENG(0, Mok_Pl) = Max_Pl Then
                i3 = Mok_Pl - 1
                Exit For
            End If
        Next

        ' Each segment's end points also go into Xa and Ya. The segment ending at a flagged index
        ' joins the copy at 2π to the copy at 0, which is a jump between the sector's two radii,
        ' so it is not drawn. Its coefficients are still stored one slot up, so the offset chain
        ' gets a corner there.
        For i = 0 To i3

            X1t = LENG(0, i) : Y1t = WIDE(0, i) : X2t = LENG(0, i + 1) : Y2t = WIDE(0, i + 1)

            Xa(i) = X1t : Ya(i) = Y1t : Xa(i + 1) = X2t : Ya(i + 1) = Y2t

            If Flag1 - 1 = i Or Flag2 - 1 = i Then

                Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)

                Ac(0, i + 1) = Aconst : Bc(0, i + 1) = Bconst
            Else

                Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)

                Ac(0, i + 1) = Aconst : Bc(0, i + 1) = Bconst
            End If

        Next

        ' The closing line from the last point back to point 0 fills slot 0, so the intersection
        ' loop starts from that line.
        Call DXF_Katamuki_1(LENG(0, i3 + 1), WIDE(0, i3 + 1), LENG(0, 0), WIDE(0, 0))

        Ac(0, 0) = Aconst : Bc(0, 0) = Bconst

        For i = 0 To i3

            HLENG(0, i + 1) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1))
            HWIDE(0, i + 1) = Ac(0, i) * HLENG(0, i + 1) + Bc(0, i)

        Next

        ' After the loop i is i3 + 1, so slot 0 takes the last computed corner.
        HLENG(0, 0) = HLENG(0, i) : HWIDE(0, 0) = HWIDE(0, i)

        For i = 0 To i3

            X1t = HLENG(0, i) : Y1t = HWIDE(0, i) : X2t = HLENG(0, i + 1) : Y2t = HWIDE(0, i + 1)

            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next

        ' Sector outline: an arc of radius Ryousen2 from 0° to Tenkaku in degrees, plus the radius
        ' along +x and the radius at angle Tenkaku.
        X1t = 0 : Y1t = 0 : r = Ryousen2 : S = 0 : A = Tenkaku * 180 / Math.PI

        Call DXF_Arc(Layer, X1t, Y1t, r, S, A)

        X1t = 0 : Y1t = 0
        X2t = Ryousen2 : Y2t = 0

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 0 : Y1t = 0
        X2t = Ryousen2 * Math.Cos(Tenkaku) : Y2t = Ryousen2 * Math.Sin(Tenkaku)

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        'ツール誤差の外形

        Ac(2, 0) = 0 : Bc(2, 0) = -ToolPass
        ' y = -ToolPass runs ToolPass outside the +x radius. y = tan(Tenkaku)·x +
        ' ToolPass/cos(Tenkaku) is the other radius moved ToolPass sideways, because a
        ' perpendicular shift d of a line at angle φ changes its intercept by d/cos φ. Since Ac(2,
        ' 0) is 0, HWIDE(2, 0) comes out as -ToolPass whatever x is used.
        Ac(2, 1) = Math.Tan(Tenkaku) : Bc(2, 1) = ToolPass / Math.Cos(Tenkaku)

        HLENG(2, 0) = (Bc(2, 1) - Bc(2, 0)) / (Ac(2, 0) - Ac(2, 1))
        HWIDE(2, 0) = Ac(2, 0) * HLENG(2, 1) + Bc(2, 0)
        ' This is where y = -ToolPass meets the circle of radius R + ToolPass: x = √((R + T)² -
        ' T²).
        HLENG(2, 1) = Math.Sqrt((Ryousen2 + ToolPass) ^ 2 - ToolPass ^ 2)
        HWIDE(2, 1) = -ToolPass

        ' Substituting the shifted radius y = a·x + b into x² + y² = (R + T)² gives (1 + a²)x² +
        ' 2ab·x + b² - (R + T)² = 0, and the minus root is taken.
        HLENG(2, 2) = (-2 * Ac(2, 1) * Bc(2, 1) - Math.Sqrt((2 * Ac(2, 1) * Bc(2, 1)) ^ 2 - 4 * (1 + Ac(2, 1) ^ 2) * (Bc(2, 1) ^ 2 - (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + Ac(2, 1) ^ 2))
        HWIDE(2, 2) = Ac(2, 1) * HLENG(2, 2) + Bc(2, 1)


        Call DXF_Line_p(Layer, HLENG(2, 0), HWIDE(2, 0), HLENG(2, 1), HWIDE(2, 1))
        Call DXF_Line_p(Layer, HLENG(2, 0), HWIDE(2, 0), HLENG(2, 2), HWIDE(2, 2))

        X1t = 0 : Y1t = 0 : r = Ryousen2 + ToolPass
        ' Atan returns only -90° to 90°, so 180° is added for the second point. That fits a point
        ' with negative x, as the minus root gives for Tenkaku ≈ 254.6° in the example.
        S = Math.Atan((HWIDE(2, 1) - Y1t) / (HLENG(2, 1) - X1t)) * 180 / Math.PI
        A = 180 + Math.Atan((HWIDE(2, 2) - Y1t) / (HLENG(2, 2) - X1t)) * 180 / Math.PI

        Call DXF_Arc_p(Layer, X1t, Y1t, r, S, A)

        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub

ErrorHandller:
        Call Err_Message(Err.Number)
    End Sub

    Private Sub FEnen11_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows the shape image from Path's manual folder and loads the default division count and
        ' thickness from TxtSg and TxtTg.
        PictureBox1.Image = System.Drawing.Image.FromFile(Path + "manual/Enen11.gif")

        TxtS.Text = TxtSg
        TxtT.Text = TxtTg

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

        ' Each label click hands its field's TabIndex and text to Calc through Index and Cald, and
        ' Activated later writes Cald back.
        Index = TxtD1.TabIndex : Cald = TxtD1.Text
        Call Calc()

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex : Cald = TxtD2.Text
        Call Calc()

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

        Index = TxtH.TabIndex : Cald = TxtH.Text
        Call Calc()

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

        Index = TxtX.TabIndex : Cald = TxtX.Text
        Call Calc()

    End Sub

    Private Sub Label5_Click(sender As System.Object, e As System.EventArgs) Handles Label5.Click
        Index = TxtY.TabIndex : Cald = TxtY.Text
        Call Calc()

    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

        Index = TxtS.TabIndex : Cald = TxtS.Text
        Call Calc()

    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

        Index = TxtT.TabIndex : Cald = TxtT.Text
        Call Calc()

    End Sub

    Private Sub FEnen11_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' Index selects the field that receives Cald, so these case numbers must equal the
        ' TabIndex values the label handlers store. Cases 7 and 8 restore the radio pairs from
        ' Cald and Caldr. Index is then reset to 99, which no case handles, so later activations
        ' leave the fields alone.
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
                TxtY.Text = Cald : TxtY.Focus()
            Case 5
                TxtS.Text = Cald : TxtS.Focus()
            Case 6
                TxtT.Text = Cald : TxtT.Focus()
            Case 7
                RadioButton1.Checked = Cald : RadioButton2.Checked = Caldr
            Case 8
                RadioButton3.Checked = Cald : RadioButton4.Checked = Caldr
        End Select

        Cald = 0 : Index = 99

    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus

        ' The text passes through Go_Calc via Atai, and whatever Atai holds afterwards is written
        ' back.
        Atai = TxtS.Text : Call Go_Calc() : TxtS.Text = Atai

        Scheck = Val(TxtS.Text)

        Call TxtS_Check()

        ' Button1 divides by Sepa and sizes its arrays from it. If Scheck is still 0 after
        ' TxtS_Check, the default TxtSg is restored and focus stays here.
        If Scheck = 0 Then
            TxtS.Focus() : TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        ' Same pass through Go_Calc as TxtS, without the count check.
        Atai = TxtD1.Text : Call Go_Calc() : TxtD1.Text = Atai
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text : Call Go_Calc() : TxtD2.Text = Atai
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text : Call Go_Calc() : TxtH.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Call Go_Calc() : TxtT.Text = Atai
    End Sub

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text : Call Go_Calc() : TxtX.Text = Atai
    End Sub

    Private Sub TxtY_LostFocus(sender As Object, e As System.EventArgs) Handles TxtY.LostFocus
        Atai = TxtY.Text : Call Go_Calc() : TxtY.Text = Atai
    End Sub


    Private Sub FEnen11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MFlag selects the hint Go_Massage puts in Massage: 9 for the form, 2 for the text boxes,
        ' 1 for the labels and 5 for the picture.
        MFlag = 9 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TxtY.MouseMove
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

    Private Sub Label5_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Fills row 0 of the shared line arrays with an eight-segment side sketch between hiding and
    ''' showing Fk. The segments are the cone base, both sides, the axis, and the cylinder outline
    ''' from apex level down to the cone sides. Red is the larger of D2 and H divided by 200 (1 when
    ''' H is 0), and ZZ = 125·Red; for example, D2 = 400 and H = 100 give Red = 2 and ZZ = 250, with
    ''' the base at y = 500 and the apex at (250, 400).
    ''' </summary>
    Private Sub KEIJYOU()

        Fk.Hide()

        Hight = Val(TxtH.Text)
        Dim Dia1 As Double, Dia2 As Double
        Dia1 = Val(TxtD1.Text) : Dia2 = Val(TxtD2.Text)

        X = Val(TxtX.Text) : Y = Val(TxtY.Text)
        ReDim X1(0, 7), X2(0, 7), Y1(0, 7), Y2(0, 7), Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)

        Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100
        Startangle(0) = 0 : Sweepangle(0) = 0

        Red = 1

        If Hight <> 0 Then

            If Dia2 > Hight Then

                Red = Dia2 / 200

            Else

                Red = Hight / 200

            End If

        End If

        Dim ZZ As Double

        ZZ = 125 * Red

        ' A and B are the cylinder's left and right x relative to the axis. A1·x + B1 and A2·x +
        ' B2 give the height above the base of the left and right cone sides, which is 0 at x =
        ' ∓D2/2 and H on the axis.
        A = -(Dia1 / 2 - X) : B = Dia1 / 2 + X
        A1 = Hight / (Dia2 / 2) : B1 = Hight
        A2 = -Hight / (Dia2 / 2) : B2 = Hight

        X1(0, 0) = ZZ - Dia2 / 2 : Y1(0, 0) = 2 * ZZ : X2(0, 0) = ZZ + Dia2 / 2 : Y2(0, 0) = 2 * ZZ
        X1(0, 1) = ZZ - Dia2 / 2 : Y1(0, 1) = 2 * ZZ : X2(0, 1) = ZZ : Y2(0, 1) = 2 * ZZ - Hight
        X1(0, 2) = ZZ + Dia2 / 2 : Y1(0, 2) = 2 * ZZ : X2(0, 2) = ZZ : Y2(0, 2) = 2 * ZZ - Hight
        X1(0, 3) = ZZ + A : Y1(0, 3) = 2 * ZZ - Hight : X2(0, 3) = ZZ + B : Y2(0, 3) = Y1(0, 3)
        X1(0, 4) = X1(0, 3) : Y1(0, 4) = 2 * ZZ - (A1 * A + B1) : X2(0, 4) = X1(0, 3) : Y2(0, 4) = 2 * ZZ - Hight
        X1(0, 5) = X2(0, 3) : Y1(0, 5) = 2 * ZZ - (A2 * B + B2) : X2(0, 5) = X1(0, 5) : Y2(0, 5) = 2 * ZZ - Hight
        X1(0, 6) = ZZ : Y1(0, 6) = 2 * ZZ : X2(0, 6) = ZZ : Y2(0, 6) = 2 * ZZ - Hight

        ' Segment 7 runs down the cylinder's centre from apex level to the mean height of the two
        ' side points.
        X1(0, 7) = (X1(0, 3) + X2(0, 3)) / 2 : Y1(0, 7) = Y1(0, 3) : X2(0, 7) = X1(0, 7) : Y2(0, 7) = (Y1(0, 4) + Y1(0, 5)) / 2

        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 5 : DotCounts = 7

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5 : Call Go_Massage() : TxtMassage.Text = Massage
    End Sub

End Class
