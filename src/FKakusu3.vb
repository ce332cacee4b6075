''' <summary>
''' Takes the dimensions of a four-sided shape that joins a rectangular base to a rectangular outlet
''' raised by H and tilted by angle C, computes the flat pattern of its four faces, writes a report
''' and a save record, and emits the pattern through drawing calls. Button1_Click does the
''' calculation: it fills the shared X1/Y1/X2/Y2 segment arrays, Area and Red, then sets CC to 1.
''' Button3_Click reads those arrays to draw, and it refuses to run while CC is 0. PictureBox1_Click
''' reuses the same arrays for a plan-view sketch, so it clears CC and a fresh calculation is needed
''' before output. Label clicks and FKakusu3_Activated pass a field's text out through Index and
''' Cald and write the returned value back; the LostFocus handlers run each entry through Go_Calc.
''' </summary>
Public Class FKakusu3
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error, and the forced zero-area case further down, jumps to Err_Renamed.
        ' That path reports Err.Number and leaves CC and File_S as they were.
        On Error GoTo Err_Renamed
        ' Ac, Bc, HXX and HYY shrink to one row here; Button3_Click redimensions them to (3, 9)
        ' before use. XX/YY hold four points per face, and X1..Y2 hold five segments per face.
        ReDim Ac(0, 3)
        ReDim Bc(0, 3)
        ReDim HXX(0, 3)
        ReDim HYY(0, 3)
        ReDim XX(3, 3)
        ReDim YY(3, 3)
        ReDim X1(3, 4)
        ReDim Y1(3, 4)
        ReDim X2(3, 4)
        ReDim Y2(3, 4)
        Area = 0
        ' Val yields 0 for empty or non-numeric text, so a blank field becomes 0 rather than
        ' raising an error.
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        ' Converts degrees to radians: C = 30 gives CR ≈ 0.5236, so sin(CR) = 0.5 and cos(CR) ≈
        ' 0.866.
        CR = Val(TxtC.Text) * 3.14159265358979 / 180
        Dim I_Renamed, I1, R1, R2 As Short
        Dim D1 As Double
        Dim Dotp As Double
        Dim X0, X1_Renamed, X2_Renamed, X3, Y0, Y1_Renamed, Y2_Renamed, Y3 As Double
        Dim Sd(4, 4) As Double
        ' A lone X1 entry is treated as the whole base width. It is halved and copied into X2, so
        ' 300 becomes 150 in both fields and X = X1 + X2 below is still 300. The same applies to
        ' Y1 and Y2 below.
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            TxtX1.Text = Format((Val(TxtX1.Text) / 2), "")
            TxtX2.Text = TxtX1.Text
        End If
        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format((Val(TxtY1.Text) / 2), "")
            TxtY2.Text = TxtY1.Text
        End If
        ' The one-element arc arrays are reset on every calculation and left with a single entry
        ' of size 10 and zero sweep.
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
        Startangle(0) = 0.0F
        Sweepangle(0) = 0.0F
        Dim NA, NB As Double
        Dim NX1, NX2, NY1, NY2 As Double
        ' With RadioButton3 (reported as 外径), the outlet shrinks by 0.8·T on each side and every
        ' base half-width shrinks by 0.2·T. Otherwise everything grows by 0.2·T per side. With T =
        ' 2 and A = 100, NA is 96.8 in the first case and 100.8 in the second; an X1 of 150
        ' becomes 149.6 or 150.4.
        If RadioButton3.Checked = True Then
            NA = Val(TxtA.Text) - (0.8 * Thick * 2)
            NB = Val(TxtB.Text) - (0.8 * Thick * 2)
            NX1 = Val(TxtX1.Text) - (0.2 * Thick)
            NX2 = Val(TxtX2.Text) - (0.2 * Thick)
            NY1 = Val(TxtY1.Text) - (0.2 * Thick)
            NY2 = Val(TxtY2.Text) - (0.2 * Thick)
        Else
            NA = Val(TxtA.Text) + (0.2 * Thick * 2)
            NB = Val(TxtB.Text) + (0.2 * Thick * 2)
            NX1 = Val(TxtX1.Text) + (0.2 * Thick)
            NX2 = Val(TxtX2.Text) + (0.2 * Thick)
            NY1 = Val(TxtY1.Text) + (0.2 * Thick)
            NY2 = Val(TxtY2.Text) + (0.2 * Thick)
        End If
        ' X and Y are the adjusted full base side lengths. They form the first edge of every face
        ' and are printed in the report.
        X = NX1 + NX2
        Y = NY1 + NY2
        Dim H1, H2 As Double
        ' Tilting the outlet by CR raises one end by half its length times sin(CR) and lowers the
        ' other by the same amount. Hight 200, NA 100 and CR 30° give H1 = 225 and H2 = 175; with
        ' C = 0 both equal Hight.
        H1 = Hight + NA * System.Math.Sin(CR) / 2
        H2 = Hight - NA * System.Math.Sin(CR) / 2
        ' Each base corner is given as the pair of half-widths that meet there: corner 0 uses
        ' NX1/NY1, corner 1 uses NX2/NY1, corner 2 uses NX2/NY2 and corner 3 uses NX1/NY2.
        X0 = NX1
        Y0 = NY1

        X1_Renamed = NX2
        Y1_Renamed = NY1

        X2_Renamed = NX2
        Y2_Renamed = NY2

        X3 = NX1
        Y3 = NY2

        ' Sd(i, j) is the straight 3D length from base corner i to outlet corner j. The horizontal
        ' offsets combine a base half-width with ±NA·cos(CR)/2 (the outlet length seen from above)
        ' and ±NB/2, and the height is H1 or H2 depending on the outlet end. Row and column 0 stay
        ' unused, and the twelve entries filled are exactly those the two fold options read.
        ' Example: X0 = 150, Y0 = 100, NA·cos/2 = 43.3, NB/2 = 40 and H1 = 225 give √(106.7² + 60²
        ' + 225²) ≈ 256.1.
        Sd(1, 1) = System.Math.Sqrt((X0 - NA * System.Math.Cos(CR) / 2) ^ 2 + (Y0 - NB / 2) ^ 2 + H1 ^ 2)
        Sd(1, 2) = System.Math.Sqrt((X0 + NA * System.Math.Cos(CR) / 2) ^ 2 + (Y0 - NB / 2) ^ 2 + H2 ^ 2)
        Sd(1, 4) = System.Math.Sqrt((X0 - NA * System.Math.Cos(CR) / 2) ^ 2 + (Y0 + NB / 2) ^ 2 + H1 ^ 2)

        Sd(2, 2) = System.Math.Sqrt((X1_Renamed - NA * System.Math.Cos(CR) / 2) ^ 2 + (Y1_Renamed - NB / 2) ^ 2 + H2 ^ 2)
        Sd(2, 1) = System.Math.Sqrt((X1_Renamed + NA * System.Math.Cos(CR) / 2) ^ 2 + (Y1_Renamed - NB / 2) ^ 2 + H1 ^ 2)
        Sd(2, 3) = System.Math.Sqrt((X1_Renamed - NA * System.Math.Cos(CR) / 2) ^ 2 + (Y1_Renamed + NB / 2) ^ 2 + H2 ^ 2)

        Sd(3, 3) = System.Math.Sqrt((X2_Renamed - NA * System.Math.Cos(CR) / 2) ^ 2 + (Y2_Renamed - NB / 2) ^ 2 + H2 ^ 2)
        Sd(3, 2) = System.Math.Sqrt((X2_Renamed - NA * System.Math.Cos(CR) / 2) ^ 2 + (Y2_Renamed + NB / 2) ^ 2 + H2 ^ 2)
        Sd(3, 4) = System.Math.Sqrt((X2_Renamed + NA * System.Math.Cos(CR) / 2) ^ 2 + (Y2_Renamed - NB / 2) ^ 2 + H1 ^ 2)

        Sd(4, 4) = System.Math.Sqrt((X3 - NA * System.Math.Cos(CR) / 2) ^ 2 + (Y3 - NB / 2) ^ 2 + H1 ^ 2)
        Sd(4, 3) = System.Math.Sqrt((X3 + NA * System.Math.Cos(CR) / 2) ^ 2 + (Y3 - NB / 2) ^ 2 + H2 ^ 2)
        Sd(4, 1) = System.Math.Sqrt((X3 - NA * System.Math.Cos(CR) / 2) ^ 2 + (Y3 + NB / 2) ^ 2 + H1 ^ 2)

        ' RadioButton2 (report option b) uses point 0 to point 3 of each face as the fold line;
        ' option a uses point 1 to point 2. In both options the face's base edge runs from (0,0)
        ' to (side,0), and two Zahyou_Keisan calls place the other two points. Each call returns a
        ' point in Ans1/Ans2 and a value in Ans4 that is added to Area. Ans3 from the first call
        ' is passed negated into the second call.
        If RadioButton2.Checked = True Then
            XX(0, 0) = 0
            YY(0, 0) = 0
            XX(0, 1) = X
            YY(0, 1) = 0
            ' The first call takes base side X with slant lengths Sd(1,2) and Sd(2,2), and its
            ' point becomes point 3 of face 0. The second call starts from the shared length
            ' Sd(1,2).
            Call Zahyou_Keisan2(X, Sd(1, 2), Sd(2, 2), 0, 0, 0)
            Dotp = Ans3
            Area = Ans4
            XX(0, 3) = Ans1
            YY(0, 3) = Ans2
            Call Zahyou_Keisan2(Sd(1, 2), Sd(1, 1), NA, -Dotp, 0, 0)
            Area = Area + Ans4
            XX(0, 2) = Ans1
            YY(0, 2) = Ans2

            ' Dotp is zeroed between faces, although each first call passes a literal 0 rather
            ' than Dotp.
            Dotp = 0
            XX(1, 0) = 0
            YY(1, 0) = 0
            XX(1, 1) = Y
            YY(1, 1) = 0
            ' Face 1 uses base side Y and outlet side NB in the same two-call pattern.
            Call Zahyou_Keisan2(Y, Sd(2, 3), Sd(3, 3), 0, 0, 0)
            Dotp = Ans3
            Area = Area + Ans4
            XX(1, 3) = Ans1
            YY(1, 3) = Ans2
            Call Zahyou_Keisan2(Sd(2, 3), Sd(2, 2), NB, -Dotp, 0, 0)
            Area = Area + Ans4
            XX(1, 2) = Ans1
            YY(1, 2) = Ans2

            Dotp = 0
            XX(2, 0) = 0
            YY(2, 0) = 0
            XX(2, 1) = X
            YY(2, 1) = 0
            Call Zahyou_Keisan2(X, Sd(3, 4), Sd(4, 4), 0, 0, 0)
            Dotp = Ans3
            Area = Area + Ans4
            XX(2, 3) = Ans1
            YY(2, 3) = Ans2
            Call Zahyou_Keisan2(Sd(3, 4), Sd(3, 3), NA, -Dotp, 0, 0)
            Area = Area + Ans4
            XX(2, 2) = Ans1
            YY(2, 2) = Ans2

            Dotp = 0
            XX(3, 0) = 0
            YY(3, 0) = 0
            XX(3, 1) = Y
            YY(3, 1) = 0
            ' Face 3 ends on Sd(1,1), the slant length that face 0's second call used, which
            ' closes the ring of faces.
            Call Zahyou_Keisan2(Y, Sd(4, 1), Sd(1, 1), 0, 0, 0)
            Dotp = Ans3
            Area = Area + Ans4
            XX(3, 3) = Ans1
            YY(3, 3) = Ans2
            Call Zahyou_Keisan2(Sd(4, 1), Sd(4, 4), NB, -Dotp, 0, 0)
            Area = Area + Ans4
            XX(3, 2) = Ans1
            YY(3, 2) = Ans2

        Else

            ' In option a, the first call also passes the side length as its fifth argument and
            ' its point becomes point 2. The second call's point becomes point 3, the reverse of
            ' option b.
            XX(0, 0) = 0
            YY(0, 0) = 0
            XX(0, 1) = X
            YY(0, 1) = 0
            Call Zahyou_Keisan1(X, Sd(2, 1), Sd(1, 1), 0, X, 0)
            Dotp = Ans3
            Area = Ans4
            XX(0, 2) = Ans1
            YY(0, 2) = Ans2
            Call Zahyou_Keisan1(Sd(2, 1), Sd(2, 2), NA, -Dotp, X, 0)
            Area = Area + Ans4
            XX(0, 3) = Ans1
            YY(0, 3) = Ans2

            Dotp = 0
            XX(1, 0) = 0
            YY(1, 0) = 0
            XX(1, 1) = Y
            YY(1, 1) = 0
            Call Zahyou_Keisan1(Y, Sd(3, 2), Sd(2, 2), 0, Y, 0)
            Dotp = Ans3
            Area = Area + Ans4
            XX(1, 2) = Ans1
            YY(1, 2) = Ans2
            Call Zahyou_Keisan1(Sd(3, 2), Sd(3, 3), NB, -Dotp, Y, 0)
            Area = Area + Ans4
            XX(1, 3) = Ans1
            YY(1, 3) = Ans2

            Dotp = 0
            XX(2, 0) = 0
            YY(2, 0) = 0
            XX(2, 1) = X
            YY(2, 1) = 0
            Call Zahyou_Keisan1(X, Sd(4, 3), Sd(3, 3), 0, X, 0)
            Dotp = Ans3
            Area = Area + Ans4
            XX(2, 2) = Ans1
            YY(2, 2) = Ans2
            Call Zahyou_Keisan1(Sd(4, 3), Sd(4, 4), NA, -Dotp, X, 0)
            Area = Area + Ans4
            XX(2, 3) = Ans1
            YY(2, 3) = Ans2

            Dotp = 0
            XX(3, 0) = 0
            YY(3, 0) = 0
            XX(3, 1) = Y
            YY(3, 1) = 0
            ' Face 3 ends on Sd(1,1), the length face 0's first call started from, which closes
            ' the ring.
            Call Zahyou_Keisan1(Y, Sd(1, 4), Sd(4, 4), 0, Y, 0)
            Dotp = Ans3
            Area = Area + Ans4
            XX(3, 2) = Ans1
            YY(3, 2) = Ans2
            Call Zahyou_Keisan1(Sd(1, 4), Sd(1, 1), NB, -Dotp, Y, 0)
            Area = Area + Ans4
            XX(3, 3) = Ans1
            YY(3, 3) = Ans2
        End If


        ' WeigthCalc runs only after Area is final; its Weigth is printed below divided by 1000.
        Call WeigthCalc()
        ' Faces are chained into one flat pattern. XNe/YNe is the offset added to each rotated
        ' segment, and CNe carries a value derived from RotationAng between faces. All three start
        ' at 0, so face 0 is placed without any shift.
        CNe = 0
        XNe = 0
        YNe = 0
        ' Each face yields five segments at index (I, 0..4): base edge 0→1, edge 0→2, edge 2→3,
        ' edge 1→3 and the fold line. Rotation reads the segment ends from Xa11..Ya21, and the
        ' values left there afterwards are taken as its result before the XNe/YNe shift is added.
        For I_Renamed = 0 To 3
            Xa11 = XX(I_Renamed, 0)
            Ya11 = YY(I_Renamed, 0)
            Xa21 = XX(I_Renamed, 1)
            Ya21 = YY(I_Renamed, 1)

            ' Segment 0 is the face's base edge; its placed end point becomes the next face's
            ' offset.
            Call Rotation()
            X1(I_Renamed, 0) = Xa11 + XNe
            Y1(I_Renamed, 0) = Ya11 + YNe
            X2(I_Renamed, 0) = Xa21 + XNe
            Y2(I_Renamed, 0) = Ya21 + YNe

            Xa11 = XX(I_Renamed, 0)
            Ya11 = YY(I_Renamed, 0)
            Xa21 = XX(I_Renamed, 2)
            Ya21 = YY(I_Renamed, 2)
            Call Rotation()
            X1(I_Renamed, 1) = Xa11 + XNe
            Y1(I_Renamed, 1) = Ya11 + YNe
            X2(I_Renamed, 1) = Xa21 + XNe
            Y2(I_Renamed, 1) = Ya21 + YNe

            Xa11 = XX(I_Renamed, 2)
            Ya11 = YY(I_Renamed, 2)
            Xa21 = XX(I_Renamed, 3)
            Ya21 = YY(I_Renamed, 3)
            Call Rotation()
            X1(I_Renamed, 2) = Xa11 + XNe
            Y1(I_Renamed, 2) = Ya11 + YNe
            X2(I_Renamed, 2) = Xa21 + XNe
            Y2(I_Renamed, 2) = Ya21 + YNe

            Xa11 = XX(I_Renamed, 1)
            Ya11 = YY(I_Renamed, 1)
            Xa21 = XX(I_Renamed, 3)
            Ya21 = YY(I_Renamed, 3)
            Call Rotation()
            X1(I_Renamed, 3) = Xa11 + XNe
            Y1(I_Renamed, 3) = Ya11 + YNe
            X2(I_Renamed, 3) = Xa21 + XNe
            Y2(I_Renamed, 3) = Ya21 + YNe
            ' Segment 4 is the fold line, from point 0 to 3 for option b or from point 1 to 2 for
            ' option a. It matches the dashed line Button3_Click draws.
            If RadioButton2.Checked = True Then
                Xa11 = XX(I_Renamed, 0)
                Ya11 = YY(I_Renamed, 0)
                Xa21 = XX(I_Renamed, 3)
                Ya21 = YY(I_Renamed, 3)
                Call Rotation()
                X1(I_Renamed, 4) = Xa11 + XNe
                Y1(I_Renamed, 4) = Ya11 + YNe
                X2(I_Renamed, 4) = Xa21 + XNe
                Y2(I_Renamed, 4) = Ya21 + YNe
            Else
                Xa11 = XX(I_Renamed, 1)
                Ya11 = YY(I_Renamed, 1)
                Xa21 = XX(I_Renamed, 2)
                Ya21 = YY(I_Renamed, 2)
                Call Rotation()
                X1(I_Renamed, 4) = Xa11 + XNe
                Y1(I_Renamed, 4) = Ya11 + YNe
                X2(I_Renamed, 4) = Xa21 + XNe
                Y2(I_Renamed, 4) = Ya21 + YNe
            End If
            ' This prepares face I + 1: its offset becomes the end of this face's placed base
            ' edge. CNe becomes the difference between RotationAng applied to this face's placed
            ' segment 3 and to the next face's unplaced 0→2 edge.
            If I_Renamed < 3 Then
                XNe = X2(I_Renamed, 0)
                YNe = Y2(I_Renamed, 0)
                Xa11 = X1(I_Renamed, 3)
                Ya11 = Y1(I_Renamed, 3)
                Xa21 = X2(I_Renamed, 3)
                Ya21 = Y2(I_Renamed, 3)
                Call RotationAng()
                ' D1 keeps the first result because the second RotationAng call overwrites CNe.
                D1 = CNe

                Xa11 = XX(I_Renamed + 1, 0)
                Ya11 = YY(2, 0)
                Xa21 = XX(I_Renamed + 1, 2)
                Ya21 = YY(I_Renamed + 1, 2)
                Call RotationAng()
                CNe = D1 - CNe

            End If
        Next I_Renamed
        ' Finds the bounding box of the placed pattern. The subtraction below moves the box corner
        ' to the origin, so drawing coordinates start at 0.
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000
        For R1 = 0 To 3
            For R2 = 0 To 3
                If X1(R1, R2) > XMAX Then XMAX = X1(R1, R2)
                If Y1(R1, R2) > YMAX Then YMAX = Y1(R1, R2)
                If X1(R1, R2) < XMIN Then XMIN = X1(R1, R2)
                If Y1(R1, R2) < YMIN Then YMIN = Y1(R1, R2)
                If X2(R1, R2) > XMAX Then XMAX = X2(R1, R2)
                If Y2(R1, R2) > YMAX Then YMAX = Y2(R1, R2)
                If X2(R1, R2) < XMIN Then XMIN = X2(R1, R2)
                If Y2(R1, R2) < YMIN Then YMIN = Y2(R1, R2)
            Next R2
        Next R1
        For R1 = 0 To 3
            For R2 = 0 To 3
                X1(R1, R2) = X1(R1, R2) - XMIN
                Y1(R1, R2) = Y1(R1, R2) - YMIN
                X2(R1, R2) = X2(R1, R2) - XMIN
                Y2(R1, R2) = Y2(R1, R2) - YMIN
            Next R2
        Next R1
        ' The pattern size gets a margin of 4 on each axis, and Red is the larger side divided by
        ' 100. For example, 796 × 500 becomes 800 × 504, giving Red = 8.
        LENGXX = XMAX - XMIN
        WIDEXX = YMAX - YMIN
        LENGXX = LENGXX + 4
        WIDEXX = WIDEXX + 4
        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If

        ArcCount = 0
        PicCount = 3
        LineCount = 4

        ' A zero Area is reported as error 6 before any file is opened, so neither temp file is
        ' touched and CC is not set.
        If Area = 0 Then
            Err.Number = 6
            GoTo Err_Renamed
        End If

        ' Writes a readable report to file 1 under Pathf: the raw entries, the option letters,
        ' area in cm² (mm² / 100, so 123456 prints as 1235), mass, the adjusted NA/NB and a table
        ' of slant and fold lengths.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　台形台斜断展開データ（変心可）　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.角幅  mm                 X1= " & TxtX1.Text)
        PrintLine(1, TAB(20), "2.角幅  mm                 X2= " & TxtX2.Text)
        PrintLine(1, TAB(20), "3.角幅  mm                 Y1= " & TxtY1.Text)
        PrintLine(1, TAB(20), "4.角幅  mm                 Y2= " & TxtY2.Text)
        ' Print adds no line break, so the 外径/内径 tag lands on the same line as A.
        Print(1, TAB(20), "5.排出口mm                  A= " & TxtA.Text)
        If RadioButton3.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "                            B= " & TxtB.Text)
        PrintLine(1, TAB(20), "6.高さ  mm                  H= " & TxtH.Text)

        PrintLine(1, TAB(20), "7.角度  °                  C= " & TxtC.Text)
        PrintLine(1, TAB(20), "8.板厚                      T= " & TxtT.Text)
        If RadioButton2.Checked = True Then
            PrintLine(1, TAB(20), "9.折曲線位置                 : b")
        Else
            PrintLine(1, TAB(20), "9.折曲線位置                 : a")
        End If

        ' Format with "#######0" rounds to a whole number, and "####0.##" prints at most two
        ' decimals.
        PrintLine(1, TAB(20), "・展開面積  cm2          Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")


        PrintLine(1, TAB(20), "・辺の長さ　mm              X= " & X)
        PrintLine(1, TAB(20), "                            Y= " & Y)
        PrintLine(1, TAB(20), "・作図時の排出口mm         DA= " & NA)
        PrintLine(1, TAB(20), "                           DB= " & NB)
        PrintLine(1)
        PrintLine(1, TAB(30), " 稜線長さ 折曲線長さ")
        PrintLine(1, TAB(20), " No.", TAB(30), "Rx (mm) Ry (mm)")
        ' Each row prints two Sd entries for one face. Row 4 wraps back to corner 1: option b
        ' prints Sd(1,1) and Sd(4,1), option a prints Sd(4,4) and Sd(1,4).
        If RadioButton2.Checked = True Then
            I1 = 0
            Do While I1 < 4
                If I1 < 3 Then
                    Print(1, TAB(20), Format(I1 + 1, "##0"))
                    Print(1, TAB(30), Format(Sd(I1 + 2, I1 + 2), "####0.0"))
                    PrintLine(1, TAB(50), Format(Sd(I1 + 1, I1 + 2), "####0.0"))
                Else
                    Print(1, TAB(20), Format(I1 + 1, "##0"))
                    Print(1, TAB(30), Format(Sd(1, 1), "####0.0"))
                    PrintLine(1, TAB(50), Format(Sd(I1 + 1, 1), "####0.0"))
                End If
                I1 = I1 + 1
            Loop
        Else
            I1 = 0
            Do While I1 < 4
                If I1 < 3 Then
                    Print(1, TAB(20), Format(I1 + 1, "##0"))
                    Print(1, TAB(30), Format(Sd(I1 + 1, I1 + 1), "####0.0"))
                    PrintLine(1, TAB(50), Format(Sd(I1 + 2, I1 + 1), "####0.0"))
                Else
                    Print(1, TAB(20), Format(I1 + 1, "##0"))
                    Print(1, TAB(30), Format(Sd(I1 + 1, I1 + 1), "####0.0"))
                    PrintLine(1, TAB(50), Format(Sd(1, I1 + 1), "####0.0"))
                End If
                I1 = I1 + 1
            Loop
        End If
        FileClose(1)


        ' Print_C runs after the report file is closed. Setting CC to 1 then unlocks
        ' Button3_Click.
        Call Print_C()
        CC = 1
        ' The save record holds the form name, the values 2 and 9, one 1/0 pair for each radio
        ' group, then nine index/value pairs. Indices 0–8 match the Case numbers
        ' FKakusu3_Activated uses for the text fields.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FKakusu3")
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
        PrintLine(1, TxtC.Text)
        PrintLine(1, 8)
        PrintLine(1, TxtT.Text)


        FileClose(1)
        ' File_S is set only when the whole calculation succeeds; the error path skips it.
        File_S = 1
        Exit Sub
Err_Renamed:
        ' Err.Number 6 here means the forced zero-area case. Focus returns to the first input.
        Err_Message(Err.Number)
        TxtX1.Focus()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_Renamed

        Dim I1 As Short
        ' DOut_Check sets Flagp to say whether output may go ahead. With CC = 0 (no calculation
        ' yet, or the sketch has overwritten the arrays), CalCheck runs instead and nothing is
        ' drawn.
        Call DOut_Check()
        If Flagp = False Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        ' Only row 0 of these arrays is used: ten outline line equations and their ten crossing
        ' points.
        ReDim Ac(3, 9)
        ReDim Bc(3, 9)
        ReDim HXX(3, 9)
        ReDim HYY(3, 9)
        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"
        ' The outer outline is drawn in order: the four base edges (segment 0 of each face), then
        ' the outer edges back across faces 3 to 0, then face 0's segment 1. After each line,
        ' DXF_Katamuki_2 (first five) or DXF_Katamuki_1 (last five) leaves Aconst/Bconst, which is
        ' stored at that outline position.
        X1t = X1(0, 0)
        Y1t = Y1(0, 0)
        X2t = X2(0, 0)
        Y2t = Y2(0, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 0) = Aconst
        Bc(0, 0) = Bconst
        X1t = X1(1, 0)
        Y1t = Y1(1, 0)
        X2t = X2(1, 0)
        Y2t = Y2(1, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 1) = Aconst
        Bc(0, 1) = Bconst
        X1t = X1(2, 0)
        Y1t = Y1(2, 0)
        X2t = X2(2, 0)
        Y2t = Y2(2, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 2) = Aconst
        Bc(0, 2) = Bconst
        X1t = X1(3, 0)
        Y1t = Y1(3, 0)
        X2t = X2(3, 0)
        Y2t = Y2(3, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 3) = Aconst
        Bc(0, 3) = Bconst

        X1t = X1(3, 3)
        Y1t = Y1(3, 3)
        X2t = X2(3, 3)
        Y2t = Y2(3, 3)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 4) = Aconst
        Bc(0, 4) = Bconst
        X1t = X1(3, 2)
        Y1t = Y1(3, 2)
        X2t = X2(3, 2)
        Y2t = Y2(3, 2)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 5) = Aconst
        Bc(0, 5) = Bconst
        X1t = X1(2, 2)
        Y1t = Y1(2, 2)
        X2t = X2(2, 2)
        Y2t = Y2(2, 2)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 6) = Aconst
        Bc(0, 6) = Bconst
        X1t = X1(1, 2)
        Y1t = Y1(1, 2)
        X2t = X2(1, 2)
        Y2t = Y2(1, 2)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 7) = Aconst
        Bc(0, 7) = Bconst
        X1t = X1(0, 2)
        Y1t = Y1(0, 2)
        X2t = X2(0, 2)
        Y2t = Y2(0, 2)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 8) = Aconst
        Bc(0, 8) = Bconst

        X1t = X1(0, 1)
        Y1t = Y1(0, 1)
        X2t = X2(0, 1)
        Y2t = Y2(0, 1)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(0, 9) = Aconst
        Bc(0, 9) = Bconst
        ' Segment 1 of faces 1–3 is drawn without storing a line equation, so these edges take no
        ' part in the polygon below.
        X1t = X1(1, 1)
        Y1t = Y1(1, 1)
        X2t = X2(1, 1)
        Y2t = Y2(1, 1)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X1(2, 1)
        Y1t = Y1(2, 1)
        X2t = X2(2, 1)
        Y2t = Y2(2, 1)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X1(3, 1)
        Y1t = Y1(3, 1)
        X2t = X2(3, 1)
        Y2t = Y2(3, 1)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        ' One dashed fold line per face, using the same endpoints as segment 4 of that option.
        For I1 = 0 To 3
            If RadioButton2.Checked = True Then
                X1t = X1(I1, 0)
                Y1t = Y1(I1, 0)
                X2t = X2(I1, 2)
                Y2t = Y2(I1, 2)
            Else
                X1t = X2(I1, 0)
                Y1t = Y2(I1, 0)
                X2t = X2(I1, 1)
                Y2t = Y2(I1, 1)
            End If
            Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        Next I1
        ' Layer 0-1 receives a closed polygon through the crossing points of consecutive outline
        ' lines.
        Layer = "0-1"
        For I1 = 0 To 8
            HXX(0, I1) = (Bc(0, I1 + 1) - Bc(0, I1)) / (Ac(0, I1) - Ac(0, I1 + 1) - (Ac(0, I1) - Ac(0, I1 + 1) = 0) * 0.00000001)
            HYY(0, I1) = Ac(0, I1 + 1) * HXX(0, I1) + Bc(0, I1 + 1)
        Next I1
        ' After the loop I1 is 9, so this crosses the last outline line with the first.
        HXX(0, I1) = (Bc(0, 0) - Bc(0, I1)) / (Ac(0, I1) - Ac(0, 0) - (Ac(0, I1) - Ac(0, 0) = 0) * 0.00000001)
        HYY(0, I1) = Ac(0, 0) * HXX(0, I1) + Bc(0, 0)
        For I1 = 0 To 8
            X1t = HXX(0, I1)
            Y1t = HYY(0, I1)
            X2t = HXX(0, I1 + 1)
            Y2t = HYY(0, I1 + 1)
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next I1
        ' This closing side runs from point 9 back to point 0.
        X1t = HXX(0, I1)
        Y1t = HYY(0, I1)
        X2t = HXX(0, 0)
        Y2t = HYY(0, 0)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub
Err_Renamed:
        Err_Message(Err.Number)
    End Sub

    Private Sub FKakusu3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The diagram loads relative to Path, and this handler has no error trap, so a missing
        ' image raises here. TxtT starts from the shared TxtTg value.
        PictureBox1.Image = Image.FromFile(Path & "manual/kakusu3.gif")
        TxtT.Text = TxtTg
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        ' Calc receives the field's TabIndex and text. FKakusu3_Activated later writes Cald back
        ' into the field whose Case matches Index. The other label handlers do the same for their
        ' fields.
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

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click
        Index = TxtY2.TabIndex
        Cald = TxtY2.Text
        Call Calc()

    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtA.TabIndex
        Cald = TxtA.Text
        Call Calc()

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtB.TabIndex
        Cald = TxtB.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()

    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Call Calc()

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()

    End Sub

    Private Sub FKakusu3_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The Case numbers assume the TabIndex values stored by the label handlers: 0 TxtX1, 1
        ' TxtX2, 2 TxtY1, 3 TxtY2, 4 TxtA, 5 TxtB, 6 TxtH, 7 TxtC, 8 TxtT. Cases 9 and 10 convert
        ' Cald and Caldr to Boolean for the two radio pairs.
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
                TxtA.Text = Cald
                TxtA.Focus()
            Case 5
                TxtB.Text = Cald
                TxtB.Focus()
            Case 6
                TxtH.Text = Cald
                TxtH.Focus()
            Case 7
                TxtC.Text = Cald
                TxtC.Focus()
            Case 8
                TxtT.Text = Cald
                TxtT.Focus()
            Case 9
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 10
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
        End Select
        ' Index 99 matches no Case, so later activations leave the fields alone until a label
        ' click sets Index again.
        Cald = "0"
        Index = 99

    End Sub

    Private Sub TxtA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        ' The text makes a round trip through the shared Atai. Go_Calc may rewrite it, and the
        ' result replaces the field's text on every focus loss; the other LostFocus handlers work
        ' the same way.
        Atai = TxtA.Text
        Call Go_Calc()
        TxtA.Text = Atai

    End Sub
    Private Sub TxtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text
        Call Go_Calc()
        TxtB.Text = Atai
    End Sub
    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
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

    Private Sub FKakusu3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' MFlag picks the hint Go_Massage puts in Massage: 9 for the form, 1 for labels, 2 or 3
        ' for text boxes (3 only for TxtX1 and TxtY1), and 5 for the picture.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    Private Sub TxtA_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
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

    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label11_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Fills row 0 of X1/Y1/X2/Y2 with fourteen plan-view segments: the base rectangle (0–3), the
    ''' outlet rectangle centred at (X1, Y1) (4–7), four corner connectors (8–11) and two centre
    ''' lines (12–13). This replaces what Button1_Click computed.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim X11, X12, Y11, Y12 As Double
        Dim RX, RY As Double
        Dim Xn1, Xn2, Yn1, Yn2, DH, D1 As Double
        Fk.Hide()
        Hight = Val(TxtH.Text)
        X11 = Val(TxtX1.Text)
        Y11 = Val(TxtY1.Text)
        X12 = Val(TxtX2.Text)
        Y12 = Val(TxtY2.Text)
        A = Val(TxtA.Text)
        B = Val(TxtB.Text)
        C = Val(TxtC.Text)
        ' The outlet length is taken as seen from above: A = 200 at C = 60° becomes 100.
        A = A * Math.Cos(C * 3.14159265358979 / 180)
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
        Red = 1
        ' D1 < 0 means the outlet reaches past the base's left edge. RX then spans from the
        ' outlet's left end to whichever right edge, base or outlet, lies further out. With X11 =
        ' 150, X12 = 150 and A = 400: D1 = −50, Xn1 = 350 and Xn2 = 300, so RX = 50 + 350 = 400.
        D1 = X11 - (A / 2)
        Xn1 = X11 + (A / 2)
        Xn2 = X11 + X12
        If Xn2 > Xn1 Then
            If D1 < 0 Then
                RX = -D1 + Xn2
            Else
                RX = Xn2
            End If
        Else
            If D1 < 0 Then
                RX = -D1 + Xn1
            Else
                RX = Xn1
            End If
        End If
        ' The same extent logic runs along Y with DH, B and Y12.
        DH = Y11 - (B / 2)
        Yn1 = Y11 + (B / 2)
        Yn2 = Y11 + Y12
        If Yn2 > Yn1 Then
            If DH < 0 Then
                RY = -DH + Yn2
            Else
                RY = Yn2
            End If
        Else
            If DH < 0 Then
                RY = -DH + Yn1
            Else
                RY = Yn1
            End If
        End If
        ' Red is the larger extent divided by 250, so an extent of 400 gives 1.6. With Hight = 0
        ' it stays 1.
        If Hight <> 0 Then
            If RX > RY Then
                Red = RX / 250
            Else
                Red = RY / 250
            End If
        End If
        Kaiten = 0
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 100
        H(0) = 100
        Startangle(0) = 0.0F
        Sweepangle(0) = 0.0F
        X1(0, 0) = 0
        Y1(0, 0) = 0
        X2(0, 0) = X11 + X12
        Y2(0, 0) = 0
        X1(0, 1) = 0
        Y1(0, 1) = Y11 + Y12
        X2(0, 1) = X11 + X12
        Y2(0, 1) = Y11 + Y12
        X1(0, 2) = 0
        Y1(0, 2) = 0
        X2(0, 2) = 0
        Y2(0, 2) = Y11 + Y12

        X1(0, 3) = X11 + X12
        Y1(0, 3) = 0
        X2(0, 3) = X11 + X12
        Y2(0, 3) = Y11 + Y12

        X1(0, 4) = X11 - (A / 2)
        Y1(0, 4) = Y11 + B / 2
        X2(0, 4) = X11 + (A / 2)
        Y2(0, 4) = Y11 + B / 2

        X1(0, 5) = X11 - (A / 2)
        Y1(0, 5) = Y11 - B / 2
        X2(0, 5) = X11 + (A / 2)
        Y2(0, 5) = Y11 - B / 2

        X1(0, 6) = X11 - (A / 2)
        Y1(0, 6) = Y11 + B / 2
        X2(0, 6) = X11 - (A / 2)
        Y2(0, 6) = Y11 - B / 2

        X1(0, 7) = X11 + (A / 2)
        Y1(0, 7) = Y11 + B / 2
        X2(0, 7) = X11 + (A / 2)
        Y2(0, 7) = Y11 - B / 2

        X1(0, 8) = X1(0, 0)
        Y1(0, 8) = Y1(0, 0)
        X2(0, 8) = X1(0, 5)
        Y2(0, 8) = Y1(0, 5)

        X1(0, 9) = X1(0, 1)
        Y1(0, 9) = Y1(0, 1)
        X2(0, 9) = X1(0, 4)
        Y2(0, 9) = Y1(0, 4)

        X1(0, 10) = X2(0, 0)
        Y1(0, 10) = Y2(0, 0)
        X2(0, 10) = X2(0, 7)
        Y2(0, 10) = Y2(0, 7)

        X1(0, 11) = X2(0, 1)
        Y1(0, 11) = Y2(0, 1)
        X2(0, 11) = X2(0, 4)
        Y2(0, 11) = Y2(0, 4)

        X1(0, 12) = 0
        Y1(0, 12) = Y11
        ' The X centre line runs to the base edge or the outlet end, whichever is further; the Y
        ' centre line below does the same.
        If A / 2 > X12 Then
            X2(0, 12) = X11 + (A / 2)
        Else
            X2(0, 12) = X11 + X12
        End If
        Y2(0, 12) = Y11

        X1(0, 13) = X11
        Y1(0, 13) = 0
        X2(0, 13) = X11
        If B / 2 > Y12 Then
            Y2(0, 13) = Y11 + B / 2
        Else
            Y2(0, 13) = Y11 + Y12
        End If
        Dim I As Short
        ' Shifts every X by −D1 (and every Y by −DH below) so no coordinate is negative: with D1 =
        ' −50, every X gains 50.
        If D1 < 0 Then
            For I = 0 To 13
                X1(0, I) = X1(0, I) - D1
                X2(0, I) = X2(0, I) - D1
            Next I
        End If
        If DH < 0 Then
            For I = 0 To 13
                Y1(0, I) = Y1(0, I) - DH
                Y2(0, I) = Y2(0, I) - DH
            Next I
        End If
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 11
        DotCounts = 13

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

End Class
