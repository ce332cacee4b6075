''' <summary>
''' Computes the flat pattern for a duct whose two side walls each bend through a quarter arc, and
''' writes it out as a report and as drawings. Button1 reads the seven inputs and samples an inner
''' and an outer contour, each rising from 0 to B2 - B1. It unfolds the triangles between the two
''' contours into XX/YY, totalling Area as it goes. It then fills the line table X1..Y2 and writes
''' BANKIN.TMP and SAVE.TMP. Button3 needs that run first (CC) and writes DXF layers for the
''' pattern, two wall views and the plan view. The label, focus and mouse handlers pass values and
''' messages through shared fields (Index, Cald, Atai, MFlag).
''' </summary>
Public Class FKakuda

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs the whole calculation. Any runtime error jumps to OOPS, which shows Err.Number and puts
    ''' focus back on TxtA1. Only a nonzero Area reaches the Exit Sub, so the file writes and CC = 1
    ''' happen only after a full pass.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        On Error GoTo OOPS
        Dim CDmax, dB, dk1, dkb1, dk2, dkb2 As Double
        Dim i As Short
        Dim k1, k2, A4 As Double
        ' Area is a running total built up across the unfolding loop, so it must start at zero on
        ' every run.
        Area = 0
        ' Val turns text that is not a number into 0, and every array size below depends on Sepa.
        Sepa = Val(TxtS.Text)
        ' Row 0 of Xza/Yza/Zza holds the inner contour and row 1 the outer contour. Both use
        ' points 0..Sepa.
        ReDim Zza(1, Sepa + 1)
        ReDim Yza(1, Sepa + 1)
        ReDim Xza(1, Sepa + 1)
        ' XX/YY get 2*Sepa+3 unfolded points, with indices 0..2*Sepa+2.
        ReDim XX(0, Sepa * 2 + 2)
        ReDim YY(0, Sepa * 2 + 2)
        ReDim Ac(0, Sepa * 2 + 1)
        ReDim Bc(0, Sepa * 2 + 1)
        ' SL holds 2*Sepa+1 edge lengths. Even slot 2i joins inner point i to outer point i, and
        ' odd slot 2i+1 joins inner point i to outer point i+1.
        Dim SL(Sepa * 2 + 1) As Double
        ' Room for the segment table, which uses indices up to 4*Sepa+4 (LineCount).
        ReDim X1(0, Sepa * 4 + 4)
        ReDim Y1(0, Sepa * 4 + 4)
        ReDim X2(0, Sepa * 4 + 4)
        ReDim Y2(0, Sepa * 4 + 4)
        ' Leaves the ellipse arrays with one entry whose sweep is 0, matching ArcCount = 0 set
        ' later.
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        Xa(0) = 0 'CXの絶対位置Ｘ
        Ya(0) = 0 'CXの絶対位置Ｙ
        W(0) = 10 '楕円短軸
        H(0) = 10 '楕円長軸
        Startangle(0) = 0 '楕円の始点
        Sweepangle(0) = 0 '楕円の終点
        A1 = Val(TxtA1.Text)
        B1 = Val(TxtB1.Text)
        A2 = Val(TxtA2.Text)
        B2 = Val(TxtB2.Text)
        C = Val(TxtC.Text)
        D = Val(TxtD.Text)
        ' R1 is the smaller of C and D, and CDmax the larger.
        If C >= D Then
            R1 = D
            CDmax = C
        Else
            R1 = C
            CDmax = D
        End If
        R2 = A2 + D
        ' Inner contour length is a quarter circle of radius R1 plus a straight run of CDmax - R1.
        ' For C=300 and D=200: R1=200, so DLL1 = 314.16 + 100 = 414.16.
        DLL1 = 2 * R1 * 3.14159265358979 / 4 + (CDmax - R1)
        ' Outer contour length is a quarter circle of R2 plus a straight run of C + A1 - R2. For
        ' A1=100, A2=150, C=300, D=200: R2=350, so DLL2 = 549.78 + 50 = 599.78.
        DLL2 = 2 * R2 * 3.14159265358979 / 4 + (C + A1 - R2)
        ' Per step, dB is the rise, dk1/dk2 the length along the contour, and dkb1/dkb2 that
        ' length as an angle in radians on the arc.
        dB = (B2 - B1) / Sepa
        dk1 = DLL1 / Sepa
        dkb1 = dk1 / R1
        dk2 = DLL2 / Sepa
        dkb2 = dk2 / R2
        ' When C >= D, point i walks the arc from (C, 0) until the angle passes pi/2. It then runs
        ' straight at Y = R1. At i = Sepa the straight formula gives X = DLL1 - DLL1 = 0.
        If C >= D Then
            For i = 0 To Sepa
                If dkb1 * i <= 3.14159265358979 / 2 Then
                    Xza(0, i) = C - R1 + R1 * Math.Cos(dkb1 * i)
                    Yza(0, i) = R1 * Math.Sin(dkb1 * i)
                    Zza(0, i) = dB * i
                Else
                    Xza(0, i) = DLL1 - dk1 * i
                    Yza(0, i) = R1
                    Zza(0, i) = dB * i
                End If
            Next i
        Else
            ' When C < D the walk is measured from the other end (Sepa - i). Point Sepa is at
            ' angle 0, which is (0, D), and point 0 ends at (C, 0). So both branches index from
            ' (C, 0) up to (0, D), and Zza still rises with i.
            For i = Sepa To 0 Step -1
                If dkb1 * (Sepa - i) <= 3.14159265358979 / 2 Then
                    Xza(0, i) = R1 * Math.Sin(dkb1 * (Sepa - i))
                    Yza(0, i) = D - R1 + R1 * Math.Cos(dkb1 * (Sepa - i))
                    Zza(0, i) = dB * i
                Else
                    Xza(0, i) = R1
                    Yza(0, i) = DLL1 - dk1 * (Sepa - i)
                    Zza(0, i) = dB * i
                End If
            Next i
        End If
        ' The outer contour always takes its arc first. It starts at (C + A1, 0) and its straight
        ' run at Y = R2 ends at X = 0 for i = Sepa.
        For i = 0 To Sepa
            If dkb2 * i <= 3.14159265358979 / 2 Then
                Xza(1, i) = C + A1 - R2 + R2 * Math.Cos(dkb2 * i)
                Yza(1, i) = R2 * Math.Sin(dkb2 * i)
                Zza(1, i) = dB * i
            Else
                Xza(1, i) = DLL2 - dk2 * i
                Yza(1, i) = R2
                Zza(1, i) = dB * i
            End If
        Next i
        ' Three-dimensional lengths of the rung and diagonal edges between the two contours, in
        ' the slot order described for SL.
        For i = 0 To Sepa
            SL(2 * i) = Math.Sqrt((Zza(1, i) - Zza(0, i)) ^ 2 + (Xza(1, i) - Xza(0, i)) ^ 2 + (Yza(1, i) - Yza(0, i)) ^ 2)
            If i < Sepa Then
                SL(2 * i + 1) = Math.Sqrt((Zza(1, i + 1) - Zza(0, i)) ^ 2 + (Xza(1, i + 1) - Xza(0, i)) ^ 2 + (Yza(1, i + 1) - Yza(0, i)) ^ 2)
            End If
        Next i
        ' k1 and k2 go to the triangulation as edge step lengths and are printed as DL1/DL2: each
        ' contour's whole length, arc and straight run, with the rise B2 - B1, over Sepa steps.
        k1 = Math.Sqrt(DLL1 ^ 2 + (B2 - B1) ^ 2) / Sepa
        k2 = Math.Sqrt(DLL2 ^ 2 + (B2 - B1) ^ 2) / Sepa

        '展開長さ計算
        XX(0, 0) = 0
        YY(0, 0) = 0
        XX(0, 1) = SL(0)
        YY(0, 1) = 0
        ' Each call passes two edge lengths, a contour step, the carried value A4 and a base
        ' point. The results are read from the shared fields Ans1..Ans4. Ans1/Ans2 are the new
        ' point, Ans4 is added to Area, and Ans3 is carried into the next call as A4.
        Call Zahyou_Keisan2(SL(0), SL(1), k2, 0, 0, 0)
        ' Slot 2 repeats slot 0. After this, odd slots 2j+1 take outer points and even slots 2j+2
        ' take inner points, going by the lengths passed in each call.
        XX(0, 2) = 0
        YY(0, 2) = 0
        XX(0, 3) = Ans1
        YY(0, 3) = Ans2
        Area = Ans4
        A4 = Ans3
        ' Each pass adds one point with Zahyou_Keisan1 (step k1) and, except on the last pass, one
        ' with Zahyou_Keisan2 (step k2). The last pass fills slot 2*Sepa+2.
        For i = 1 To Sepa * 2 Step 2
            Call Zahyou_Keisan1(SL(i), SL(i + 1), k1, A4, XX(0, i + 2), YY(0, i + 2))
            XX(0, i + 3) = Ans1
            YY(0, i + 3) = Ans2
            Area = Area + Ans4
            A4 = Ans3
            ' On the last pass (i = 2*Sepa-1) there is no SL(i+2), so the second call is skipped.
            If i < Sepa * 2 - 1 Then
                Call Zahyou_Keisan2(SL(i + 1), SL(i + 2), k2, A4, XX(0, i + 3), YY(0, i + 3))
                XX(0, i + 4) = Ans1
                YY(0, i + 4) = Ans2
                Area = Area + Ans4
                A4 = Ans3
            End If
        Next i

        ' Called only once Area holds its full total.
        Call WeigthCalc()
        '部材質量計算
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000
        '大きさ計算
        For i = 0 To Sepa * 2 + 2
            If XX(0, i) > XMAX Then
                XMAX = XX(0, i)
            End If
            If YY(0, i) > YMAX Then
                YMAX = YY(0, i)
            End If
            If XX(0, i) < XMIN Then
                XMIN = XX(0, i)
            End If
            If YY(0, i) < YMIN Then
                YMIN = YY(0, i)
            End If
        Next i
        ' Extents get a margin of 5, and the shift below puts the smallest X and Y at 5.
        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5
        For i = 0 To Sepa * 2 + 2
            XX(0, i) = XX(0, i) - XMIN + 5
            YY(0, i) = YY(0, i) - YMIN + 5
        Next i
        ' Red is the larger extent divided by 100. For extents of 805 and 405 it is 8.05.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        ' First three segments: rung 0 (points 0-1), the outer edge from 2 to 3, and the edge from
        ' 1 to 3.
        X1(0, 0) = XX(0, 0)
        Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 1)
        Y2(0, 0) = YY(0, 1)
        X1(0, 1) = XX(0, 2)
        Y1(0, 1) = YY(0, 2)
        X2(0, 1) = XX(0, 3)
        Y2(0, 1) = YY(0, 3)
        X1(0, 2) = XX(0, 1)
        Y1(0, 2) = YY(0, 1)
        X2(0, 2) = XX(0, 3)
        Y2(0, 2) = YY(0, 3)
        ' Per step, slots i+2 and i+3 take the edge from i+2 to i+3 and the edge from i+1 to i+3.
        ' A second block, offset by Sepa*2, takes the edges from i+3 to i+4 and from i+2 to i+4,
        ' except near the end.
        For i = 1 To Sepa * 2 Step 2
            X1(0, i + 2) = XX(0, i + 2)
            Y1(0, i + 2) = YY(0, i + 2)
            X2(0, i + 2) = XX(0, i + 3)
            Y2(0, i + 2) = YY(0, i + 3)
            X1(0, i + 3) = XX(0, i + 1)
            Y1(0, i + 3) = YY(0, i + 1)
            X2(0, i + 3) = XX(0, i + 3)
            Y2(0, i + 3) = YY(0, i + 3)
            If i < Sepa * 2 - 2 Then
                X1(0, Sepa * 2 + i + 2) = XX(0, i + 3)
                Y1(0, Sepa * 2 + i + 2) = YY(0, i + 3)
                X2(0, Sepa * 2 + i + 2) = XX(0, i + 4)
                Y2(0, Sepa * 2 + i + 2) = YY(0, i + 4)
                X1(0, Sepa * 2 + i + 3) = XX(0, i + 2)
                Y1(0, Sepa * 2 + i + 3) = YY(0, i + 2)
                X2(0, Sepa * 2 + i + 3) = XX(0, i + 4)
                Y2(0, Sepa * 2 + i + 3) = YY(0, i + 4)
            End If
        Next i
        ' The two closing segments join points 0 and 2*Sepa+2 to point Sepa+1. Button3 draws the
        ' same two lines.
        X1(0, Sepa * 4 + 3) = XX(0, 0)
        Y1(0, Sepa * 4 + 3) = YY(0, 0)
        X2(0, Sepa * 4 + 3) = XX(0, Sepa + 1)
        Y2(0, Sepa * 4 + 3) = YY(0, Sepa + 1)
        X1(0, Sepa * 4 + 4) = XX(0, Sepa * 2 + 2)
        Y1(0, Sepa * 4 + 4) = YY(0, Sepa * 2 + 2)
        X2(0, Sepa * 4 + 4) = XX(0, Sepa + 1)
        Y2(0, Sepa * 4 + 4) = YY(0, Sepa + 1)
        ' ArcCount and LineCount hold the highest filled index (0 and 4*Sepa+4) rather than a
        ' count.
        ArcCount = 0
        PicCount = 0
        LineCount = Sepa * 4 + 4
        ' A zero Area sets error 6 and then falls through into OOPS, so nothing is written.
        If Area = 0 Then
            Err.Number = 6
        Else
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊　角ダクト展開データ　＊＊")
            PrintLine(1)
            PrintLine(1, TAB(20), "1.口径  mm                 A1= " & TxtA1.Text)
            PrintLine(1, TAB(20), "2.口径  mm                 B1= " & TxtB1.Text)
            PrintLine(1, TAB(20), "3.口径  mm                 A2= " & TxtA2.Text)
            PrintLine(1, TAB(20), "4.口径  mm                 B2= " & TxtB2.Text)
            PrintLine(1, TAB(20), "5.寸法  mm                  C= " & TxtC.Text)
            PrintLine(1, TAB(20), "6.寸法  mm                  D= " & TxtD.Text)
            PrintLine(1, TAB(20), "7.口径分割数          　　  S= " & TxtS.Text)
            PrintLine(1, TAB(20), "・内周半径　mm        　　 R1= " & Format(R1, "##0.0"))
            PrintLine(1, TAB(20), "・外周半径　mm        　　 R2= " & Format(R2, "##0.0"))
            PrintLine(1, TAB(20), "・内周分割長さ　mm    　　DL1= " & Format(k1, "##0.0"))
            PrintLine(1, TAB(20), "・外周分割長さ　mm    　　DL2= " & Format(k2, "##0.0"))
            ' Area / 100 turns mm² into the cm² shown. Weigth is printed divided by 1000 under the
            ' kg label.
            PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1)
            PrintLine(1, TAB(20), " No. L (mm)")
            ' Lists every SL slot, 0..2*Sepa, with its index.
            For i = 0 To Sepa * 2
                Print(1, TAB(20), Format(i, "##0"))
                PrintLine(1, TAB(50), Format(SL(i), "####0.0"))
            Next i
            FileClose(1)
            Call Print_C()
            ' CC = 1 is what lets Button3 go past its CalCheck guard.
            CC = 1
            '仮の保存
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
            PrintLine(1, "FKakuda")
            PrintLine(1, 0)
            PrintLine(1, 7)
            PrintLine(1, 0)
            PrintLine(1, TxtA1.Text)
            PrintLine(1, 1)
            PrintLine(1, TxtB1.Text)
            PrintLine(1, 2)
            PrintLine(1, TxtA2.Text)
            PrintLine(1, 3)
            PrintLine(1, TxtB2.Text)
            PrintLine(1, 4)
            PrintLine(1, TxtC.Text)
            PrintLine(1, 5)
            PrintLine(1, TxtD.Text)
            PrintLine(1, 6)
            PrintLine(1, TxtS.Text)
            FileClose(1)
            File_S = 1

            'ここまで計算とメモリーセーブ
            Exit Sub
        End If
OOPS:
        Err_Message(Err.Number)
        TxtA1.Focus()

    End Sub
    ''' <summary>
    ''' Writes the DXF output. DOut_Check must leave Flagp nonzero, and CC = 0 means Button1 has not
    ''' completed, so CalCheck runs instead.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        On Error GoTo OOPS
        Call DOut_Check()

        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        ReDim HXX(0, Sepa * 2 + 2)
        ReDim HYY(0, Sepa * 2 + 2)
        Dim H0 As Short
        Dim MojiT As String

        MojiT = ""
        Call Start()
        II = 0
        Call DXF_Kaishi()
        ' Boundary edges are drawn with DXF_Line, and interior rungs and diagonals with
        ' DXF_Line_d. Each boundary edge's Aconst/Bconst from DXF_Katamuki_1/2 is stored in Ac/Bc.
        ' These are used below as y = a*x + b.
        Layer = "0-0"
        Call DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Call DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Ac(0, 0) = Aconst
        Bc(0, 0) = Bconst
        Call DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))
        Call DXF_Line(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Call DXF_Katamuki_2(XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Ac(0, 1) = Aconst
        Bc(0, 1) = Bconst
        ' Ac/Bc slots walk the boundary in order. Slot 0 is rung 0 and slots 1..Sepa are outer
        ' edges. Slot Sepa+1 is the last rung. Slots Sepa+2..2*Sepa+1 are the inner edges, stored
        ' in reverse through 2*Sepa+1 - Int(H0/2).
        For H0 = 1 To Sepa * 2 Step 2
            ' Only the last rung is a boundary edge, so it alone is drawn solid and stored.
            If H0 <> Sepa * 2 - 1 Then
                Call DXF_Line_d(Layer, XX(0, H0 + 2), YY(0, H0 + 2), XX(0, H0 + 3), YY(0, H0 + 3))
            Else
                Call DXF_Line(Layer, XX(0, H0 + 2), YY(0, H0 + 2), XX(0, H0 + 3), YY(0, H0 + 3))
                Call DXF_Katamuki_2(XX(0, H0 + 2), YY(0, H0 + 2), XX(0, H0 + 3), YY(0, H0 + 3))
                Ac(0, Sepa + 1) = Aconst
                Bc(0, Sepa + 1) = Bconst
            End If
            Call DXF_Line(Layer, XX(0, H0 + 1), YY(0, H0 + 1), XX(0, H0 + 3), YY(0, H0 + 3))
            Call DXF_Katamuki_1(XX(0, H0 + 1), YY(0, H0 + 1), XX(0, H0 + 3), YY(0, H0 + 3))
            Ac(0, Sepa * 2 + 1 - Int(H0 / 2)) = Aconst
            Bc(0, Sepa * 2 + 1 - Int(H0 / 2)) = Bconst
            ' Skips the last pass, where point H0+4 would lie past slot 2*Sepa+2.
            If H0 < Sepa * 2 - 2 Then
                Call DXF_Line_d(Layer, XX(0, H0 + 3), YY(0, H0 + 3), XX(0, H0 + 4), YY(0, H0 + 4))
                Call DXF_Line(Layer, XX(0, H0 + 2), YY(0, H0 + 2), XX(0, H0 + 4), YY(0, H0 + 4))
                Call DXF_Katamuki_2(XX(0, H0 + 2), YY(0, H0 + 2), XX(0, H0 + 4), YY(0, H0 + 4))
                Ac(0, Int(H0 / 2 + 2)) = Aconst
                Bc(0, Int(H0 / 2 + 2)) = Bconst
            End If
        Next H0
        ' Two lines meet at point Sepa+1 and are each labelled with text at their midpoint.
        Call DXF_Line_d(Layer, XX(0, 0), YY(0, 0), XX(0, Sepa + 1), YY(0, Sepa + 1))
        Call DXF_Line_d(Layer, XX(0, Sepa * 2 + 2), YY(0, Sepa * 2 + 2), XX(0, Sepa + 1), YY(0, Sepa + 1))
        X1t = (XX(0, Sepa + 1) + XX(0, 0)) / 2
        Y1t = (YY(0, Sepa + 1) + YY(0, 0)) / 2
        MojiT = "谷折り"
        Call DXF_Moji(X1t, Y1t, MojiT)
        X1t = (XX(0, Sepa + 1) + XX(0, Sepa * 2 + 2)) / 2
        Y1t = (YY(0, Sepa + 1) + YY(0, Sepa * 2 + 2)) / 2
        MojiT = "山折り"
        Call DXF_Moji(X1t, Y1t, MojiT)
        '矢視１ＤＡＴＡ
        HXX(0, 0) = (Bc(0, 0) - Bc(0, Sepa * 2 + 1)) / (Ac(0, Sepa * 2 + 1) - Ac(0, 0))
        HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)
        For H0 = 0 To Sepa * 2
            ' Each corner is the meeting point of boundary lines H0 and H0+1. A VB comparison
            ' gives -1 when True. So when two slopes are equal the divisor becomes 0 + 1E-8
            ' instead of 0, and the result is a very large but finite X.
            HXX(0, H0 + 1) = (Bc(0, H0 + 1) - Bc(0, H0)) / (Ac(0, H0) - Ac(0, H0 + 1) - (Ac(0, H0) - Ac(0, H0 + 1) = 0) * 0.00000001)
            HYY(0, H0 + 1) = Ac(0, H0 + 1) * HXX(0, H0 + 1) + Bc(0, H0 + 1)
        Next H0
        ' Draws the closed outline through corners 0..2*Sepa+1, and the final line returns to
        ' corner 0.
        For H0 = 0 To Sepa * 2
            Call DXF_Line_p(Layer, HXX(0, H0), HYY(0, H0), HXX(0, H0 + 1), HYY(0, H0 + 1))
        Next H0
        Call DXF_Line_p(Layer, HXX(0, Sepa * 2 + 1), HYY(0, Sepa * 2 + 1), HXX(0, 0), HYY(0, 0))
        ' When Outp is 0, the current output is closed with DXF_End and the next one starts with
        ' II advanced. Otherwise the next view goes into the same output.
        If Outp = 0 Then
            Call DXF_End()
            II = 1
            Call DXF_Kaishi()
        End If
        '形状図別レイア１,2,3,4,5,6
        '矢視１
        II = 1
        ' Inner wall view: width DLL1, height B2 at X = 0 and B1 at X = DLL1. The sloped top
        ' line's slope and intercept reuse slot 3, which the outline above no longer needs.
        Layer = "0-1"
        Call DXF_Line(Layer, 0, 0, DLL1, 0)
        Call DXF_Line(Layer, 0, 0, 0, B2)
        Call DXF_Line(Layer, DLL1, 0, DLL1, B1)
        Call DXF_Line(Layer, 0, B2, DLL1, B1)
        Call DXF_Katamuki_1(0, B2, DLL1, B1)
        Ac(0, 3) = Aconst
        Bc(0, 3) = Bconst
        ' Extends the sloped top line out to X = -ToolPass and X = DLL1 + ToolPass. This gives the
        ' heights for the outline drawn ToolPass outside the view.
        HXX(0, 2) = DLL1 + ToolPass
        HYY(0, 2) = Ac(0, 3) * HXX(0, 2) + Bc(0, 3)
        HXX(0, 3) = -ToolPass
        HYY(0, 3) = Ac(0, 3) * HXX(0, 3) + Bc(0, 3)
        Call DXF_Line_p(Layer, -ToolPass, -ToolPass, DLL1 + ToolPass, -ToolPass)
        Call DXF_Line_p(Layer, -ToolPass, -ToolPass, -ToolPass, HYY(0, 3))
        Call DXF_Line_p(Layer, DLL1 + ToolPass, -ToolPass, DLL1 + ToolPass, HYY(0, 2))
        Call DXF_Line_p(Layer, -ToolPass, HYY(0, 3), DLL1 + ToolPass, HYY(0, 2))
        If Outp = 0 Then
            Call DXF_End()
            II = 2
            Call DXF_Kaishi()
        End If
        '矢視２
        II = 2
        ' Same view as layer 0-1 but for the outer contour, with width DLL2.
        Layer = "0-2"
        Call DXF_Line(Layer, 0, 0, DLL2, 0)
        Call DXF_Line(Layer, 0, 0, 0, B2)
        Call DXF_Line(Layer, DLL2, 0, DLL2, B1)
        Call DXF_Line(Layer, 0, B2, DLL2, B1)
        Call DXF_Katamuki_1(0, B2, DLL2, B1)
        Ac(0, 3) = Aconst
        Bc(0, 3) = Bconst
        HXX(0, 2) = DLL2 + ToolPass
        HYY(0, 2) = Ac(0, 3) * HXX(0, 2) + Bc(0, 3)
        HXX(0, 3) = -ToolPass
        HYY(0, 3) = Ac(0, 3) * HXX(0, 3) + Bc(0, 3)
        Call DXF_Line_p(Layer, -ToolPass, -ToolPass, DLL2 + ToolPass, -ToolPass)
        Call DXF_Line_p(Layer, -ToolPass, -ToolPass, -ToolPass, HYY(0, 3))
        Call DXF_Line_p(Layer, DLL2 + ToolPass, -ToolPass, DLL2 + ToolPass, HYY(0, 2))
        Call DXF_Line_p(Layer, -ToolPass, HYY(0, 3), DLL2 + ToolPass, HYY(0, 2))
        If Outp = 0 Then
            Call DXF_End()
            II = 3
            Call DXF_Kaishi()
        End If
        '平面図
        II = 3
        ' Plan view. The inner arc has centre (C - R1, D - R1) and radius R1, the outer arc has
        ' centre (C + A1 - R2, 0) and radius R2, and both span 0 to 90 degrees. Straight lines
        ' join them to the duct's ends.
        Layer = "0-3"
        X1t = C - R1
        Y1t = D - R1
        r = R1
        S = 0
        A = 90
        Call DXF_Arc(Layer, X1t, Y1t, r, S, A)
        X1t = C
        Y1t = 0
        X2t = C
        Y2t = D - R1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0
        Y1t = D
        X2t = C - R1
        Y2t = D
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = C
        Y1t = 0
        X2t = C + A1
        Y2t = 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0
        Y1t = D
        X2t = 0
        Y2t = D + A2
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 0
        Y1t = D + A2
        X2t = C + A1 - R2
        Y2t = D + A2
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = C + A1 - R2
        Y1t = 0
        r = R2
        S = 0
        A = 90
        Call DXF_Arc(Layer, X1t, Y1t, r, S, A)
        ' Outline drawn with DXF_Line_p: lines and arcs moved ToolPass outward, with the inner
        ' arc's radius cut by ToolPass and the outer arc's grown by it.
        Call DXF_Line_p(Layer, C - ToolPass, -ToolPass, C + A1 + ToolPass, -ToolPass)
        Call DXF_Line_p(Layer, C - ToolPass, -ToolPass, C - ToolPass, D - R1)
        Call DXF_Line_p(Layer, -ToolPass, D - ToolPass, -ToolPass, R2 + ToolPass)
        Call DXF_Arc_p(Layer, C - R1, D - R1, R1 - ToolPass, 0, 90)
        Call DXF_Line_p(Layer, -ToolPass, D - ToolPass, C - R1, D - ToolPass)
        Call DXF_Arc_p(Layer, C + A1 - R2, 0, R2 + ToolPass, 0, 90)
        Call DXF_Line_p(Layer, -ToolPass, R2 + ToolPass, C + A1 - R2, R2 + ToolPass)
        Call DXF_Line_p(Layer, C + A1 + ToolPass, -ToolPass, C + A1 + ToolPass, 0)
        ' This final DXF_End and DXFKakidashi run whatever Outp is.
        Call DXF_End()
        Call DXFKakidashi()

        Exit Sub
OOPS:
        Err_Message(Err.Number)
        Exit Sub

    End Sub

    Private Sub FKakuda_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Loads the picture from the manual folder under Path, and starts the split count at the
        ' shared default TxtSg.
        Me.PictureBox1.Image = Image.FromFile(Path & "manual/kakuda.gif")
        TxtS.Text = TxtSg
    End Sub
    'EndCAL用
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        'MainForm計算機へ　引渡し
        Index = TxtA1.TabIndex
        Cald = TxtA1.Text
        Calc()
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtB1.TabIndex
        Cald = TxtB1.Text
        Calc()
    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtA2.TabIndex
        Cald = TxtA2.Text
        Calc()
    End Sub
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtB2.TabIndex
        Cald = TxtB2.Text
        Calc()
    End Sub
    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Calc()
    End Sub
    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Calc()
    End Sub
    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Calc()
    End Sub

    ''' <summary>
    ''' The case numbers must match the seven boxes' TabIndex values set by the label handlers.
    ''' Index = 99 afterwards, so a later activation that follows no label click changes no box.
    ''' </summary>
    Private Sub FKakuda_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtA1.Text = Cald    'Edit1の再表示
                TxtA1.Focus()    'フォーカス設定
            Case 1
                TxtB1.Text = Cald    'Edit1の再表示
                TxtB1.Focus()    'フォーカス設定
            Case 2
                TxtA2.Text = Cald    'Edit1の再表示
                TxtA2.Focus()    'フォーカス設定
            Case 3
                TxtB2.Text = Cald    'Edit1の再表示
                TxtB2.Focus()    'フォーカス設定
            Case 4
                TxtC.Text = Cald    'Edit1の再表示
                TxtC.Focus()    'フォーカス設定
            Case 5
                TxtD.Text = Cald    'Edit1の再表示
                TxtD.Focus()    'フォーカス設定
            Case 6
                TxtS.Text = Cald    'Edit1の再表示
                TxtS.Focus()    'フォーカス設定
        End Select
        ' Resets the shared value once it has been used.
        Cald = "0"    'タグを"0"にする
        Index = 99
    End Sub

    ''' <summary>
    ''' The box text goes through Go_Calc in the shared field Atai, and whatever Atai holds
    ''' afterwards replaces the text.
    ''' </summary>
    Private Sub TxtA1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtA1.LostFocus
        Atai = TxtA1.Text
        Call Go_Calc()
        TxtA1.Text = Atai
    End Sub
    Private Sub TxtA2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtA2.LostFocus
        Atai = TxtA2.Text
        Call Go_Calc()
        TxtA2.Text = Atai
    End Sub
    Private Sub TxtB1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtB1.LostFocus
        Atai = TxtB1.Text
        Call Go_Calc()
        TxtB1.Text = Atai
    End Sub
    Private Sub TxtB2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtB2.LostFocus
        Atai = TxtB2.Text
        Call Go_Calc()
        TxtB2.Text = Atai
    End Sub
    Private Sub TxtC_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
    End Sub
    Private Sub TxtD_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai
    End Sub
    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
    End Sub

    ''' <summary>
    ''' MFlag picks the message that Go_Massage puts in Massage. The codes used here are 9 for the
    ''' form, 2 for the input boxes, 1 for the labels and 5 for the picture.
    ''' </summary>
    Private Sub FKakuda_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtA1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtA2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtB1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtB2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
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
    Private Sub Label5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove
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
    ''' <summary>
    ''' Builds a scaled preview of the plan outline from A1, A2, C and D into the shared ellipse and
    ''' line arrays, between Fk.Hide and Fk.Show.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim ra As Double
        Fk.Hide()
        A1 = Val(TxtA1.Text) '始点ＣＸY1
        A2 = Val(TxtA2.Text) '終点ＣＸY2
        C = Val(TxtC.Text) '始点Z1
        D = Val(TxtD.Text) '終点Z2
        ReDim X1(0, 5)
        ReDim X2(0, 5)
        ReDim Y1(0, 5)
        ReDim Y2(0, 5)
        ReDim Xa(1)
        ReDim Ya(1)
        ReDim W(1)
        ReDim H(1)
        ReDim Startangle(1)
        ReDim Sweepangle(1)
        Red = 1
        ' Red scales the larger of A1 + C and A2 + D to 250, and ra is half of that sum. For
        ' A1=100, C=300, A2=150, D=200: Red = 1.6 and ra = 200.
        If A1 + C > A2 + D Then
            Red = (A1 + C) / 250
        Else
            Red = (A2 + D) / 250
        End If
        ra = 125 * Red
        Kaiten = 0
        '楕円
        If C + A1 >= D + A2 Then
            Xa(0) = ra + (A1 + C) / 2 - 2 * (A2 + D)
            Ya(0) = 2 * ra - (A2 + D)
            W(0) = 2 * (A2 + D)
            H(0) = W(0)
        Else
            Xa(0) = ra + (A1 + C) / 2 - 2 * (A1 + C)
            Ya(0) = 2 * ra - (A2 + D)
            W(0) = 2 * (C + A1)
            H(0) = W(0)
        End If
        Startangle(0) = 270
        Sweepangle(0) = 360
        If C > D Then
            Xa(1) = ra - (A1 + C) / 2 + (C - D) - D
            Ya(1) = 2 * ra - D
            W(1) = 2 * D
            H(1) = W(1)
        Else
            Xa(1) = ra - (A1 + C) / 2 - C
            Ya(1) = 2 * ra - D
            W(1) = 2 * C
            H(1) = W(1)
        End If
        Startangle(1) = 270
        Sweepangle(1) = 360
        '直線
        X1(0, 0) = ra - (A1 + C) / 2 + C
        Y1(0, 0) = 2 * ra
        X2(0, 0) = ra + (A1 + C) / 2
        Y2(0, 0) = Y1(0, 0)
        If C >= D Then
            X1(0, 1) = ra - (A1 + C) / 2
            Y1(0, 1) = 2 * ra - D
            X2(0, 1) = ra - (A1 + C) / 2 + (C - D)
            Y2(0, 1) = Y1(0, 1)
        Else
            X1(0, 1) = ra - (A1 + C) / 2
            Y1(0, 1) = 2 * ra - D
            X2(0, 1) = X1(0, 1)
            Y2(0, 1) = Y1(0, 1)
        End If
        If A1 + C >= A2 + D Then
            X1(0, 2) = X1(0, 1)
            Y1(0, 2) = 2 * ra - (A2 + D)
            X2(0, 2) = ra - (A1 + C) / 2 + (A1 + C) - (A2 + D)
            Y2(0, 2) = Y1(0, 2)
        Else
            X1(0, 2) = X1(0, 1)
            Y1(0, 2) = 2 * ra - (A2 + D)
            X2(0, 2) = ra - (A1 + C) / 2 + (A1 + C) - (A1 + C)
            Y2(0, 2) = Y1(0, 2)
        End If
        X1(0, 3) = X1(0, 1)
        Y1(0, 3) = Y1(0, 1)
        X2(0, 3) = X1(0, 2)
        Y2(0, 3) = Y1(0, 2)
        ' When C >= D, segment 4 starts and ends at the same point. Otherwise it drops by D - C.
        ' Segment 5 does the same for the case where A1 + C is smaller.
        If C >= D Then
            X1(0, 4) = X1(0, 0)
            Y1(0, 4) = Y1(0, 0)
            X2(0, 4) = X1(0, 0)
            Y2(0, 4) = Y1(0, 0)
        Else
            X1(0, 4) = X1(0, 0)
            Y1(0, 4) = Y1(0, 0)
            X2(0, 4) = X1(0, 0)
            Y2(0, 4) = 2 * ra - (D - C)
        End If
        If A1 + C >= A2 + D Then
            X1(0, 5) = X2(0, 0)
            Y1(0, 5) = Y2(0, 0)
            X2(0, 5) = X2(0, 0)
            Y2(0, 5) = Y2(0, 0)
        Else
            X1(0, 5) = X2(0, 0)
            Y1(0, 5) = Y2(0, 0)
            X2(0, 5) = X2(0, 0)
            Y2(0, 5) = 2 * ra - (A2 + D - (A1 + C))
        End If
        ' As in Button1, these hold the highest filled index: two arcs (0..1) and six segments
        ' (0..5).
        ArcCount = 1
        PicCount = 0
        LineCount = 5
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
