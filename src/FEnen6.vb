' Computes the flat pattern of an obliquely cut cone and turns it into a printed table, a screen
' sketch and a DXF drawing. Button1_Click derives the sector radius Ryousen and the sector angle
' Tenkaku. It fills the shared arrays LENG (angle) and WIDE (radius from the apex) for Sepa + 1
' points on the cut edge, writes BANKIN.TMP and SAVE.TMP, and sets CC to 1. Button3_Click refuses
' to draw while CC is 0; otherwise it reads the same arrays to emit DXF entities plus a contour
' widened by ToolPass. Label clicks and FEnen6_Activated pass a value to and from a calculator
' through Index and Cald, and KEIJYOU draws an elevation sketch on Fk.
Imports System.Math
Public Class FEnen6

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
 
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error below jumps to err, which reports Err.Number and puts focus back on
        ' TxtD1; File_S is then not set.
        On Error GoTo err

        Dim A As Double, Bh As Double, C As Double, d As Double
        Dim ALPH As Double, AL As Double, Wd As Double
        Dim L As Double, hosei As Double, l1 As Double, l2 As Double, L3 As Double, L4 As Double, w2 As Double, r1 As Double
        Dim Hs As Double, H1 As Double, H2 As Double, H3 As Double, D1 As Double
        Dim Lr As Double, Lt As Double, Ws As Double, Wt As Double, W1 As Double
        Dim sh As Double, sh_r As Double, sh_1 As Double
        Dim i As Int16

        '配列定数の定義
        Area = 0
        ' Sepa is the division count; the code treats index Sepa / 2 as the midpoint and mirrors
        ' the second half onto the first, so the layout is built around an even count.
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)

        ' Point arrays span indices 0 to Sepa, one entry per division point along the cut edge.
        ReDim LENG(0, Sepa)
        ReDim WIDE(0, Sepa)
        ReDim Ac(0, Sepa)
        ReDim Bc(0, Sepa)
        ReDim HLENG(0, Sepa)
        ReDim HWIDE(0, Sepa)

        ReDim Xa(1)
        ReDim Ya(1)
        ReDim W(1)
        ReDim H(1)
        ReDim Startangle(1)
        ReDim Sweepangle(1)

        ' In the line arrays, slots 0 and 1 hold the two straight sector edges, and slots 2 to
        ' Sepa + 1 hold the Sepa cut-edge segments.
        ReDim X1(0, Sepa + 2)
        ReDim Y1(0, Sepa + 2)
        ReDim X2(0, Sepa + 2)
        ReDim Y2(0, Sepa + 2)

        '寸法関連の計算
        If RadioButton1.Checked = True Then
            H1 = Val(TxtH1.Text)
            H2 = Val(TxtH2.Text)
            H3 = Val(TxtH3.Text)
            Hs = H1 + H2 + H3

            Lr = (Val(TxtD1.Text) - Thick * 2) / 2
            Lt = Thick

            Ws = Sqrt(Lr ^ 2 + Hs ^ 2)
            Wt = Sqrt(Ws ^ 2 - Thick ^ 2)
            ' Tyoukaku is the half apex angle: atan(Lr / Hs) plus the angle that one thickness
            ' subtends at slant distance Wt.
            Tyoukaku = Atan(Lr / Hs) + Atan(Lt / Wt)
            L = Val(TxtD1.Text) - Thick * 2 + Thick * Cos(Tyoukaku)
            ' Ryousen is the slant length from apex to base, which is the development radius.
            ' Tenkaku is the sector angle in radians, base circumference over that radius.
            ' Example: L = 200 and Tyoukaku = 30° give Ryousen = 200 / 2 / 0.5 = 200 and Tenkaku =
            ' 200π / 200 = π, a half disc.
            Ryousen = L / 2 / Sin(Tyoukaku)
            Tenkaku = (L * PI) / Ryousen

            Hs -= Thick * Sin(Tyoukaku)
            H1 -= Thick * Sin(Tyoukaku)
            ' The cut runs between two generatrices. Its horizontal run is tan(Tyoukaku)·(H2 + H3)
            ' on one side plus tan(Tyoukaku)·H3 on the other, and its vertical drop is H2, so ALPH
            ' is its slope and Wd its length.
            ALPH = Atan(H2 / (Tan(Tyoukaku) * (H2 + H3 + H3)))
            Wd = Sqrt((Tan(Tyoukaku) * (H2 + H3 + H3)) ^ 2 + H2 ^ 2)
            L3 = H2 + H3
            l1 = L3 * Tan(Tyoukaku)
            hosei = Hs / Cos(Tyoukaku)

            ' A second set of cut dimensions (A, Bh, C, d, then W1, L4, l2, r1) is taken with the
            ' thickness corrections applied the other way; the loop below uses it for points past
            ' the axis.
            A = (Val(TxtD1.Text) - Thick * 2) / 2 / Tan(Tyoukaku)
            Bh = Val(TxtH1.Text) + Thick / Cos(Tyoukaku + ALPH) * Sin(ALPH)
            C = Val(TxtH2.Text) - Thick / Cos(Tyoukaku + ALPH) * Sin(ALPH) - Thick / Cos(ALPH - Tyoukaku) * Sin(ALPH)
            d = A - Bh - C
            W1 = Sqrt((Tan(Tyoukaku) * (C + d + d)) ^ 2 + C ^ 2)
            L4 = C + d
            l2 = L4 * Tan(Tyoukaku)
            r1 = A / Cos(Tyoukaku)

        Else
            ' With RadioButton2, D1 is an inner diameter, so the roles flip: the raw set goes into
            ' W1, L4, l2 and r1, and the thickness-corrected set into Wd, L3, l1 and hosei.
            D1 = Val(TxtD1.Text)
            H1 = Val(TxtH1.Text)
            H2 = Val(TxtH2.Text)
            d = Val(TxtH3.Text)
            Hs = H1 + H2 + d


            Tyoukaku = Atan(D1 / 2 / Hs)

            ' l1 here is the developed base diameter; it is reused further down this branch as a
            ' half width.
            l1 = D1 + Thick * Cos(Tyoukaku)
            Ryousen = l1 / 2 / Sin(Tyoukaku)
            Tenkaku = (l1 * PI) / Ryousen

            ALPH = Atan(H2 / (Tan(Tyoukaku) * (H2 + d + d)))
            W1 = Sqrt((Tan(Tyoukaku) * (H2 + d + d)) ^ 2 + H2 ^ 2)
            L4 = H2 + d
            l2 = L4 * Tan(Tyoukaku)
            r1 = Hs / Cos(Tyoukaku)

            A = (Val(TxtD1.Text) + Thick * Cos(Tyoukaku) * 2) / 2 / Tan(Tyoukaku)
            Bh = Val(TxtH1.Text) - Thick * Sin(Tyoukaku) - Thick / Cos(Tyoukaku + ALPH) * Sin(ALPH)
            C = Val(TxtH2.Text) + Thick / Cos(Tyoukaku + ALPH) * Sin(ALPH) + Thick / Cos(Tyoukaku - ALPH) * Sin(ALPH)
            H3 = A - Bh - C
            Wd = Sqrt((Tan(Tyoukaku) * (C + H3 + H3)) ^ 2 + C ^ 2)
            L3 = C + H3
            l1 = L3 * Tan(Tyoukaku)
            hosei = A / Cos(Tyoukaku)


        End If
        ' Each part of the cut is stepped in lengths of its size divided by Sepa / 2. sh_1 is the
        ' distance along the first part at which B = l1 - s·cos(ALPH) reaches zero, where the loop
        ' switches to the second part.
        sh = Wd / (Sepa / 2)
        sh_r = W1 / (Sepa / 2)
        sh_1 = l1 / Cos(ALPH)

        LENG(0, 0) = 0           '計算してない（一応) 
        ' Point 0 lies on the starting sector edge at angle 0; its radius is Ryousen shortened by
        ' the slant gap between hosei and the cut end.
        WIDE(0, 0) = Ryousen - (hosei - Sqrt(l1 ^ 2 + L3 ^ 2))

        ' Wd is reused inside the loop as each point's radius; sh was already fixed from the cut
        ' length, so overwriting Wd does not change the step.
        For i = 1 To Sepa / 2 - 1
            If sh * i <= sh_1 Then
                B = l1 - sh * i * Cos(ALPH)
                L = L3 - sh * i * Sin(ALPH)
                w2 = L * Tan(Tyoukaku)
                ' Atan(x / Sqrt(1 - x²)) is arcsin(x) and 1.5708 approximates π/2, so AL ≈
                ' arccos(B / w2), the point's angle around the axis, scaled by Tenkaku / (2π) onto
                ' the sector. Example: B = 0 gives π/2, so AL = Tenkaku / 4; B = w2 gives 0.
                AL = Tenkaku / 2 * -(Atan(B / w2 / Sqrt(-(B / w2) * (B / w2) + 1)) - 1.5708) / PI
                ' The pattern radius is Ryousen minus the slant gap between hosei and this point's
                ' slant distance sqrt(w2² + L²).
                Wd = Ryousen - (hosei - Sqrt(w2 ^ 2 + L ^ 2))

                WIDE(0, i) = Wd
                LENG(0, i) = AL

            Else
                B = l2 - sh_r * i * Cos(ALPH)
                L = L4 - sh_r * i * Sin(ALPH)
                w2 = L * Tan(Tyoukaku)
                AL = Tenkaku / 2 * -(Atan(B / w2 / Sqrt(-(B / w2) * (B / w2) + 1)) - 1.5708) / PI
                Wd = Ryousen - (r1 - Sqrt(w2 ^ 2 + L ^ 2))

                WIDE(0, i) = Wd
                LENG(0, i) = AL
            End If
        Next i

        ' The midpoint sits on the sector bisector.
        LENG(0, Sepa / 2) = Tenkaku / 2
        WIDE(0, Sepa / 2) = Ryousen - (r1 - d / Cos(Tyoukaku))


        ' The second half mirrors the first about Tenkaku / 2. Example with Sepa = 8: point 5
        ' takes point 3's radius and the angle Tenkaku - LENG(0, 3).
        For i = Sepa / 2 + 1 To Sepa
            LENG(0, i) = Tenkaku - LENG(0, Sepa - i)
            WIDE(0, i) = WIDE(0, Sepa - i)
        Next


        '展開面積の算出
        For i = 0 To Sepa / 2 - 1
            ' The two terms sum to W(i)·W(i+1)·sinΔ / 2, with Δ the angle step: the triangle from
            ' the apex to points i and i + 1. The loop adds up this fan over the first half.
            Area = Area + (WIDE(0, i + 1) ^ 2 * Cos(LENG(0, i + 1) - LENG(0, i)) * Sin(LENG(0, i + 1) - LENG(0, i))) / 2
            Area = Area + ((WIDE(0, i) - WIDE(0, i + 1) * Cos(LENG(0, i + 1) - LENG(0, i))) * WIDE(0, i + 1) * Sin(LENG(0, i + 1) - LENG(0, i))) / 2
        Next

        ' Area is the full sector Ryousen²·Tenkaku / 2 minus both half fans, in mm²; the table
        ' divides by 100 for cm².
        Area = Ryousen ^ 2 * Tenkaku / 2 - Area * 2

        '重量計算
        Call WeigthCalc()

        '正面図作図パラメーター
        LENGXX = Ryousen * 2
        WIDEXX = LENGXX

        ' Both extents equal 2·Ryousen, so Red is always Ryousen / 50; the sketch scale follows
        ' the sector's bounding square.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100

        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        ' Arc entry 0 is the full sector circle on a 2·Ryousen box at the origin; its sweep is 360
        ' plus Tenkaku in degrees.
        Xa(0) = 0
        Ya(0) = 0
        W(0) = Ryousen * 2
        H(0) = Ryousen * 2
        Startangle(0) = 360
        Sweepangle(0) = 360 + Tenkaku * 180 / PI

        ' Sketch coordinates put the apex at (Ryousen + 1, Ryousen + 1) so the whole circle stays
        ' in positive coordinates. Slots 0 and 1 are the straight edges at angle 0 and at Tenkaku.
        X1(0, 0) = Ryousen + 1
        Y1(0, 0) = Ryousen + 1
        X2(0, 0) = X1(0, 0) + Ryousen
        Y2(0, 0) = Y1(0, 0)

        X1(0, 1) = Ryousen + 1
        Y1(0, 1) = Ryousen + 1
        X2(0, 1) = X1(0, 1) + Ryousen * Cos(Tenkaku)
        Y2(0, 1) = Y1(0, 1) + Ryousen * Sin(Tenkaku)


        For i = 0 To Sepa - 1
            ' Slot i + 2 joins cut points i and i + 1, converted from polar form.
            X1(0, i + 2) = Ryousen + 1 + WIDE(0, i) * Cos(LENG(0, i))
            Y1(0, i + 2) = Ryousen + 1 + WIDE(0, i) * Sin(LENG(0, i))
            X2(0, i + 2) = Ryousen + 1 + WIDE(0, i + 1) * Cos(LENG(0, i + 1))
            Y2(0, i + 2) = Ryousen + 1 + WIDE(0, i + 1) * Sin(LENG(0, i + 1))
        Next i

        ArcCount = 0
        PicCount = 0
        LineCount = Sepa + 2

        ' A NaN Area raises error 6 through
        ' the handler, so no files are written.
        If Double.IsNaN(Area) Then
            Err.Number = 6
            GoTo err
        End If
        '展開データ作成
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)

        ' BANKIN.TMP is the printable table: inputs, area, the mass Weigth set by WeigthCalc, the
        ' radius, then one row per point.
        PrintLine(1, TAB(20), "＊＊　円錐斜断展開データ（同芯）　＊＊")
        PrintLine(1)
        ' Print ends without a newline, so the following PrintLine appends the outer or inner
        ' marker to the D1 row.
        Print(1, TAB(20), "1.口径  mm                 D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.高さ  mm                 H1= " & TxtH1.Text)
        PrintLine(1, TAB(20), "3.高さ  mm                 H2= " & TxtH2.Text)
        PrintLine(1, TAB(20), "4.高さ  mm                 H3= " & TxtH3.Text)
        PrintLine(1, TAB(20), "5.板厚 mm                   t= " & TxtT.Text)
        PrintLine(1, TAB(20), "6.分割数                    S= " & TxtS.Text)
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・展開半径 mm　             R= " & Format(Ryousen, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(25), "弦長さ AXmm", TAB(44), "展開半径 RXmm")
        PrintLine(1)

        Print(1, TAB(20), Format(0, "##0"))
        ' The chord column is 2·Ryousen·sin(Δ/2), the straight distance on the rim circle for
        ' angle step Δ; row 0 uses LENG(0, 0) = 0 and prints 0. Example: Ryousen = 200 and Δ = 0.1
        ' give about 20.0 mm.
        PrintLine(1, TAB(30), Format(2 * Ryousen * Sin(LENG(0, 0) / 2), "####0.0"), TAB(50), Format(WIDE(0, 0), "####0.0"))

        For i = 1 To Sepa
            Print(1, TAB(20), Format(i, "##0"))
            PrintLine(1, TAB(30), Format(2 * Ryousen * Sin((LENG(0, i) - LENG(0, i - 1)) / 2), "####0.0"), TAB(50), Format(WIDE(0, i), "####0.0"))
        Next

        FileClose(1)
        '展開データ作成　ここまで

        Call Print_C()    '展開図作成

        ' CC = 1 marks results as available; Button3_Click draws only when it is nonzero.
        CC = 1


        'データSAVE

        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        ' SAVE.TMP records the form name, fixed values, and the two radio states as 1/0. Then each
        ' text value follows its ordinal 0 to 5, the same ordinals FEnen6_Activated maps to TxtD1
        ' through TxtT.
        PrintLine(1, "FEnen6")
        PrintLine(1, 1)
        PrintLine(1, 6)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If

        PrintLine(1, 0)

        PrintLine(1, TxtD1.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtH1.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtH2.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtH3.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtT.Text)
        FileClose(1)

        ' File_S = 1 is reached only after both files are closed.
        File_S = 1
        Exit Sub

err:
        Call Err_Message(Err.Number)
        TxtD1.Focus()

    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo err

        Dim i As Int16

        ' DOut_Check decides through Flagp whether output may go on; zero stops here.
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub

        ' CC = 0 means Button1_Click has not completed, so CalCheck runs instead of drawing.
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        Call Start()  '作図の初期設定

        II = 0         'II=0始めて作図  II=1２度目以降

        '作図実行

        Call DXF_Kaishi()
        '内部では（Double）Xa,Ya　or (Double)SPX,SPY,w,H,Startangle,Sweepangleの
        'どちらかが必要　　作図方法が二つあるため

        Layer = "0-0" '一時的（テスト）
        For i = 0 To Sepa - 1    '上側角度　作図
            ' DXF coordinates put the apex at the origin, unlike the sketch. Each segment's line,
            ' used below as y = Aconst·x + Bconst, is kept in Ac and Bc.
            X1t = WIDE(0, i) * Cos(LENG(0, i))
            Y1t = WIDE(0, i) * Sin(LENG(0, i))
            X2t = WIDE(0, i + 1) * Cos(LENG(0, i + 1))
            Y2t = WIDE(0, i + 1) * Sin(LENG(0, i + 1))

            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)

            Ac(0, i) = Aconst
            Bc(0, i) = Bconst

        Next

        ' The rim arc runs from 0 to Tenkaku degrees. Each straight edge is split into a dashed
        ' part from the apex to the cut point and a solid part from there to the rim.
        Call DXF_Arc(Layer, 0, 0, Ryousen, 0, (Tenkaku * 180 / PI))
        Call DXF_Line_d(Layer, 0, 0, WIDE(0, 0) * Cos(LENG(0, 0)), 0)
        Call DXF_Line(Layer, (WIDE(0, 0) * Cos(LENG(0, 0))), 0, Ryousen, 0)


        X1t = 0
        Y1t = 0
        X2t = X1t + WIDE(0, Sepa) * Cos(LENG(0, Sepa))
        Y2t = Y1t + WIDE(0, Sepa) * Sin(LENG(0, Sepa))


        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Ryousen * Cos(Tenkaku)
        Y2t = Ryousen * Sin(Tenkaku)

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        Layer = "0-1" '一時的（テスト）

        ' Layer 0-1 holds the contour widened by ToolPass. The first vertex is where segment 0's
        ' line meets y = -ToolPass: Ac·x + Bc = -ToolPass gives x = (Bc + ToolPass) / (-Ac).
        HLENG(0, 0) = (Bc(0, 0) + ToolPass) / (-Ac(0, 0))
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)

        For i = 0 To Sepa - 2
            ' Inner vertices are where neighbouring segment lines cross, found by equating Ac(i)·x
            ' + Bc(i) with Ac(i+1)·x + Bc(i+1).
            HLENG(0, i + 1) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1))
            HWIDE(0, i + 1) = Ac(0, i) * HLENG(0, i + 1) + Bc(0, i)
        Next

        ' The last vertex is where the last segment's line meets the end edge shifted by ToolPass,
        ' y = tan(LENG(Sepa))·x + ToolPass / cos(LENG(Sepa)).
        HLENG(0, Sepa) = (ToolPass / Cos(LENG(0, Sepa)) - Bc(0, Sepa - 1)) / (Ac(0, Sepa - 1) - Tan(LENG(0, Sepa)))
        HWIDE(0, Sepa) = Ac(0, Sepa - 1) * HLENG(0, Sepa) + Bc(0, Sepa - 1)

        For i = 0 To Sepa - 1    '上側内列　作図
            X1t = HLENG(0, i)
            Y1t = HWIDE(0, i)
            X2t = HLENG(0, i + 1)
            Y2t = HWIDE(0, i + 1)
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next

        ' The point on the circle of radius Ryousen + ToolPass at y = -ToolPass closes the start
        ' side.
        X1t = Sqrt((Ryousen + ToolPass) ^ 2 - ToolPass ^ 2)
        Y1t = -ToolPass
        X2t = HLENG(0, 0)
        Y2t = Y1t

        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' Putting y = Acc·x + Bcc into x² + y² = (Ryousen + ToolPass)² gives a quadratic. For
        ' Tenkaku between π/2 and 3π/2 the edge points toward negative x, so the smaller root is
        ' taken.
        Acc = Tan(Tenkaku)
        Bcc = ToolPass / Cos(Tenkaku)

        If Tenkaku > PI / 2 And PI * 1.5 > Tenkaku Then
            X1t = (-2 * Acc * Bcc - Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen + ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        Else
            X1t = (-2 * Acc * Bcc + Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen + ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        End If

        Y1t = Acc * X1t + Bcc

        X2t = HLENG(0, Sepa)
        Y2t = HWIDE(0, Sepa)

        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)


        X = 0
        Y = 0
        r = Ryousen + ToolPass
        S = -Atan(ToolPass / Sqrt((Ryousen + ToolPass) ^ 2 - ToolPass ^ 2)) * 180 / PI
        ' Atan returns only -90° to 90°, and a True comparison converts to -1, so subtracting it
        ' adds 180 or 360 to reach the right quadrant. Example: Tenkaku = π gives a point at
        ' negative x just below the axis, and the end angle becomes a small atan value plus 180.
        A = Atan(Y1t / X1t) * 180 / PI - (Tenkaku < PI * 1.5 And Tenkaku > PI / 2) * 180 - (Tenkaku > PI * 1.5) * 360

        Call DXF_Arc_p(Layer, X, Y, r, S, A)    '上側内　作図


        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub

err:
        Call Err_Message(Err.Number)

    End Sub


    Private Sub FEnen6_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The picture loads relative to Path; the division count and thickness start from TxtSg
        ' and TxtTg.
        PictureBox1.Image = Image.FromFile(Path & "manual/Enen6.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg


    End Sub


    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Label clicks hand the field's TabIndex and text to Calc. FEnen6_Activated later writes
        ' Cald into the field whose TabIndex matches, so the TabIndex values must stay 0 to 5 in
        ' the order listed there.
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtH1.TabIndex
        Cald = TxtH1.Text
        Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtH2.TabIndex
        Cald = TxtH2.Text
        Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtH3.TabIndex
        Cald = TxtH3.Text
        Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Calc()
    End Sub

    Private Sub FEnen6_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' Index is reset to 99 afterwards, so later activations write nothing; case 6 restores
        ' both radio buttons from Cald and Caldr.
        Select Case Index
            Case Is = 0
                TxtD1.Text = Cald
                TxtD1.Focus()
            Case Is = 1
                TxtH1.Text = Cald
                TxtH1.Focus()
            Case Is = 2
                TxtH2.Text = Cald
                TxtH2.Focus()
            Case Is = 3
                TxtH3.Text = Cald
                TxtH3.Focus()
            Case Is = 4
                TxtS.Text = Cald
                TxtS.Focus()
            Case Is = 5
                TxtT.Text = Cald
                TxtT.Focus()
            Case Is = 6
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        Cald = "0"
        Index = 99
    End Sub


    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' Atai carries the entry through Go_Calc and back into the box.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' An entry whose value is zero, an empty one too, is replaced by the default TxtSg and focus is
        ' kept.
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

    Private Sub TxtH1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH1.LostFocus
        Atai = TxtH1.Text
        Call Go_Calc()
        TxtH1.Text = Atai
    End Sub

    Private Sub TxtH2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH2.LostFocus
        Atai = TxtH2.Text
        Call Go_Calc()
        TxtH2.Text = Atai
    End Sub

    Private Sub TxtH3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH3.LostFocus
        Atai = TxtH3.Text
        Call Go_Calc()
        TxtH3.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub FEnen6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Each MouseMove sets a code in MFlag (9 form, 1 labels, 2 text boxes, 5 picture), and
        ' Go_Massage turns it into Massage for TxtMassage.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtH1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH3.MouseMove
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
    Private Sub KEIJYOU()
        ' Fk is hidden while the shared sketch arrays are replaced with five line slots, and shown
        ' again at the end.
        Fk.Hide()

        Dim A As Double, L As Double
        Dim h1 As Double, h2 As Double, h3 As Double, Hs As Double

        h1 = Val(TxtH1.Text)
        h2 = Val(TxtH2.Text)
        h3 = Val(TxtH3.Text)
        A = Val(TxtD1.Text)
        Hs = h1 + h2 + h3

        ReDim X1(0, 4)
        ReDim X2(0, 4)
        ReDim Y1(0, 4)
        ReDim Y2(0, 4)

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
        ' Red scales the sketch to the larger of D1 and the total height, divided by 200, or is 1
        ' when the height is zero; L = 125·Red places the axis. Example: D1 = 100 and Hs = 400
        ' give Red = 2 and L = 250, with the rim at y = 500.
        If Hs <> 0 Then
            If A > Hs Then
                Red = A / 200
            Else
                Red = Hs / 200
            End If
        End If


        L = 125 * Red

        ' Slot 0 is the rim of width A at y = 2L, and depth is subtracted from y. Slot 1 is the
        ' cut from depth h1 on the left to depth h1 + h2 on the right. Slots 2 and 3 are the sides
        ' down to the cut, and slot 4 is the axis.
        X1(0, 0) = L - A / 2
        Y1(0, 0) = L * 2
        X2(0, 0) = L + A / 2
        Y2(0, 0) = L * 2

        ' The half width shrinks linearly with depth h as A/2·(1 - h / Hs).
        X1(0, 1) = L - A / 2 * (1 - h1 / Hs)
        Y1(0, 1) = L * 2 - h1
        X2(0, 1) = L + A / 2 * (1 - (h1 + h2) / Hs)
        Y2(0, 1) = L * 2 - (h1 + h2)

        X1(0, 2) = L - A / 2
        Y1(0, 2) = L * 2
        X2(0, 2) = L - A / 2 * (1 - h1 / Hs)
        Y2(0, 2) = L * 2 - h1

        X1(0, 3) = L + A / 2
        Y1(0, 3) = L * 2
        X2(0, 3) = L + A / 2 * (1 - (h1 + h2) / Hs)
        Y2(0, 3) = L * 2 - (h1 + h2)

        X1(0, 4) = L
        Y1(0, 4) = L * 2
        X2(0, 4) = L
        Y2(0, 4) = L * 2 - (h1 + h2)

        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 3
        DotCounts = 4

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
