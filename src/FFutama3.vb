''' <summary>
''' Builds the flat development of a sheet part that runs from a rectangular A×B opening centred on
''' the origin to a round opening D centred X/2 along x, with rise H, split into S divisions. 計算
''' (Button1) triangulates the surface, unfolds four fans of triangles into XX/YY and chains them
''' into the segment arrays X1/Y1/X2/Y2. It then writes BANKIN.TMP and SAVE.TMP; 出力 (Button3) turns
''' the segments into DXF lines plus an outline built from line intersections. Helper routines hand
''' results back through shared variables such as Ans1–Ans4, Xa11…/CNe and Aconst/Bconst. CC must be
''' nonzero before output, and the preview (KEIJYOU) reuses X1…Y2 and clears CC.
''' </summary>
Public Class FFutama3
    '----------------------------------------------------------閉じるボタン
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    '----------------------------------------------------------計算ボタン
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        '標準型エラーメッセージの表示
        On Error GoTo BANKIERR
        ' The stages below run in a fixed order, each filling arrays that the next indexes by
        ' Sepa. The traced examples assume Sepa = 12, which puts the quarter boundaries at 3, 6
        ' and 9.
        Dim X, D, A, B, LA, LD, X_1, DA, LLab As Double
        ' Bounds such as Sepa/4 are Double and are rounded to Short when used as loop limits, so
        ' the index patterns described below hold exactly only when Sepa is a multiple of 4.
        Dim I, J, N As Short
        Dim θ, rp As Double
        Area = 0#
        ' Sepa comes straight from TxtS through Val, so every array below is sized from it; text
        ' with no leading number gives 0.
        Sepa = Val(TxtS.Text)
        ' CP holds 2·Sepa + 1 true lengths, and XX_1/YY1 hold the unrolled strip points up to
        ' index 2·Sepa + 2.
        Dim CP(Sepa * 2), XX_1(2.5 * Sepa + 4), YY1(2.5 * Sepa + 4) As Double
        Dim DeltaAng(Sepa * 2 + 1) As Double
        Dim XXA(Sepa * 2), XXA1(Sepa * 2), YYA(Sepa * 2) As Double
        Dim DeltaUL3(Sepa), LL(Sepa + 3) As Double
        ' Row 0 of Xza/Yza is the circle through the rectangle's corners and row 1 is the round;
        ' rows 0–3 of XX/YY take the four unfolded fans.
        ReDim Xza(1, Sepa + 1), Yza(1, Sepa + 1)
        ReDim XX(3, Sepa), YY(3, Sepa)
        ' The arc arrays get a single placeholder entry, and ArcCount is set to 0 further down.
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        D = Val(TxtD.Text)
        A = Val(TxtA.Text)
        B = Val(TxtB.Text)

        ' 外径 shrinks A and B by 0.8·t and D by t, while 内径 grows A and B by 0.2·t and D by t. For
        ' example, A = 300 with t = 5 becomes 296 or 301.
        If RadioButton1.Checked = True Then
            A = A - Thick * 0.8
            B = B - Thick * 0.8
            D = D - Thick
        Else
            A = A + Thick * 0.2
            B = B + Thick * 0.2
            D = D + Thick
        End If

        ' X is the rectangle's diagonal, used as the diameter of the circle through its corners: A
        ' = 300, B = 400 gives X = 500. LA and LD split the circumferences πX and πD into Sepa
        ' equal arcs, and DA is the matching angle step.
        X = Math.Sqrt(A ^ 2 + B ^ 2)
        LA = X * Math.PI / Sepa
        LD = D * Math.PI / Sepa
        ' X_1 is half the centre distance, so the round's centre sits at (X_1, 0).
        X_1 = Val(TxtX.Text) / 2
        DA = 2 * Math.PI / Sepa
        ' DC = Sepa/2 + 4, which is 10 for Sepa = 12. The pairing loops therefore stop at I = DC −
        ' 2 and read up to index DC − 1 = Sepa/2 + 3, the last fan point of a row.
        DC = (Sepa / 4 + 2) * 2 'バレル数
        ReDim X1(3, DC * 4 + 2), Y1(3, DC * 4 + 2), X2(3, DC * 4 + 2), Y2(3, DC * 4 + 2)
        ' Point Sepa lands on point 0 (angle 2π), which closes each ring.
        For I = 0 To Sepa
            Xza(0, I) = X / 2 * Math.Cos(I * DA)
            Yza(0, I) = X / 2 * Math.Sin(I * DA)
        Next
        For I = 0 To Sepa
            Xza(1, I) = D / 2 * Math.Cos(I * DA) + X_1
            Yza(1, I) = D / 2 * Math.Sin(I * DA)
        Next
        For I = 0 To Sepa
            DeltaAng(I * 2) = Math.Sqrt((Xza(1, I) - Xza(0, I)) ^ 2 + (Yza(1, I) - Yza(0, I)) ^ 2)
            If I < Sepa Then DeltaAng(I * 2 + 1) = Math.Sqrt((Xza(1, I + 1) - Xza(0, I)) ^ 2 + (Yza(1, I + 1) - Yza(0, I)) ^ 2)
        Next
        For I = 0 To Sepa * 2
            CP(I) = Math.Sqrt(DeltaAng(I) ^ 2 + Hight ^ 2)
        Next
        ' For even I, XXA(I) is the part of line I/2 between the corner circle and the plane x =
        ' X_1, first in plan and then, in the next loop, scaled by CP/DeltaAng to true length.
        ' Example: Xza0 = 250, Xza1 = 500, X_1 = 300 gives 0.2·CP. Only even indices up to Sepa/2
        ' are filled, and only those are read.
        For I = 0 To Sepa / 2 Step 2
            XXA(I) = DeltaAng(I) / (Xza(1, I / 2) - Xza(0, I / 2)) * (X_1 - Xza(0, I / 2))
        Next
        For I = 0 To Sepa / 2 Step 2
            XXA(I) = XXA(I) / DeltaAng(I) * CP(I)
        Next
        For I = 0 To Sepa
            YYA(I) = Yza(0, I) + (Yza(1, I) - Yza(0, I)) / (Xza(1, I) - Xza(0, I)) * (X_1 - Xza(0, I))
        Next
        '側面当級
        For I = Sepa / 4 To Sepa / 2
            DeltaAng(I + 1) = Math.Sqrt((Xza(1, I) + A / 2) ^ 2 + (Yza(1, I) - B / 2) ^ 2)
        Next
        For I = Sepa / 2 To Sepa * 3 / 4
            DeltaAng(I + 2) = Math.Sqrt((Xza(1, I) + A / 2) ^ 2 + (Yza(1, I) + B / 2) ^ 2)
        Next

        For I = 0 To Sepa / 4
            DeltaAng(I) = Math.Sqrt((X_1 - A / 2) ^ 2 + (YYA(I) - B / 2) ^ 2)
        Next
        For I = Sepa * 3 / 4 To Sepa
            DeltaAng(I + 3) = Math.Sqrt((X_1 - A / 2) ^ 2 + (YYA(I) + B / 2) ^ 2)
        Next
        'CP関数に求めた高さはこの展開図を作成するために必要と断定
        For I = 0 To Sepa / 4
            ' XXA1 is Hight scaled by the plan fraction from x = X_1 out to the round point. The
            ' outer-quarter ridges use the vertical difference Hight − XXA1, whereas the middle
            ' quarters use the full Hight.
            XXA1(I) = Hight / (Xza(1, I) - Xza(0, I)) * (Xza(1, I) - X_1)
        Next
        For I = Sepa * 3 / 4 To Sepa
            XXA1(I) = Hight / (Xza(1, I) - Xza(0, I)) * (Xza(1, I) - X_1)
        Next
        For I = 0 To Sepa / 4
            LL(I) = Math.Sqrt(DeltaAng(I) ^ 2 + (Hight - XXA1(I)) ^ 2)
        Next
        For I = Sepa / 4 To Sepa / 2
            LL(I + 1) = Math.Sqrt(DeltaAng(I + 1) ^ 2 + Hight ^ 2)
        Next
        For I = Sepa / 2 To Sepa * 3 / 4
            LL(I + 2) = Math.Sqrt(DeltaAng(I + 2) ^ 2 + Hight ^ 2)
        Next
        For I = Sepa * 3 / 4 To Sepa
            LL(I + 3) = Math.Sqrt(DeltaAng(I + 3) ^ 2 + (Hight - XXA1(I)) ^ 2)
        Next
        ' Reverses LL(0…Sepa/2+1) in place; for Sepa = 12 it swaps 0↔7, 1↔6, 2↔5 and 3↔4. The next
        ' loop reverses LL(Sepa/2+2…Sepa+3) the same way, from 8↔15 to 11↔12.
        For I = 0 To Sepa / 4
            LLab = LL(I)
            LL(I) = LL(Sepa / 2 + 1 - I)
            LL(Sepa / 2 + 1 - I) = LLab
        Next
        For I = Sepa / 2 + 2 To Sepa * 3 / 4 + 2
            LLab = LL(I)
            LL(I) = LL(Sepa + 3 + Sepa / 2 + 2 - I)
            LL(Sepa + 3 + Sepa / 2 + 2 - I) = LLab
        Next

        ' The CP triangles are unrolled alternately with Zahyou_Keisan2 (edge LD) and
        ' Zahyou_Keisan1 (edge LA). Each call's new point comes back in Ans1/Ans2, Ans3 is fed to
        ' the next call as θ, and Ans4 is summed into Area.
        XX_1(0) = 0
        YY1(0) = 0
        XX_1(1) = CP(0) : YY1(1) = 0
        Call Zahyou_Keisan2(CP(0), CP(1), LD, 0, 0, 0)
        XX_1(2) = 0 : YY1(2) = 0
        XX_1(3) = Ans1 : YY1(3) = Ans2
        Area = Ans4
        θ = Ans3

        ' The Zahyou_Keisan2 half is skipped on the last pass, I = 2·Sepa − 1, since CP stops at
        ' index 2·Sepa.
        For I = 1 To Sepa * 2 Step 2
            Call Zahyou_Keisan1(CP(I), CP(I + 1), LA, θ, XX_1(I + 2), YY1(I + 2))
            XX_1(I + 3) = Ans1 : YY1(I + 3) = Ans2
            Area = Area + Ans4 : θ = Ans3
            If I < Sepa * 2 - 1 Then
                Call Zahyou_Keisan2(CP(I + 1), CP(I + 2), LD, θ, XX_1(I + 3), YY1(I + 3))
                XX_1(I + 4) = Ans1 : YY1(I + 4) = Ans2
                Area = Area + Ans4 : θ = Ans3
            End If
        Next

        ' This is the I = 0 case of the next loop written out: P(2) = (0,0) and P(1) = (CP(0),0),
        ' so moving XXA(0) from P(2) toward P(1) gives (XXA(0), 0).
        XX_1(0) = XXA(0) : YY1(0) = 0

        For I = 1 To Sepa / 4
            XX_1(I) = XX_1(I * 2 + 2) + (XX_1(I * 2 + 1) - XX_1(I * 2 + 2)) / CP(I * 2) * XXA(I * 2)
            YY1(I) = YY1(I * 2 + 2) + (YY1(I * 2 + 1) - YY1(I * 2 + 2)) / CP(I * 2) * XXA(I * 2)
        Next

        ' CC is also the flag Button3 tests. Here it counts 0, 1, 2 …, so the last quarter, walked
        ' down from I = Sepa, reuses XXA(0), XXA(2), … in mirror order.
        CC = 0

        For I = Sepa To Sepa * 3 / 4 Step -1
            XX_1(I) = XX_1(I * 2 + 2) + (XX_1(I * 2 + 1) - XX_1(I * 2 + 2)) / CP(I * 2) * XXA(CC * 2)
            YY1(I) = YY1(I * 2 + 2) + (YY1(I * 2 + 1) - YY1(I * 2 + 2)) / CP(I * 2) * XXA(CC * 2)
            CC = CC + 1
        Next

        ' DeltaUL3(1…Sepa) gets the cut-line segment lengths: chords between interpolated points
        ' in the outer quarters, and LD in between. With Sepa = 12 the middle loop fills 4–10 and
        ' the descending loop then fills 12, 11 and 10, so index 10 ends as a chord.
        For I = 0 To Sepa / 4 - 1
            DeltaUL3(I + 1) = Math.Sqrt((XX_1(I + 1) - XX_1(I)) ^ 2 + (YY1(I + 1) - YY1(I)) ^ 2)
        Next

        For I = Sepa / 4 To Sepa * 3 / 4
            DeltaUL3(I + 1) = LD
        Next

        For I = Sepa To Sepa * 3 / 4 + 1 Step -1
            DeltaUL3(I) = Math.Sqrt((XX_1(I - 1) - XX_1(I)) ^ 2 + (YY1(I - 1) - YY1(I)) ^ 2)
        Next

        ' This is the same in-place reversal as for LL but 1-based: 1↔6, 2↔5, 3↔4, then 7↔12,
        ' 8↔11, 9↔10.
        For I = 1 To Sepa / 4
            LLab = DeltaUL3(I)
            DeltaUL3(I) = DeltaUL3(Sepa / 2 + 1 - I)
            DeltaUL3(Sepa / 2 + 1 - I) = LLab
        Next

        For I = Sepa / 2 + 1 To Sepa * 3 / 4
            LLab = DeltaUL3(I)
            DeltaUL3(I) = DeltaUL3(Sepa + Sepa / 2 + 1 - I)
            DeltaUL3(Sepa + Sepa / 2 + 1 - I) = LLab
        Next

        ' Row 0 unfolds the fan on side B from the base (0,0)–(B,0). Each point from
        ' Zahyou_Keisan2 is stored as (B − Ans1, Ans2), so even entries hold the corner (B,0) and
        ' odd entries the fan points.
        XX(0, 0) = 0 : YY(0, 0) = 0
        XX(0, 1) = B : YY(0, 1) = 0
        Call Zahyou_Keisan2(B, LL(0), LL(Sepa + 3), 0, 0, 0)
        XX(0, 2) = B : YY(0, 2) = 0
        XX(0, 3) = B - Ans1 : YY(0, 3) = Ans2
        ' Area restarts here, so the reported area sums only the four fans; the strip above only
        ' supplies DeltaUL3.
        Area = Ans4
        θ = Ans3
        For I = 0 To Sepa / 4 - 1
            Call Zahyou_Keisan2(LL(I), LL(I + 1), DeltaUL3(I + 1), -θ, 0, 0)
            XX(0, I * 2 + 4) = B : YY(0, I * 2 + 4) = 0
            XX(0, I * 2 + 5) = B - Ans1 : YY(0, I * 2 + 5) = Ans2
            Area = Area + Ans4 : θ = Ans3
        Next

        '裏––––––––––––––––––––––––––––––––––––––––––––––––––––––––––––––––––––––
        θ = 0
        ' θ resets and row 1 starts again at the origin on base A; it is placed beside row 0 only
        ' when the position data is built.
        XX(1, 0) = 0 : YY(1, 0) = 0
        XX(1, 1) = A : YY(1, 1) = 0
        Call Zahyou_Keisan2(A, LL(Sepa / 4 + 1), LL(Sepa / 4), 0, 0, 0)
        XX(1, 2) = A : YY(1, 2) = 0
        XX(1, 3) = A - Ans1 : YY(1, 3) = Ans2
        Area = Area + Ans4 : θ = Ans3

        ' N is the row's first LL slot, so (I − N)·2 + 4 restarts the pair numbering at 4. Across
        ' rows 0–3 the DeltaUL3 index is I + 1, I, I − 1 and I − 2, which absorbs the extra LL
        ' slot per quarter. For Sepa = 12 the rows use LL 0–3, 4–7, 8–11, 12–15 and DeltaUL3 1–3,
        ' 4–6, 7–9, 10–12.
        N = Sepa / 4 + 1
        For I = N To Sepa / 2
            Call Zahyou_Keisan2(LL(I), LL(I + 1), DeltaUL3(I), -θ, 0, 0)
            XX(1, (I - N) * 2 + 4) = A : YY(1, (I - N) * 2 + 4) = 0
            XX(1, (I - N) * 2 + 5) = A - Ans1 : YY(1, (I - N) * 2 + 5) = Ans2
            Area = Area + Ans4 : θ = Ans3
        Next

        θ = 0
        XX(2, 0) = 0 : YY(2, 0) = 0

        XX(2, 1) = B : YY(2, 1) = 0
        Call Zahyou_Keisan2(B, LL(Sepa / 2 + 2), LL(Sepa / 2 + 1), 0, 0, 0)

        XX(2, 2) = B : YY(2, 2) = 0
        XX(2, 3) = B - Ans1 : YY(2, 3) = Ans2


        Area = Area + Ans4 : θ = Ans3

        N = Sepa / 2 + 2
        For I = N To Sepa * 3 / 4 + 1
            Call Zahyou_Keisan2(LL(I), LL(I + 1), DeltaUL3(I - 1), -θ, 0, 0)
            XX(2, (I - N) * 2 + 4) = B : YY(2, (I - N) * 2 + 4) = 0
            XX(2, (I - N) * 2 + 5) = B - Ans1 : YY(2, (I - N) * 2 + 5) = Ans2
            Area = Area + Ans4 : θ = Ans3
        Next

        θ = 0
        XX(3, 0) = 0 : YY(3, 0) = 0

        XX(3, 1) = A : YY(3, 1) = 0
        Call Zahyou_Keisan2(A, LL(Sepa * 3 / 4 + 3), LL(Sepa * 3 / 4 + 2), 0, 0, 0)
        XX(3, 2) = A : YY(3, 2) = 0
        XX(3, 3) = A - Ans1 : YY(3, 3) = Ans2


        Area = Area + Ans4 : θ = Ans3

        N = Sepa * 3 / 4 + 3
        For I = N To Sepa + 2
            Call Zahyou_Keisan2(LL(I), LL(I + 1), DeltaUL3(I - 2), -θ, 0, 0)
            XX(3, (I - N) * 2 + 4) = A : YY(3, (I - N) * 2 + 4) = 0
            XX(3, (I - N) * 2 + 5) = A - Ans1 : YY(3, (I - N) * 2 + 5) = Ans2
            Area = Area + Ans4 : θ = Ans3
        Next

        ' WeigthCalc runs only once all four rows have added to Area.
        Call WeigthCalc()   '重量と単価の算出


        'ポジションデータの作成
        X1(0, 0) = XX(0, 0) : Y1(0, 0) = YY(0, 0)
        ' Segment 0 of each row runs from the row origin to its first apex XX(·,3).
        X2(0, 0) = XX(0, 3) : Y2(0, 0) = YY(0, 3)
        ' On each pass, segment I + 1 is the fan line XX(I)→XX(I+1); from I = 2 on, segment I + 2
        ' joins that fan point back to XX(I−1). Segment 2 is never written here, and segment 4
        ' repeats segment 3 reversed because XX(·,1) and XX(·,2) are the same corner.
        For I = 0 To DC - 1 Step 2
            X1(0, I + 1) = XX(0, I) : Y1(0, I + 1) = YY(0, I)
            X2(0, I + 1) = XX(0, I + 1) : Y2(0, I + 1) = YY(0, I + 1)
            If I > 0 Then

                X1(0, I + 2) = XX(0, I + 1) : Y1(0, I + 2) = YY(0, I + 1)
                X2(0, I + 2) = XX(0, I - 1) : Y2(0, I + 2) = YY(0, I - 1)
            End If
        Next
        XNe = X1(0, 3) : YNe = Y1(0, 3)
        Xa11 = X1(0, I - 1) : Ya11 = Y1(0, I - 1) : Xa21 = X2(0, I - 1) : Ya21 = Y2(0, I - 1)
        Call RotationAng()
        rp = CNe
        Xa11 = XX(1, 0) : Ya11 = YY(1, 0) : Xa21 = XX(1, 3) : Ya21 = YY(1, 3)
        Call RotationAng()
        ' Rotation applies the difference between the last fan line of the previous row and the
        ' new row's first edge, origin→XX(·,3), so these two edges meet.
        CNe = rp - CNe
        ' Reloaded so that Rotation starts from the row's own coordinates, whatever RotationAng
        ' left in these variables.
        Xa11 = XX(1, 0) : Ya11 = YY(1, 0) : Xa21 = XX(1, 3) : Ya21 = YY(1, 3)
        Call Rotation()
        X1(1, 0) = Xa11 + XNe : Y1(1, 0) = Ya11 + YNe : X2(1, 0) = Xa21 + XNe : Y2(1, 0) = Ya21 + YNe
        ' Same pairing as row 0, but each pair goes through Rotation and is then shifted by (XNe,
        ' YNe); the second pair passes through Xa12…Ya22.
        For I = 0 To DC - 1 Step 2
            Xa11 = XX(1, I) : Ya11 = YY(1, I) : Xa21 = XX(1, I + 1) : Ya21 = YY(1, I + 1)
            Call Rotation()
            X1(1, I + 1) = Xa11 + XNe : Y1(1, I + 1) = Ya11 + YNe : X2(1, I + 1) = Xa21 + XNe : Y2(1, I + 1) = Ya21 + YNe
            If I > 0 Then
                Xa12 = XX(1, I + 1) : Ya12 = YY(1, I + 1) : Xa22 = XX(1, I - 1) : Ya22 = YY(1, I - 1)
                Call Rotation()
                X1(1, I + 2) = Xa12 + XNe : Y1(1, I + 2) = Ya12 + YNe : X2(1, I + 2) = Xa22 + XNe : Y2(1, I + 2) = Ya22 + YNe
            End If
        Next
        ' Rows 2 and 3 repeat this chaining, each one anchored at the previous placed row's corner
        ' X1(J−1,3).
        XNe = X1(1, 3) : YNe = Y1(1, 3)
        Xa11 = X1(1, I - 1) : Ya11 = Y1(1, I - 1) : Xa21 = X2(1, I - 1) : Ya21 = Y2(1, I - 1)
        Call RotationAng()
        rp = CNe
        Xa11 = XX(2, 0) : Ya11 = YY(2, 0) : Xa21 = XX(2, 3) : Ya21 = YY(2, 3)
        Call RotationAng()
        CNe = rp - CNe
        Xa11 = XX(2, 0) : Ya11 = YY(2, 0) : Xa21 = XX(2, 3) : Ya21 = YY(2, 3)
        Call Rotation()
        X1(2, 0) = Xa11 + XNe : Y1(2, 0) = Ya11 + YNe : X2(2, 0) = Xa21 + XNe : Y2(2, 0) = Ya21 + YNe
        For I = 0 To DC - 1 Step 2
            Xa11 = XX(2, I) : Ya11 = YY(2, I) : Xa21 = XX(2, I + 1) : Ya21 = YY(2, I + 1)
            Call Rotation()
            X1(2, I + 1) = Xa11 + XNe : Y1(2, I + 1) = Ya11 + YNe : X2(2, I + 1) = Xa21 + XNe : Y2(2, I + 1) = Ya21 + YNe
            If I > 0 Then
                Xa12 = XX(2, I + 1) : Ya12 = YY(2, I + 1) : Xa22 = XX(2, I - 1) : Ya22 = YY(2, I - 1)
                Call Rotation()
                X1(2, I + 2) = Xa12 + XNe : Y1(2, I + 2) = Ya12 + YNe : X2(2, I + 2) = Xa22 + XNe : Y2(2, I + 2) = Ya22 + YNe
            End If
        Next

        XNe = X1(2, 3) : YNe = Y1(2, 3)
        Xa11 = X1(2, I - 1) : Ya11 = Y1(2, I - 1) : Xa21 = X2(2, I - 1) : Ya21 = Y2(2, I - 1)
        Call RotationAng()
        rp = CNe
        Xa11 = XX(3, 0) : Ya11 = YY(3, 0) : Xa21 = XX(3, 3) : Ya21 = YY(3, 3)
        Call RotationAng()
        CNe = rp - CNe
        Xa11 = XX(3, 0) : Ya11 = YY(3, 0) : Xa21 = XX(3, 3) : Ya21 = YY(3, 3)
        Call Rotation()
        X1(3, 0) = Xa11 + XNe : Y1(3, 0) = Ya11 + YNe : X2(3, 0) = Xa21 + XNe : Y2(3, 0) = Ya21 + YNe
        For I = 0 To DC - 1 Step 2
            Xa11 = XX(3, I) : Ya11 = YY(3, I) : Xa21 = XX(3, I + 1) : Ya21 = YY(3, I + 1)
            Call Rotation()
            X1(3, I + 1) = Xa11 + XNe : Y1(3, I + 1) = Ya11 + YNe : X2(3, I + 1) = Xa21 + XNe : Y2(3, I + 1) = Ya21 + YNe
            If I > 0 Then
                Xa12 = XX(3, I + 1) : Ya12 = YY(3, I + 1) : Xa22 = XX(3, I - 1) : Ya22 = YY(3, I - 1)
                Call Rotation()
                X1(3, I + 2) = Xa12 + XNe : Y1(3, I + 2) = Ya12 + YNe : X2(3, I + 2) = Xa22 + XNe : Y2(3, I + 2) = Ya22 + YNe
            End If
        Next

        ' Takes the bounding box over every segment end, then shifts all points so the minimum
        ' lands at (0,0).
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000
        For J = 0 To 3
            For I = 0 To DC + 2
                If X1(J, I) > XMAX Then XMAX = X1(J, I)
                If Y1(J, I) > YMAX Then YMAX = Y1(J, I)
                If X1(J, I) < XMIN Then XMIN = X1(J, I)
                If Y1(J, I) < YMIN Then YMIN = Y1(J, I)

                If X2(J, I) > XMAX Then XMAX = X2(J, I)
                If Y2(J, I) > YMAX Then YMAX = Y2(J, I)
                If X2(J, I) < XMIN Then XMIN = X2(J, I)
                If Y2(J, I) < YMIN Then YMIN = Y2(J, I)
            Next
        Next
        For J = 0 To 3
            For I = 0 To DC + 2
                X1(J, I) = X1(J, I) - XMIN : Y1(J, I) = Y1(J, I) - YMIN
                X2(J, I) = X2(J, I) - XMIN : Y2(J, I) = Y2(J, I) - YMIN
            Next
        Next
        LENGXX = XMAX - XMIN : WIDEXX = YMAX - YMIN
        ' Adds a margin of 4 and sets Red to the larger extent over 100: a 1200 × 800 box gives
        ' LENGXX 1204 and Red 12.04.
        LENGXX = LENGXX + 4 : WIDEXX = WIDEXX + 4
        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If
        ' LineCount = DC·4 + 2 equals the upper bound X1…Y2 were ReDim'ed with.
        ArcCount = 0 : PicCount = 3 : LineCount = DC * 4 + 2

        ' Double division by zero above yields Infinity or NaN instead of an error. A NaN area
        ' routes to the handler with error 6.
        If Double.IsNaN(Area) Then Err.Number = 6 : GoTo BANKIERR
        ' BANKIN.TMP is the printed report. Area is in mm², so dividing by 100 gives cm², and
        ' Weigth is divided by 1000 for the kg column. The plain Print on B's line lets the 外径/内径
        ' note finish that line.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊＊　二又角_1 展開データ　＊＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.口径  mm                  A= " & TxtA.Text)
        Print(1, TAB(20), "1.口径  mm                  B= " & TxtB.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径  mm                  D= " & TxtD.Text)
        PrintLine(1, TAB(20), "3.高さ  mm                  H= " & TxtH.Text)
        PrintLine(1, TAB(20), "4.中心距離  mm              X= " & TxtX.Text)
        PrintLine(1, TAB(20), "5.口径分割数  　　          S= " & TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・分割円弧長さ")
        PrintLine(1, TAB(20), " No. L (mm)")
        ' The tables list DeltaUL3(1…Sepa) and LL(0…Sepa+3) after their reversals, in the order
        ' the fans consume them.
        For I = 1 To Sepa
            Print(1, TAB(20), Format(I, "##0"))
            PrintLine(1, TAB(50), Format(DeltaUL3(I), "####0.0"))
        Next
        PrintLine(1)
        PrintLine(1, TAB(20), "・稜線長さ")
        PrintLine(1, TAB(20), " No. x (mm)")
        For I = 0 To Sepa + 3
            Print(1, TAB(20), Format(I, "##0"))
            PrintLine(1, TAB(50), Format(LL(I), "####0.0"))
        Next
        FileClose(1)

        Call Print_C()
        ' CC = 1 marks a finished calculation, which 出力 requires.
        CC = 1

        ' Each input in SAVE.TMP is preceded by the number FFutama3_Activated uses for it: 7 for
        ' the radio pair, then 0 A, 1 B, 2 D, 3 H, 4 X, 5 S and 6 T.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)   'パス名確認　
        PrintLine(1, "FFutama3")    'フォーム名
        PrintLine(1, 1) '子画面
        PrintLine(1, 7)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1) '外径
            PrintLine(1, 0) '内径
        Else
            PrintLine(1, 0) '外径
            PrintLine(1, 1) '内径
        End If

        PrintLine(1, 0)
        PrintLine(1, TxtA.Text) : PrintLine(1, 1)
        PrintLine(1, TxtB.Text) : PrintLine(1, 2)
        PrintLine(1, TxtD.Text) : PrintLine(1, 3)
        PrintLine(1, TxtH.Text) : PrintLine(1, 4)
        PrintLine(1, TxtX.Text) : PrintLine(1, 5)
        PrintLine(1, TxtS.Text) : PrintLine(1, 6)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1  'save.tmpファイルの有無
        Exit Sub
BANKIERR:
        Call Err_Message(Err.Number)
        ' After the message, focus returns to TxtD.
        TxtD.Focus()

    End Sub

    '-------------------------------------------------------------出力ボタン
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        '標準型エラーメッセージの表示
        On Error GoTo BANKIERR
        ' Output goes ahead only if DOut_Check leaves Flagp nonzero and CC is set; CC = 0 goes to
        ' CalCheck instead.
        Dim I, J, K, L As Short

        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        ' AC/BC keep the Aconst/Bconst pair per row and segment. The intersections treat each pair
        ' as y = A·x + B, so x = (B1 − B2)/(A2 − A1). HXX/HYY hold the Sepa + 6 outline corners.
        ReDim AC(3, Sepa / 2 + 4), BC(3, Sepa / 2 + 4), HXX(0, Sepa + 5), HYY(0, Sepa + 5)

        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"
        ' Segments 0, 1 and 3 are drawn and 2 and 4 are skipped. From 5 on, even segments (chords
        ' between fan points) and segment Sepa/2 + 3 (the last fan line) go through DXF_Line and
        ' keep constants, while the other odd segments go through DXF_Line_d: for Sepa = 12 that
        ' is 6, 8, 9, 10 versus 5, 7.
        For L = 0 To 3
            x1t = X1(L, 0) : y1t = Y1(L, 0) : x2t = X2(L, 0) : y2t = Y2(L, 0)
            Call DXF_Line(Layer, x1t, y1t, x2t, y2t)
            Call DXF_Katamuki_1(x1t, y1t, x2t, y2t) : AC(L, 0) = Aconst : BC(L, 0) = Bconst

            x1t = X1(L, 1) : y1t = Y1(L, 1) : x2t = X2(L, 1) : y2t = Y2(L, 1)
            Call DXF_Line(Layer, x1t, y1t, x2t, y2t)
            Call DXF_Katamuki_2(x1t, y1t, x2t, y2t) : AC(L, 1) = Aconst : BC(L, 1) = Bconst

            x1t = X1(L, 3) : y1t = Y1(L, 3) : x2t = X2(L, 3) : y2t = Y2(L, 3)
            Call DXF_Line(Layer, x1t, y1t, x2t, y2t)

            For I = 5 To Sepa / 2 + 4
                x1t = X1(L, I) : y1t = Y1(L, I) : x2t = X2(L, I) : y2t = Y2(L, I)
                If I Mod 2 = 0 Or I = Sepa / 2 + 3 Then
                    Call DXF_Line(Layer, x1t, y1t, x2t, y2t)
                    Call DXF_Katamuki_2(x1t, y1t, x2t, y2t) : AC(L, I) = Aconst : BC(L, I) = Bconst
                Else
                    Call DXF_Line_d(Layer, x1t, y1t, x2t, y2t)
                End If
            Next
        Next
        Layer = "0-1"
        '↓開始線の算出
        HXX(0, 0) = (BC(0, 0) - BC(0, 1)) / (AC(0, 1) - AC(0, 0))
        HYY(0, 0) = AC(0, 0) * HXX(0, 0) + BC(0, 0)


        For I = 0 To 2
            HXX(0, I + 1) = (BC(I + 1, 1) - BC(I, 1)) / (AC(I, 1) - AC(I + 1, 1))
            HYY(0, I + 1) = AC(I + 1, 1) * HXX(0, I + 1) + BC(I + 1, 1)
        Next
        HXX(0, I + 1) = (BC(3, Sepa / 2 + 3) - BC(3, 1)) / (AC(3, 1) - AC(3, Sepa / 2 + 3))
        HYY(0, I + 1) = AC(3, Sepa / 2 + 3) * HXX(0, I + 1) + BC(3, Sepa / 2 + 3)
        HXX(0, I + 2) = (BC(3, Sepa / 2 + 4) - BC(3, Sepa / 2 + 3)) / (AC(3, Sepa / 2 + 3) - AC(3, Sepa / 2 + 4))
        HYY(0, I + 2) = AC(3, Sepa / 2 + 4) * HXX(0, I + 2) + BC(3, Sepa / 2 + 4)
        ' From J = 6 the walk goes from row 3 down to row 0, intersecting chord K with chord K −
        ' 2. Between rows it intersects the previous row's last chord with this row's chord 6,
        ' since K ends at 6. For Sepa = 12 this fills 6…16, and the closing point is 17 = Sepa +
        ' 5.
        J = 6
        For I = 3 To 0 Step -1
            For K = Sepa / 2 + 4 To 8 Step -2
                ' Subtracting (d = 0)·1e-8 nudges a zero denominator: True converts to −1, so d =
                ' 0 becomes 1e-8, while a nonzero d is unchanged because False is 0.
                HXX(0, J) = (BC(I, K) - BC(I, K - 2)) / (AC(I, K - 2) - AC(I, K) - (AC(I, K - 2) - AC(I, K) = 0) * 0.00000001)
                HYY(0, J) = AC(I, K) * HXX(0, J) + BC(I, K)
                J = J + 1
            Next
            If I > 0 Then
                HXX(0, J) = (BC(I - 1, Sepa / 2 + 4) - BC(I, K)) / (AC(I, K) - AC(I - 1, Sepa / 2 + 4) - (AC(I, K) - AC(I - 1, Sepa / 2 + 4) = 0) * 0.00000001)

                HYY(0, J) = AC(I - 1, Sepa / 2 + 4) * HXX(0, J) + BC(I - 1, Sepa / 2 + 4)
                J = J + 1
            End If
        Next
        ' Row 0's segment 0 meets its chord 6. The lines then join points 0…Sepa + 5 and close
        ' back to 0.
        HXX(0, J) = (BC(0, 0) - BC(0, 6)) / (AC(0, 6) - AC(0, 0) - (AC(0, 6) - AC(0, 0) = 0) * 0.00000001)
        HYY(0, J) = AC(0, 0) * HXX(0, J) + BC(0, 0)
        For I = 0 To Sepa + 4
            Call DXF_Line_p(Layer, HXX(0, I), HYY(0, I), HXX(0, I + 1), HYY(0, I + 1))
        Next
        Call DXF_Line_p(Layer, HXX(0, Sepa + 5), HYY(0, Sepa + 5), HXX(0, 0), HYY(0, 0))
        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub

BANKIERR:
        Call Err_Message(Err.Number)
    End Sub

    '--------------------------------------------------------------ロード時
    Private Sub FFutama3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' TxtS and TxtT start from the shared defaults TxtSg and TxtTg.
        PictureBox1.Image = Image.FromFile(Path & "manual/futama3.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        ' Each label hands its box's text to Calc through Cald and records the box in Index;
        ' FFutama3_Activated writes Cald back when the form reactivates.
        Index = TxtA.TabIndex
        Cald = TxtA.Text
        Call Calc()
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtB.TabIndex
        Cald = TxtB.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtX.TabIndex
        Cald = TxtX.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    Private Sub FFutama3_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Index picks the box to refill, and 7 sets both radio buttons from Cald and Caldr. Index
        ' = 99 matches no case, so later activations leave the boxes alone.
        Select Case Index
            Case 0
                TxtA.Text = Cald
                TxtA.Focus()
            Case 1
                TxtB.Text = Cald
                TxtB.Focus()
            Case 2
                TxtD.Text = Cald
                TxtD.Focus()
            Case 3
                TxtH.Text = Cald
                TxtH.Focus()
            Case 4
                TxtX.Text = Cald
                TxtX.Focus()
            Case 5
                TxtS.Text = Cald
                TxtS.Focus()
            Case 6
                TxtT.Text = Cald
                TxtT.Focus()
            Case 7
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        Cald = "0"
        Index = 99
    End Sub
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' Go_Calc works on Atai, and its result replaces the text; TxtS is then also checked
        ' through Scheck.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' An entry, empty or not, that leaves Scheck at 0 after TxtS_Check is replaced by TxtSg, and
        ' focus returns to the box.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub TxtA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        Atai = TxtA.Text
        Call Go_Calc()
        TxtA.Text = Atai
    End Sub

    Private Sub TxtB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text
        Call Go_Calc()
        TxtB.Text = Atai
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

    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text
        Call Go_Calc()
        TxtX.Text = Atai
    End Sub

    Private Sub TxtA_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        ' MFlag selects the hint Go_Massage puts in Massage: 2 for input boxes, 1 for labels, 9
        ' for the form and 5 for the picture.
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtB_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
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

    Private Sub TxtX_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub FFutama3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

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

    Private Sub Label10_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub KEIJYOU()
        Dim LX1 As Double, LX2 As Double
        Dim X_q As Double
        Dim L1, soko1, θ1, hensaC As Double
        Dim A3, B3, A4, B4, A3t, B3t, A1t, B1t, A2t, B2t As Double
        ' Builds the preview segments Fk draws from D, A, H and X, taking over X1…Y2 and the arc
        ' arrays. Fk is hidden while they are rebuilt.
        Fk.Hide()
        LX1 = Val(TxtD.Text) : LX2 = Val(TxtA.Text) : L1 = Val(TxtH.Text) : X_q = Val(TxtX.Text)
        ' soko1 = √(H² + (X/2)²) and θ1 = (π − atan(X/H))/2. Example: H = 300, X = 600, A = 200
        ' gives soko1 ≈ 424.3, θ1 ≈ 1.017 rad, spans ≈ 646 and 461, Red ≈ 3.23 and hensaC ≈ 404.
        soko1 = Math.Sqrt(L1 ^ 2 + (X_q / 2) ^ 2)
        θ1 = Math.Atan(X_q / L1)
        θ1 = (System.Math.PI - θ1) / 2

        ReDim X1(0, 10), X2(0, 10), Y1(0, 10), Y2(0, 10), Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 100
        H(0) = 100
        Startangle(0) = 0
        Sweepangle(0) = 0
        Red = 1
        ' When H and X are both 0, soko1 is 0 and Red stays 1.
        If soko1 <> 0 Then

            If 2 * (soko1 * Math.Cos(θ1) + LX2 / 2) > soko1 * Math.Sin(θ1) + LX2 / 2 Then
                Red = 2 * (soko1 * Math.Cos(θ1) + LX2 / 2) / 200
            Else
                Red = (soko1 * Math.Sin(θ1) + LX2 / 2) / 200
            End If
        End If
        hensaC = 125 * Red
        ' A1 runs from (−D/2, 0) to (X/2 − A/2, H), A2 from (D/2, 0) to (X/2 + A/2, H), A3 from
        ' the origin to (X/2, H), and A4/B4 is y = H. The t lines mirror these about x = 0. Each
        ' point is then mapped x → hensaC + x, y → 2·hensaC − y.
        A3 = L1 / (X_q / 2)
        B3 = 0
        A1 = L1 / (LX1 / 2 + X_q / 2 - LX2 / 2)
        B1 = LX1 / 2 * A1
        A2 = L1 / (X_q / 2 + LX2 / 2 - LX1 / 2)
        B2 = -LX1 / 2 * A2
        A4 = 0
        B4 = L1

        A3t = -L1 / (X_q / 2)
        B3t = 0
        A1t = -L1 / (LX1 / 2 + X_q / 2 - LX2 / 2)
        B1t = LX1 / 2 * A1
        A2t = -L1 / (X_q / 2 + LX2 / 2 - LX1 / 2)
        B2t = -LX1 / 2 * A2

        X1(0, 1) = (B1t - B1) / (A1 - A1t)
        Y1(0, 1) = A1t * X1(0, 1) + B1t
        X2(0, 1) = (B4 - B1) / (A1 - A4)
        Y2(0, 1) = A4 * X2(0, 1) + B4
        X1(0, 1) = hensaC + X1(0, 1)
        Y1(0, 1) = 2 * hensaC - Y1(0, 1)
        X2(0, 1) = hensaC + X2(0, 1)
        Y2(0, 1) = 2 * hensaC - Y2(0, 1)
        X1(0, 2) = hensaC + LX1 / 2
        Y1(0, 2) = 2 * hensaC
        X2(0, 2) = (B4 - B2) / (A2 - A4)
        Y2(0, 2) = A4 * X2(0, 2) + B4
        X2(0, 2) = hensaC + X2(0, 2)
        Y2(0, 2) = 2 * hensaC - Y2(0, 2)
        X1(0, 3) = X2(0, 1) : Y1(0, 3) = Y2(0, 1)
        X2(0, 3) = X2(0, 2) : Y2(0, 3) = Y2(0, 2)

        X1(0, 4) = hensaC - LX1 / 2 : Y1(0, 4) = 2 * hensaC
        X2(0, 4) = hensaC + LX1 / 2 : Y2(0, 4) = 2 * hensaC

        X1(0, 5) = (B1t - B1) / (A1 - A1t)
        Y1(0, 5) = A1t * X1(0, 5) + B1t
        X2(0, 5) = (B4 - B1t) / (A1t - A4)
        Y2(0, 5) = A4 * X2(0, 5) + B4
        X1(0, 5) = hensaC + X1(0, 5)
        Y1(0, 5) = 2 * hensaC - Y1(0, 5)
        X2(0, 5) = hensaC + X2(0, 5)
        Y2(0, 5) = 2 * hensaC - Y2(0, 5)
        X1(0, 6) = hensaC - LX1 / 2 : Y1(0, 6) = 2 * hensaC

        X2(0, 6) = (B4 - B2t) / (A2t - A4)
        Y2(0, 6) = A4 * X2(0, 6) + B4
        X2(0, 6) = hensaC + X2(0, 6)
        Y2(0, 6) = 2 * hensaC - Y2(0, 6)

        X1(0, 7) = X2(0, 5) : Y1(0, 7) = Y2(0, 5)
        X2(0, 7) = X2(0, 6) : Y2(0, 7) = Y2(0, 6)

        X1(0, 8) = (B1 - B1t) / (A1t - A1)
        Y1(0, 8) = A1 * X2(0, 8) + B1
        X1(0, 8) = hensaC + X1(0, 8)
        Y1(0, 8) = 2 * hensaC - Y1(0, 8)
        X2(0, 8) = hensaC : Y2(0, 8) = 2 * hensaC

        X1(0, 9) = hensaC : Y1(0, 9) = 2 * hensaC
        X2(0, 9) = (B4 - B3) / (A3 - A4)
        Y2(0, 9) = A4 * X2(0, 9) + B4
        X2(0, 9) = hensaC + X2(0, 9)
        Y2(0, 9) = 2 * hensaC - Y2(0, 9)

        X1(0, 10) = hensaC : Y1(0, 10) = 2 * hensaC
        X2(0, 10) = (B4 - B3t) / (A3t - A4)
        Y2(0, 10) = A4 * X2(0, 10) + B4
        X2(0, 10) = hensaC + X2(0, 10)
        Y2(0, 10) = 2 * hensaC - Y2(0, 10)

        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 8 : DotCounts = 10
        Fk.Show()
    End Sub
    '----------------------------------------------------------形状の表示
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
