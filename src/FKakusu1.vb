''' <summary>
''' Computes the flat layout (展開) of a four-sided tapered shape whose outlet may sit off-centre. The
''' 計算 handler corrects the base widths and the outlet size by a thickness allowance and takes the
''' 3D length from each base corner to each outlet corner. It lays every side face out flat as two
''' triangles, chains the four faces by rotation and offset, and then writes a report to BANKIN.TMP
''' and the inputs to SAVE.TMP. The DXF button reads the chained segment arrays X1/X2/Y1/Y2 and
''' draws them, plus a closed ring through the intersections of neighbouring outline edges; it runs
''' only while CC shows a finished calculation. Clicking the picture rebuilds those same arrays as a
''' plan-view preview and clears CC. Label clicks pass a box's value to a calculator through Index
''' and Cald, and the Activated handler writes the value back.
''' </summary>
Public Class FKakusu1

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        '閉じるボタン
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the steps in a fixed order: input correction, thickness allowance, corner-to-outlet
    ''' lengths, triangle layout per face, face chaining, moving the pattern to a zero origin, and
    ''' then both file writes. A runtime error or a zero total area jumps to E_BTN, so CC is set to
    ''' 1 only when the run reaches Print_C.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        '計算ボタン
        On Error GoTo E_BTN

        '初期化
        ReDim Ac(0, 3), Bc(0, 3), HXX(0, 3), HYY(0, 3), XX(3, 3), YY(3, 3), X1(3, 3), Y1(3, 3), X2(3, 3), Y2(3, 3)
        ' Reset here because the eight triangle areas below are added onto it.
        Area = 0
        ' Val gives 0 for blank or non-numeric text, so a blank thickness means no allowance and a
        ' blank height drops the vertical term from every l length.
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        ' CR is the angle fed to Math.Sin for H1A and H2A; at 0 both heights equal Hight.
        CR = 0


        '幅0のデータ補正
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            ' When only X1 is filled it is taken as the full width and split evenly: X1=120 with
            ' X2 blank becomes X1=60, X2=60. The boxes themselves are rewritten, so the report and
            ' SAVE.TMP record the split values.
            TxtX1.Text = Format(Val(TxtX1.Text) / 2, "")
            TxtX2.Text = TxtX1.Text
        End If

        ' Same split for Y1/Y2 when only Y1 is filled.
        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format(Val(TxtY1.Text) / 2, "")
            TxtY2.Text = TxtY1.Text
        End If

        ' The shared arc arrays are cut back to one entry: a 10×10 box at the origin with zero
        ' sweep.
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        Dim Xd As Double, YdC As Double, X1d As Double, X2d As Double
        Dim Y1d As Double, Y2d As Double

        ' RadioButton1 means the sizes are outer sizes (the report prints 外径). Outer sizes shrink
        ' by 0.8·T per side and inner sizes grow by 0.2·T per side, so both land on the same line
        ' whenever the outer size exceeds the inner by T per side.
        If RadioButton1.Checked = True Then

            ' Outlet sizes are corrected on both sides (×2), the corner offsets once. For example,
            ' A=100 and T=2 give Xd = 100 − 3.2 = 96.8 for outer sizes, or 100 + 0.8 = 100.8 for
            ' inner sizes.
            Xd = Val(TxtA.Text) - 0.8 * Thick * 2   '排出口A
            YdC = Val(TxtB.Text) - 0.8 * Thick * 2   '排出口B
            X1d = Val(TxtX1.Text) - 0.8 * Thick  'Ｘ１
            X2d = Val(TxtX2.Text) - 0.8 * Thick  'Ｘ２
            Y1d = Val(TxtY1.Text) - 0.8 * Thick  'Ｙ１
            Y2d = Val(TxtY2.Text) - 0.8 * Thick  'Ｙ２

        Else

            Xd = Val(TxtA.Text) + 0.2 * Thick * 2   '排出口A
            YdC = Val(TxtB.Text) + 0.2 * Thick * 2   '排出口B
            X1d = Val(TxtX1.Text) + 0.2 * Thick  'Ｘ１
            X2d = Val(TxtX2.Text) + 0.2 * Thick  'Ｘ２
            Y1d = Val(TxtY1.Text) + 0.2 * Thick  'Ｙ１
            Y2d = Val(TxtY2.Text) + 0.2 * Thick  'Ｙ２

        End If

        ' X and Y become the corrected base edge lengths used for the X-side faces (0 and 2) and
        ' the Y-side faces (1 and 3) below.
        X = X1d + X2d
        Y = Y1d + Y2d

        Dim H1A As Double, H2A As Double
        ' With CR=0, sin 0 = 0, so H1A = H2A = Hight. A non-zero CR would raise one outlet side
        ' and lower the other by half of Xd·sin(CR).
        H1A = Hight + (Xd * Math.Sin(CR)) / 2
        H2A = Hight - (Xd * Math.Sin(CR)) / 2

        Dim A1 As Double, B2 As Double, A2 As Double, B1 As Double
        Dim D1 As Double, E1 As Double, D2 As Double, E2 As Double

        ' These are the base corners' offsets from the outlet centre, numbered around the base:
        ' corner 1 (X1d,Y1d), 2 (X2d,Y1d), 3 (X2d,Y2d) and 4 (X1d,Y2d).
        A1 = X1d : B1 = Y1d : A2 = X2d : B2 = Y1d
        E1 = X2d : D1 = Y2d : E2 = X1d : D2 = Y2d
        ' l(i,j) is the straight 3D length from base corner i to outlet corner j. Each corner gets
        ' its own outlet corner (i,i) and two neighbours, 12 lengths in all; index 0 is unused.
        Dim l(4, 4) As Double

        ' Example: offsets 50 and 50, a 20×20 outlet and H=100 give l(1,1) = √(40²+40²+100²) =
        ' √13200 ≈ 114.9. The far corner l(1,2) uses 50+10=60 in X, giving √15200 ≈ 123.3.
        l(1, 1) = Math.Sqrt((A1 - Xd / 2) ^ 2 + (B1 - YdC / 2) ^ 2 + H1A ^ 2)
        l(1, 2) = Math.Sqrt((A1 + Xd / 2) ^ 2 + (B1 - YdC / 2) ^ 2 + H2A ^ 2)
        l(1, 4) = Math.Sqrt((A1 - Xd / 2) ^ 2 + (B1 + YdC / 2) ^ 2 + H1A ^ 2)

        l(2, 2) = Math.Sqrt((A2 - Xd / 2) ^ 2 + (B2 - YdC / 2) ^ 2 + H2A ^ 2)
        l(2, 1) = Math.Sqrt((A2 + Xd / 2) ^ 2 + (B2 - YdC / 2) ^ 2 + H1A ^ 2)
        l(2, 3) = Math.Sqrt((A2 - Xd / 2) ^ 2 + (B2 + YdC / 2) ^ 2 + H2A ^ 2)

        l(3, 3) = Math.Sqrt((E1 - Xd / 2) ^ 2 + (D1 - YdC / 2) ^ 2 + H2A ^ 2)
        l(3, 2) = Math.Sqrt((E1 - Xd / 2) ^ 2 + (D1 + YdC / 2) ^ 2 + H2A ^ 2)
        l(3, 4) = Math.Sqrt((E1 + Xd / 2) ^ 2 + (D1 - YdC / 2) ^ 2 + H1A ^ 2)

        l(4, 4) = Math.Sqrt((E2 - Xd / 2) ^ 2 + (D2 - YdC / 2) ^ 2 + H1A ^ 2)
        l(4, 3) = Math.Sqrt((E2 + Xd / 2) ^ 2 + (D2 - YdC / 2) ^ 2 + H2A ^ 2)
        l(4, 1) = Math.Sqrt((E2 - Xd / 2) ^ 2 + (D2 + YdC / 2) ^ 2 + H1A ^ 2)

        ' Face 0 is laid flat with base corner 1 at (0,0) and corner 2 at (X,0); points 2 and 3
        ' become the outlet corners above them.
        XX(0, 0) = 0 : YY(0, 0) = 0
        XX(0, 1) = X : YY(0, 1) = 0
        ' First triangle: the base X, the diagonal l(1,2) and corner 2's ridge l(2,2) place outlet
        ' corner 2 as point 3. Ans3 is kept in ANGLED and Ans4 starts Area. Parenthesised
        ' arguments are passed by value, so the callee cannot change X or l.
        Zahyou_Keisan2((X), (l(1, 2)), (l(2, 2)), 0, 0, 0)
        Dim ANGLED As Double
        ANGLED = Ans3
        Area = Ans4
        XX(0, 3) = Ans1 : YY(0, 3) = Ans2
        ' Second triangle on the same diagonal: l(1,2), corner 1's ridge l(1,1) and the outlet
        ' edge Xd place outlet corner 1 as point 2. Passing −ANGLED ties it to the first triangle,
        ' and its area is added.
        Zahyou_Keisan2((l(1, 2)), (l(1, 1)), (Xd), (-ANGLED), 0, 0)
        Area = Area + Ans4
        XX(0, 2) = Ans1 : YY(0, 2) = Ans2

        ' Faces 1 to 3 repeat the same two triangles with their own corners' lengths, alternating
        ' the base Y or X and the outlet edge YdC or Xd.
        ANGLED = 0
        XX(1, 0) = 0 : YY(1, 0) = 0
        XX(1, 1) = Y : YY(1, 1) = 0
        Zahyou_Keisan2((Y), (l(2, 3)), (l(3, 3)), 0, 0, 0)
        ANGLED = Ans3
        Area = Area + Ans4
        XX(1, 3) = Ans1 : YY(1, 3) = Ans2
        Zahyou_Keisan2((l(2, 3)), (l(2, 2)), (YdC), (-ANGLED), 0, 0)
        Area = Area + Ans4
        XX(1, 2) = Ans1 : YY(1, 2) = Ans2

        ANGLED = 0
        XX(2, 0) = 0 : YY(2, 0) = 0
        XX(2, 1) = X : YY(2, 1) = 0
        Zahyou_Keisan2((X), (l(3, 4)), (l(4, 4)), 0, 0, 0)
        ANGLED = Ans3
        Area = Area + Ans4
        XX(2, 3) = Ans1 : YY(2, 3) = Ans2
        Zahyou_Keisan2((l(3, 4)), (l(3, 3)), (Xd), (-ANGLED), 0, 0)
        Area = Area + Ans4
        XX(2, 2) = Ans1 : YY(2, 2) = Ans2

        ANGLED = 0
        XX(3, 0) = 0 : YY(3, 0) = 0
        XX(3, 1) = Y : YY(3, 1) = 0
        ' Face 3 closes the loop back to corner 1, using l(4,1) and l(1,1).
        Zahyou_Keisan2((Y), (l(4, 1)), (l(1, 1)), 0, 0, 0)
        ANGLED = Ans3
        Area = Area + Ans4
        XX(3, 3) = Ans1 : YY(3, 3) = Ans2
        Zahyou_Keisan2((l(4, 1)), (l(4, 4)), (YdC), (-ANGLED), 0, 0)
        Area = Area + Ans4
        XX(3, 2) = Ans1 : YY(3, 2) = Ans2

        ' Called only once Area holds the sum of all eight triangles.
        WeigthCalc()

        Dim ij As Short, KK As Short
        ' Chaining state: XNe/YNe is the offset added after each Rotation call, and CNe is set
        ' from RotationAng. All start at 0, so face 0 stays where it was laid out.
        CNe = 0 : XNe = 0 : YNe = 0

        ' Each face becomes four segments in column order: 0 is the base pt0→pt1, 1 the side
        ' pt0→pt2, 2 the outlet edge pt2→pt3, and 3 the side pt1→pt3. Rotation works on Xa11..Ya21
        ' and the offset is added after it.
        For ij = 0 To 3

            Xa11 = XX(ij, 0) : Ya11 = YY(ij, 0) : Xa21 = XX(ij, 1) : Ya21 = YY(ij, 1)
            Rotation()
            X1(ij, 0) = Xa11 + XNe : Y1(ij, 0) = Ya11 + YNe : X2(ij, 0) = Xa21 + XNe : Y2(ij, 0) = Ya21 + YNe

            Xa11 = XX(ij, 0) : Ya11 = YY(ij, 0) : Xa21 = XX(ij, 2) : Ya21 = YY(ij, 2)
            Rotation()
            X1(ij, 1) = Xa11 + XNe : Y1(ij, 1) = Ya11 + YNe : X2(ij, 1) = Xa21 + XNe : Y2(ij, 1) = Ya21 + YNe

            Xa11 = XX(ij, 2) : Ya11 = YY(ij, 2) : Xa21 = XX(ij, 3) : Ya21 = YY(ij, 3)
            Rotation()
            X1(ij, 2) = Xa11 + XNe : Y1(ij, 2) = Ya11 + YNe : X2(ij, 2) = Xa21 + XNe : Y2(ij, 2) = Ya21 + YNe

            Xa11 = XX(ij, 1) : Ya11 = YY(ij, 1) : Xa21 = XX(ij, 3) : Ya21 = YY(ij, 3)
            Rotation()
            X1(ij, 3) = Xa11 + XNe : Y1(ij, 3) = Ya11 + YNe : X2(ij, 3) = Xa21 + XNe : Y2(ij, 3) = Ya21 + YNe

            ' After faces 0 to 2 the next face's origin moves to the end of this face's placed
            ' base. CNe becomes the first RotationAng result (this face's placed side 3) minus the
            ' second (the next face's unplaced side pt0→pt2), and that value is in force for the
            ' next face's Rotation calls.
            If ij < 3 Then
                XNe = X2(ij, 0) : YNe = Y2(ij, 0)
                Xa11 = X1(ij, 3) : Ya11 = Y1(ij, 3) : Xa21 = X2(ij, 3) : Ya21 = Y2(ij, 3)
                RotationAng()
                Dim ABCD As Double
                ABCD = CNe

                ' Ya11 reads YY(2,0), which is 0 like every YY(f,0).
                Xa11 = XX(ij + 1, 0) : Ya11 = YY(2, 0) : Xa21 = XX(ij + 1, 2) : Ya21 = YY(ij + 1, 2)
                RotationAng()
                CNe = ABCD - CNe


            End If


        Next

        ' The maxima are seeded at 0 and the minima at 2000 and 1000, so a reported maximum is
        ' never below 0 and a reported minimum never above those seeds. Both endpoints of all 16
        ' segments are scanned.
        XMAX = 0 : YMAX = 0 : XMIN = 2000 : YMIN = 1000

        For ij = 0 To 3

            For KK = 0 To 3
                If X1(ij, KK) > XMAX Then XMAX = X1(ij, KK)
                If Y1(ij, KK) > YMAX Then YMAX = Y1(ij, KK)
                If X1(ij, KK) < XMIN Then XMIN = X1(ij, KK)
                If Y1(ij, KK) < YMIN Then YMIN = Y1(ij, KK)
                If X2(ij, KK) > XMAX Then XMAX = X2(ij, KK)
                If Y2(ij, KK) > YMAX Then YMAX = Y2(ij, KK)
                If X2(ij, KK) < XMIN Then XMIN = X2(ij, KK)
                If Y2(ij, KK) < YMIN Then YMIN = Y2(ij, KK)

            Next

        Next

        ' Every endpoint is shifted by XMIN and YMIN, so when the real minima are below the seeds
        ' the pattern starts at 0,0.
        For ij = 0 To 3

            For KK = 0 To 3
                X1(ij, KK) = X1(ij, KK) - XMIN
                Y1(ij, KK) = Y1(ij, KK) - YMIN
                X2(ij, KK) = X2(ij, KK) - XMIN
                Y2(ij, KK) = Y2(ij, KK) - YMIN


            Next

        Next


        LENGXX = XMAX - XMIN
        WIDEXX = YMAX - YMIN

        ' Adds 4 to each extent as a margin before the scale is chosen.
        LENGXX = LENGXX + 4
        WIDEXX = WIDEXX + 4


        ' Red is the larger padded extent divided by 100. For example, extents of 296 × 180 become
        ' 300 × 184, giving Red = 3.
        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If

        'ファイル出力===================================================================================
        ArcCount = 0
        ' The display counts are set before the Area check, so they change even when the run stops
        ' there.
        PicCount = 3
        LineCount = 3

        ' A zero total stops the run before any file is opened: Err.Number is set to 6 by hand and
        ' E_BTN reports it.
        If Area = 0 Then
            Err.Number = 6
            GoTo E_BTN
        End If

        ' Channel 1 is opened for output, replacing any earlier BANKIN.TMP in Pathf.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)

        PrintLine(1, TAB(20), "＊＊　台形台展開データ（変心可）　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.角幅  mm                 X1= " & TxtX1.Text)
        PrintLine(1, TAB(20), "2.角幅  mm                 X2= " & TxtX2.Text)
        PrintLine(1, TAB(20), "3.角幅  mm                 Y1= " & TxtY1.Text)
        PrintLine(1, TAB(20), "4.角幅  mm                 Y2= " & TxtY2.Text)
        ' Print leaves the line open, so the 外径/内径 tag that follows lands on the same line as A.
        Print(1, TAB(20), "5.排出口mm                  A= " & TxtA.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "                            B= " & TxtB.Text)
        PrintLine(1, TAB(20), "6.高さ  mm                  H= " & TxtH.Text)
        PrintLine(1, TAB(20), "7.板厚                      T= " & TxtT.Text)
        ' Area is in mm² from mm inputs, so /100 gives cm²: 123400 prints as 1234.
        PrintLine(1, TAB(20), "・展開面積  cm2          Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・辺の長さ　mm              X= " & X)
        PrintLine(1, TAB(20), "                            Y= " & Y)
        ' DA and DB are the outlet sizes after the thickness allowance, the values the layout
        ' actually used.
        PrintLine(1, TAB(20), "・作図時の排出口mm         DA= " & Xd)
        PrintLine(1, TAB(20), "                           DB= " & YdC)

        PrintLine(1)
        PrintLine(1, TAB(30), " 稜線長さ 折曲線長さ")
        PrintLine(1, TAB(20), " No.", TAB(30), "Rx (mm) Ry (mm)")

        ' Row n lists corner n's own ridge l(n,n) as Rx and the length from corner n+1 to outlet
        ' corner n as Ry. Row 4 wraps to l(1,4).
        For ij = 0 To 3
            If ij < 3 Then
                Print(1, TAB(20), Format(ij + 1, "##0"))
                Print(1, TAB(30), Format(l(ij + 1, ij + 1), "####0.0"))
                PrintLine(1, TAB(50), Format(l(ij + 2, ij + 1), "####0.0"))
            Else
                Print(1, TAB(20), Format(ij + 1, "##0"))
                Print(1, TAB(30), Format(l(ij + 1, ij + 1), "####0.0"))
                PrintLine(1, TAB(50), Format(l(1, ij + 1), "####0.0"))

            End If
        Next

        FileClose(1)
        ' Print_C runs only after BANKIN.TMP is closed. CC=1 then lets the DXF button run.
        Print_C()
        CC = 1
        'ファイル出力============================================================
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)

        ' SAVE.TMP layout: the form name, 1, the count 8, two radio flags, then index/value pairs
        ' 0 to 7. The pairs use the same numbering as the Activated cases, and the radio pair
        ' matches case 8.
        PrintLine(1, "FKakusu1")    'フォーム名
        PrintLine(1, 1)
        PrintLine(1, 8)             'パラメータの数

        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If

        PrintLine(1, 0)
        PrintLine(1, TxtX1.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtX2.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtY1.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtY2.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtA.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtB.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtH.Text)
        PrintLine(1, 7)
        PrintLine(1, TxtT.Text)

        FileClose(1)
        '================================================================================
        File_S = 1


        Exit Sub

' Err_Message receives Err.Number, including the hand-set 6, and focus goes back to TxtX1.
E_BTN:

        Call Err_Message(Err.Number)

        TxtX1.Focus()



    End Sub


    ''' <summary>
    ''' Draws only when DOut_Check leaves Flagp non-zero and CC shows 計算 has run since the last
    ''' preview; with CC=0 it calls CalCheck and draws nothing.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        'DXF出力ボタン
        '=============================================================================================================
        On Error GoTo E_BTN

        DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            CalCheck()
            Exit Sub
        End If


        ' For each of the ten outline edges, Ac/Bc hold the coefficients of y = Ac·x + Bc, the
        ' form the intersections below rely on. Only row 0 is used.
        ReDim Ac(3, 9), Bc(3, 9), HXX(3, 9), HYY(3, 9)

        Start()

        II = 0

        DXF_Kaishi()

        Layer = "0-0"

        ' The outline runs around the pattern: the four bases, face 3's closing side, the four
        ' outlet edges from face 3 back to face 0, then face 0's opening side. Edge k therefore
        ' meets edge k+1, and edge 9 meets edge 0.
        X1t = X1(0, 0) : Y1t = Y1(0, 0) : X2t = X2(0, 0) : Y2t = Y2(0, 0)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))
        ' Bases and the closing side use DXF_Katamuki_2, while outlet edges and the opening side
        ' use DXF_Katamuki_1. In both cases Aconst/Bconst are read right after the call.
        DXF_Katamuki_2((X1t), (Y1t), (X2t), (Y2t))
        Ac(0, 0) = Aconst : Bc(0, 0) = Bconst


        X1t = X1(1, 0) : Y1t = Y1(1, 0) : X2t = X2(1, 0) : Y2t = Y2(1, 0)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))
        DXF_Katamuki_2((X1t), (Y1t), (X2t), (Y2t))
        Ac(0, 1) = Aconst : Bc(0, 1) = Bconst


        X1t = X1(2, 0) : Y1t = Y1(2, 0) : X2t = X2(2, 0) : Y2t = Y2(2, 0)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))
        DXF_Katamuki_2((X1t), (Y1t), (X2t), (Y2t))
        Ac(0, 2) = Aconst : Bc(0, 2) = Bconst


        X1t = X1(3, 0) : Y1t = Y1(3, 0) : X2t = X2(3, 0) : Y2t = Y2(3, 0)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))
        DXF_Katamuki_2((X1t), (Y1t), (X2t), (Y2t))
        Ac(0, 3) = Aconst : Bc(0, 3) = Bconst


        X1t = X1(3, 3) : Y1t = Y1(3, 3) : X2t = X2(3, 3) : Y2t = Y2(3, 3)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))
        DXF_Katamuki_2((X1t), (Y1t), (X2t), (Y2t))
        Ac(0, 4) = Aconst : Bc(0, 4) = Bconst

        X1t = X1(3, 2) : Y1t = Y1(3, 2) : X2t = X2(3, 2) : Y2t = Y2(3, 2)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))
        DXF_Katamuki_1((X1t), (Y1t), (X2t), (Y2t))
        Ac(0, 5) = Aconst : Bc(0, 5) = Bconst
        X1t = X1(2, 2) : Y1t = Y1(2, 2) : X2t = X2(2, 2) : Y2t = Y2(2, 2)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))
        DXF_Katamuki_1((X1t), (Y1t), (X2t), (Y2t))
        Ac(0, 6) = Aconst : Bc(0, 6) = Bconst
        X1t = X1(1, 2) : Y1t = Y1(1, 2) : X2t = X2(1, 2) : Y2t = Y2(1, 2)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))
        DXF_Katamuki_1((X1t), (Y1t), (X2t), (Y2t))
        Ac(0, 7) = Aconst : Bc(0, 7) = Bconst

        X1t = X1(0, 2) : Y1t = Y1(0, 2) : X2t = X2(0, 2) : Y2t = Y2(0, 2)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))
        DXF_Katamuki_1((X1t), (Y1t), (X2t), (Y2t))
        Ac(0, 8) = Aconst : Bc(0, 8) = Bconst

        X1t = X1(0, 1) : Y1t = Y1(0, 1) : X2t = X2(0, 1) : Y2t = Y2(0, 1)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))
        DXF_Katamuki_1((X1t), (Y1t), (X2t), (Y2t))
        Ac(0, 9) = Aconst : Bc(0, 9) = Bconst

        ' The pt0→pt2 sides of faces 1 to 3 are the inner fold lines. They are drawn on 0-0 but
        ' get no coefficients, so they take no part in the ring.
        X1t = X1(1, 1) : Y1t = Y1(1, 1) : X2t = X2(1, 1) : Y2t = Y2(1, 1)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))

        X1t = X1(2, 1) : Y1t = Y1(2, 1) : X2t = X2(2, 1) : Y2t = Y2(2, 1)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))

        X1t = X1(3, 1) : Y1t = Y1(3, 1) : X2t = X2(3, 1) : Y2t = Y2(3, 1)
        DXF_Line((Layer), (X1t), (Y1t), (X2t), (Y2t))


        Layer = "0-1"

        Dim ABC As Short

        For ABC = 0 To 8
            ' Intersects edge k with edge k+1 by solving Ac·x+Bc = Ac'·x+Bc'. A True comparison is
            ' −1 in VB, so equal slopes turn the denominator from 0 into 0.00000001 and the
            ' division never has a zero denominator.
            HXX(0, ABC) = (Bc(0, ABC + 1) - Bc(0, ABC)) / (Ac(0, ABC) - Ac(0, ABC + 1) - ((Ac(0, ABC) - Ac(0, ABC + 1) = 0) * 0.00000001))
            HYY(0, ABC) = Ac(0, ABC + 1) * HXX(0, ABC) + Bc(0, ABC + 1) ' 交点Y座標算出(2)
        Next

        ' The loop leaves ABC at 9, so this intersects edge 9 with edge 0 and stores the result as
        ' point 9.
        HXX(0, ABC) = (Bc(0, 0) - Bc(0, ABC)) / (Ac(0, ABC) - Ac(0, 0) - ((Ac(0, ABC) - Ac(0, 0) = 0) * 0.00000001))
        HYY(0, ABC) = Ac(0, 0) * HXX(0, ABC) + Bc(0, 0) ' 交点Y座標算出(2)

        ' Layer 0-1 gets the ten intersection points joined in order; the statement after the
        ' loop, with ABC again 9, joins point 9 back to point 0.
        For ABC = 0 To 8
            X1t = HXX(0, ABC) : Y1t = HYY(0, ABC) : X2t = HXX(0, ABC + 1) : Y2t = HYY(0, ABC + 1)
            DXF_Line_p((Layer), (X1t), (Y1t), (X2t), (Y2t))
        Next

        X1t = HXX(0, ABC) : Y1t = HYY(0, ABC) : X2t = HXX(0, 0) : Y2t = HYY(0, 0)
        DXF_Line_p((Layer), (X1t), (Y1t), (X2t), (Y2t))


        'DXF終了
        DXF_End()

        ' Called after DXF_End, once the drawing has been closed off.
        DXFKakidashi()


        Exit Sub

E_BTN:

        Call Err_Message(Err.Number)



    End Sub

    ''' <summary>
    ''' Index says which box Calc was opened for, and Cald carries the value back. Cases 0 to 7 must
    ''' equal the TabIndex each label click stores, and case 8 restores both radio buttons from Cald
    ''' and Caldr. Index=99 matches no case, so later activations leave the boxes alone.
    ''' </summary>
    Private Sub FKakusu1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        Select Case (Index)

            Case (0)

                TxtX1.Text = Cald
                TxtX1.Focus()

            Case (1)

                TxtX2.Text = Cald
                TxtX2.Focus()

            Case (2)

                TxtY1.Text = Cald
                TxtY1.Focus()

            Case (3)

                TxtY2.Text = Cald
                TxtY2.Focus()

            Case (4)

                TxtA.Text = Cald
                TxtA.Focus()

            Case (5)

                TxtB.Text = Cald
                TxtB.Focus()

            Case (6)

                TxtH.Text = Cald
                TxtH.Focus()

            Case (7)

                TxtT.Text = Cald
                TxtT.Focus()

            Case (8)

                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr

        End Select

        Cald = "0"
        Index = 99


    End Sub


    ''' <summary>
    ''' Each label click records its box's TabIndex and current text before Calc, for the Activated
    ''' handler.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

        Index = TxtX1.TabIndex
        Cald = TxtX1.Text
        Calc()

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

        Index = TxtX2.TabIndex
        Cald = TxtX2.Text
        Calc()


    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

        Index = TxtY1.TabIndex
        Cald = TxtY1.Text
        Calc()

    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click

        Index = TxtY2.TabIndex
        Cald = TxtY2.Text
        Calc()


    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click

        Index = TxtA.TabIndex
        Cald = TxtA.Text
        Calc()

    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

        Index = TxtB.TabIndex
        Cald = TxtB.Text
        Calc()

    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Calc()

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Calc()

    End Sub

    ''' <summary>
    ''' TxtT starts from the shared TxtTg value.
    ''' </summary>
    Private Sub FKakusu1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/kakusu1.gif")

        TxtT.Text = TxtTg

    End Sub

    ''' <summary>
    ''' The text round-trips through the shared Atai: Go_Calc finds the box text there, and whatever
    ''' Atai holds afterwards becomes the box text. The other LostFocus handlers work the same way.
    ''' </summary>
    Private Sub TxtA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        Dim a As String

        a = TxtA.Text
        Atai = a
        Go_Calc()
        TxtA.Text = Atai

    End Sub

    Private Sub TxtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Dim a As String

        a = TxtB.Text
        Atai = a
        Go_Calc()
        TxtB.Text = Atai

    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Dim a As String

        a = TxtH.Text
        Atai = a
        Go_Calc()
        TxtH.Text = Atai

    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Dim a As String

        a = TxtT.Text
        Atai = a
        Go_Calc()
        TxtT.Text = Atai

    End Sub


    Private Sub TxtX1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX1.LostFocus
        Dim a As String

        a = TxtX1.Text
        Atai = a
        Go_Calc()
        TxtX1.Text = Atai

    End Sub

    Private Sub TxtX2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX2.LostFocus
        Dim a As String

        a = TxtX2.Text
        Atai = a
        Go_Calc()
        TxtX2.Text = Atai

    End Sub

    Private Sub TxtY1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY1.LostFocus
        Dim a As String

        a = TxtY1.Text
        Atai = a
        Go_Calc()
        TxtY1.Text = Atai

    End Sub

    Private Sub TxtY2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtY2.LostFocus
        Dim a As String

        a = TxtY2.Text
        Atai = a
        Go_Calc()
        TxtY2.Text = Atai

    End Sub

    ''' <summary>
    ''' MFlag picks the message Go_Massage puts in Massage: 9 for the form, 5 the picture, 1 the
    ''' labels, 3 TxtX1 and TxtY1, and 2 the other six boxes.
    ''' </summary>
    Private Sub FKakusu1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtA_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub


    Private Sub TxtX1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX1.MouseMove
        MFlag = 3
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtX2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX2.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtY1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY1.MouseMove
        MFlag = 3
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtY2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY2.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub Label11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub
    ''' <summary>
    ''' Builds a plan view from the raw inputs with no thickness allowance: the base rectangle, the
    ''' outlet rectangle, the corner lines and two centre lines, as 14 segments in row 0 of
    ''' X1/X2/Y1/Y2.
    ''' </summary>
    Private Sub KEIJYOU()

        Fk.Hide()

        Hight = Val(TxtH.Text)
        Dim X1d As Double, Y1d As Double, X2d As Double, Y2d As Double
        X1d = Val(TxtX1.Text) : Y1d = Val(TxtY1.Text)
        X2d = Val(TxtX2.Text) : Y2d = Val(TxtY2.Text)
        A = Val(TxtA.Text) : B = Val(TxtB.Text)
        ' ReDim replaces the shared arrays with one row of 14 segments, discarding the 4×4
        ' pattern.
        ReDim X1(0, 13), X2(0, 13), Y1(0, 13), Y2(0, 13), Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)

        ' Red stays 1 when the height is 0; otherwise it is the larger plan extent divided by 250.
        Red = 1

        '全座標の取得
        Dim X_MAX As Double, Y_MAX As Double
        Dim X1L As Double, X2L As Double, X3L As Double, Y1L As Double, Y2L As Double, Y3L As Double
        ' X1L and X2L are the outlet's left and right edges measured from the base's left edge,
        ' and X3L is the base's right edge; the Y values work the same way.
        X1L = X1d - A / 2 : X2L = X1d + A / 2
        X3L = X1d + X2d : Y1L = Y1d - B / 2
        Y2L = Y1d + B / 2 : Y3L = Y1d + Y2d

        ' The plan width reaches the further of the two right edges, plus any outlet overhang on
        ' the left. For example, X1=50, X2=50 and A=120 give X1L=−10, X2L=110 and X3L=100, so
        ' X_MAX = 10 + 110 = 120.
        If X3L > X2L Then
            If X1L < 0 Then
                X_MAX = -X1L + X3L
            Else
                X_MAX = X3L
            End If
        Else

            If X1L < 0 Then
                X_MAX = -X1L + X2L
            Else
                X_MAX = X2L
            End If

        End If

        If Y3L > Y2L Then
            If Y1L < 0 Then
                Y_MAX = -Y1L + Y3L
            Else
                Y_MAX = Y3L
            End If
        Else

            If Y1L < 0 Then
                Y_MAX = -Y1L + Y2L
            Else
                Y_MAX = Y2L
            End If

        End If

        '倍率の計算
        If Hight <> 0 Then
            If X_MAX > Y_MAX Then
                Red = X_MAX / 250
            Else
                Red = Y_MAX / 250
            End If
        End If

        Kaiten = 0
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100 : Startangle(0) = 0 : Sweepangle(0) = 0

        ' Segments 0 to 3 form the base rectangle; 4 to 7 form the outlet rectangle centred at
        ' (X1d, Y1d).
        X1(0, 0) = 0 : Y1(0, 0) = 0
        X2(0, 0) = X1d + X2d : Y2(0, 0) = 0
        X1(0, 1) = 0 : Y1(0, 1) = Y1d + Y2d
        X2(0, 1) = X1d + X2d : Y2(0, 1) = Y1d + Y2d
        X1(0, 2) = 0 : Y1(0, 2) = 0
        X2(0, 2) = 0 : Y2(0, 2) = Y1d + Y2d
        X1(0, 3) = X1d + X2d : Y1(0, 3) = 0
        X2(0, 3) = X1d + X2d : Y2(0, 3) = Y1d + Y2d

        '=形状座標の取得
        X1(0, 4) = X1d - A / 2 : Y1(0, 4) = Y1d + B / 2
        X2(0, 4) = X1d + A / 2 : Y2(0, 4) = Y1d + B / 2

        X1(0, 5) = X1d - A / 2 : Y1(0, 5) = Y1d - B / 2
        X2(0, 5) = X1d + A / 2 : Y2(0, 5) = Y1d - B / 2

        X1(0, 6) = X1d - A / 2 : Y1(0, 6) = Y1d + B / 2
        X2(0, 6) = X1d - A / 2 : Y2(0, 6) = Y1d - B / 2

        X1(0, 7) = X1d + A / 2 : Y1(0, 7) = Y1d + B / 2
        X2(0, 7) = X1d + A / 2 : Y2(0, 7) = Y1d - B / 2

        ' Segments 8 to 11 join each base corner to the nearest outlet corner.
        X1(0, 8) = 0 : Y1(0, 8) = 0
        X2(0, 8) = X1d - A / 2 : Y2(0, 8) = Y1d - B / 2

        X1(0, 9) = X1d + X2d : Y1(0, 9) = 0
        X2(0, 9) = X1d + A / 2 : Y2(0, 9) = Y1d - B / 2

        X1(0, 10) = 0 : Y1(0, 10) = Y1d + Y2d
        X2(0, 10) = X1d - A / 2 : Y2(0, 10) = Y1d + B / 2

        X1(0, 11) = X1d + X2d : Y1(0, 11) = Y1d + Y2d
        X2(0, 11) = X1d + A / 2 : Y2(0, 11) = Y1d + B / 2

        ' Segments 12 and 13 are centre lines through the outlet centre, running from 0 to
        ' whichever of the base edge or the outlet edge lies further out.
        X1(0, 12) = 0 : Y1(0, 12) = Y1d
        If A / 2 > X2d Then
            X2(0, 12) = X1d + A / 2
        Else
            X2(0, 12) = X1d + X2d
        End If
        Y2(0, 12) = Y1d

        X1(0, 13) = X1d : Y1(0, 13) = 0
        X2(0, 13) = X1d
        If B / 2 > Y2d Then
            Y2(0, 13) = Y1d + B / 2
        Else
            Y2(0, 13) = Y1d + Y2d
        End If

        Dim I As Short

        ' When the outlet overhangs the left or bottom, every segment and the arc origin shift by
        ' the overhang, so no coordinate is negative.
        If X1L < 0 Then

            For I = 0 To 13

                X1(0, I) = X1(0, I) - X1L
                X2(0, I) = X2(0, I) - X1L

            Next

            Xa(0) = Xa(0) - X1L

        End If

        If Y1L < 0 Then

            For I = 0 To 13

                Y1(0, I) = Y1(0, I) - Y1L
                Y2(0, I) = Y2(0, I) - Y1L

            Next

            Ya(0) = Ya(0) - Y1L

        End If


        '表示データｱｯﾌﾟ
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        ' 11 is the index of the last corner line and 13 the index of the last centre line.
        LineCount = 11
        DotCounts = 13
        ' Shown again only after the arrays and counts are complete.
        Fk.Show()

    End Sub


    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        '=====================================================================
        'クリック検査
        '=====================================================================

        KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.

    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Go_Massage()
        TxtMassage.Text = Massage

    End Sub


End Class
