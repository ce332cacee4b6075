' Computes the flat development of a sheet-metal piece that joins a rectangle to a circle of
' diameter D lying H above it, and writes it out as a report, a save file and a DXF drawing. The
' rectangle is given by its four side distances from the circle's centre. Button1 lays out four
' corner pieces as triangle fans in local lists XX/YY, chains them into the shared segment arrays
' X1/Y1/X2/Y2 using RotationAng and Rotation, shifts them to the origin, writes the files and sets
' CC to 1. Button3 needs CC = 1 and turns those arrays into DXF lines. PictureBox1 draws a plan
' preview into the same arrays and clears CC, so 計算 must run again before export.
Imports System.Math

Public Class FKakuma1

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Builds the development as four corner pieces. Each piece is a fan of triangles around one
    ''' rectangle corner: side midpoint, corner, that quarter's circle points, and the next side's
    ''' midpoint. All sides are true 3D lengths. Zahyou_Keisan2 places each triangle flat, and its
    ''' results come back through Ans1–Ans4. Runtime errors and a zero total area both end at
    ''' Err_Rtn.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        On Error GoTo Err_Rtn

        ' M is the same local as m, because names are not case-sensitive. It carries Ans3 from one
        ' Zahyou_Keisan2 call into the next, negated.
        Dim m, R1, R2, RS, RT1, RT2, A1, L, Stang, D, D2 As Double
        ' N and the loops' n are also one variable. After a For loop it holds the limit plus the
        ' step, and the code reads it in that state.
        Dim N, i, L1 As Short
        Dim Lsq() As Single
        Dim LASTL() As Single

        ' Area only ever has each triangle's Ans4 added to it, so the zero test near the end sees
        ' the total.
        Area = 0
        Sepa = CShort(Val(TxtS.Text))
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)

        ' Lsq holds Sepa+4 slant lengths (0 to Sepa+3), because each quarter's end point (0°, 90°,
        ' 180°, 270°/360°) is stored once for each of the two corners it touches.
        ReDim Lsq(Sepa + 3)
        ReDim XX(3, Sepa / 2 + 7)
        ReDim YY(3, Sepa / 2 + 7)

        '片吊り型未定時/中心付近の展開形状を求める
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            TxtX1.Text = Format(Val(TxtX1.Text) / 2, "")
            TxtX2.Text = TxtX1.Text
        End If
        '片吊り型未定時/中心付近の展開形状を求める
        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format(Val(TxtY1.Text) / 2, "")
            TxtY2.Text = TxtY1.Text
        End If

        'パス初期化(外周)
        ReDim Xa(0)     '(X座標)
        ReDim Ya(0)     '(Y座標)
        ReDim W(0)      '(長軸)
        ReDim H(0)      '(短軸)
        ReDim Startangle(0)     '(開始角)
        ReDim Sweepangle(0)     '(円弧角度)
        Xa(0) = 0           '(X座標)
        Ya(0) = 0           '(Y座標)
        W(0) = 10           '(長軸)
        H(0) = 10           '(短軸)
        Startangle(0) = 0   '(開始角)
        Sweepangle(0) = 0   '(円弧角度)

        '外径
        If RadioButton1.Checked = True Then
            R1 = Val(TxtD.Text) - Thick
            A1 = Val(TxtX1.Text)
            L = Val(TxtX2.Text)
            D = Val(TxtY1.Text)
            D2 = Val(TxtY2.Text)
            R2 = A1 - 0.8 * Thick
            RS = L - 0.8 * Thick
            RT1 = D - 0.8 * Thick
            RT2 = D2 - 0.8 * Thick
        Else
            '内径
            R1 = Val(TxtD.Text) + Thick
            A1 = Val(TxtX1.Text)
            L = Val(TxtX2.Text)
            D = Val(TxtY1.Text)
            D2 = Val(TxtY2.Text)
            R2 = A1 + 0.2 * Thick
            RS = L + 0.2 * Thick
            RT1 = D + 0.2 * Thick
            RT2 = D2 + 0.2 * Thick
        End If
        '分割変数算出
        X = R2 + RS
        Y = RT1 + RT2
        ' DC is the even slot of each quarter's last corner copy. With Sepa = 12, DC = 10,
        ' matching the last triangle's corner and end midpoint at XX slots 10 and 11.
        DC = (Sepa / 4 + 2) * 2                                  '延長コーナー数
        ' L is reused as the arc length of one division, π·R1/Sepa (298 and 12 give about 78.0).
        ' It is used as the side between neighbouring circle points in every fan triangle and is
        ' printed in the report.
        L = R1 * 3.14159265358979 / Sepa                                   '部材軸方向分割寸法
        ' N·Stang is the angle of circle point N, measured from +X towards +Y.
        Stang = 2 * 3.14159265358979 / Sepa                                   '円弧垂直方向分割角度
        ReDim X1(3, DC + 2)
        ReDim Y1(3, DC + 2)
        ReDim X2(3, DC + 2)
        ReDim Y2(3, DC + 2)
        '1/4円周上長さの計算
        For N = 0 To Sepa / 4
            Lsq(N) = Sqrt((R2 - R1 / 2 * Cos(N * Stang)) ^ 2 + (RT1 - R1 / 2 * Sin(N * Stang)) ^ 2 + Hight ^ 2)
        Next N
        ' Cosine is negative in this quarter, so RS + R1/2·cos measures across to the side at −RS.
        For N = Sepa / 4 To Sepa / 2
            Lsq(N + 1) = Sqrt((RS + R1 / 2 * Cos(N * Stang)) ^ 2 + (RT1 - R1 / 2 * Sin(N * Stang)) ^ 2 + Hight ^ 2)
        Next N
        For N = Sepa / 2 To 3 * Sepa / 4
            Lsq(N + 2) = Sqrt((RS + R1 / 2 * Cos(N * Stang)) ^ 2 + (RT2 + R1 / 2 * Sin(N * Stang)) ^ 2 + Hight ^ 2)
        Next N
        For N = 3 * Sepa / 4 To Sepa
            Lsq(N + 3) = Sqrt((R2 - R1 / 2 * Cos(N * Stang)) ^ 2 + (RT2 + R1 / 2 * Sin(N * Stang)) ^ 2 + Hight ^ 2)

        Next N

        ReDim LASTL(3)
        ' Each LASTL runs from a circle point at a 90° multiple to the midpoint of the nearest
        ' side: 0 top, 1 left, 2 bottom, 3 right. X/2−R2 and Y/2−RT1 equal, up to sign, how far
        ' that midpoint sits off the circle's axis.
        LASTL(0) = Sqrt((X / 2 - R2) ^ 2 + (RT1 - R1 / 2) ^ 2 + Hight ^ 2)
        LASTL(1) = Sqrt((Y / 2 - RT1) ^ 2 + (RS - R1 / 2) ^ 2 + Hight ^ 2)
        LASTL(2) = Sqrt((X / 2 - R2) ^ 2 + (RT2 - R1 / 2) ^ 2 + Hight ^ 2)
        LASTL(3) = Sqrt((Y / 2 - RT1) ^ 2 + (R2 - R1 / 2) ^ 2 + Hight ^ 2)

        '   原点座標上位値の設定
        XX(0, 0) = 0
        YY(0, 0) = 0

        XX(0, 1) = Y / 2
        YY(0, 1) = 0

        ' Arguments are: corner to previous vertex, corner to new vertex, previous vertex to new
        ' vertex. Here they are midpoint–corner, corner–circle point 0, and seam LASTL(3). The new
        ' vertex is placed at the corner's X minus Ans1, with Y equal to Ans2.
        Zahyou_Keisan2(Y / 2, Lsq(0), LASTL(3), 0, 0, 0)
        XX(0, 2) = Y / 2
        YY(0, 2) = 0

        XX(0, 3) = Y / 2 - Ans1
        YY(0, 3) = Ans2
        Area = Ans4
        M = Ans3

        ' Triangle N spans circle points N and N+1, with L between them. −M hands over the
        ' previous Ans3, so each triangle continues from the last one. For Sepa = 12 this runs N =
        ' 0 to 2 and writes slots 4 to 9.
        For N = 0 To (Sepa / 4 - 1)
            Zahyou_Keisan2(Lsq(N), Lsq(N + 1), L, -M, 0, 0)
            XX(0, N * 2 + 4) = Y / 2                                        ' X座標点(N,1)
            YY(0, N * 2 + 4) = 0                                        ' Y座標点(N,1)
            XX(0, N * 2 + 5) = Y / 2 - Ans1                                        ' X座標点(N,1)
            YY(0, N * 2 + 5) = Ans2                                        ' Y座標点(N,1)
            Area = Area + Ans4
            M = Ans3
        Next N

        ' N equals Sepa/4 after the loop. This triangle closes the quarter at the top midpoint,
        ' X/2 from the corner, with LASTL(0) back to the 90° point.
        Zahyou_Keisan2(Lsq(N), X / 2, LASTL(0), -M, 0, 0)
        XX(0, N * 2 + 4) = Y / 2                                        ' X座標点(N,1)
        YY(0, N * 2 + 4) = 0                                        ' Y座標点(N,1)
        XX(0, N * 2 + 5) = Y / 2 - Ans1                                        ' X座標点(N,1)
        YY(0, N * 2 + 5) = Ans2                                        ' Y座標点(N,1)
        Area = Area + Ans4
        M = Ans3

        ' M restarts at zero for each quarter, because each quarter is laid out in its own frame
        ' starting on the X axis. Rotation joins the pieces later.
        M = 0
        ' 原点座標上位値の設定
        XX(1, 0) = 0
        YY(1, 0) = 0

        XX(1, 1) = X / 2
        YY(1, 1) = 0

        ' Quarter 1 starts at the top midpoint, with X/2 to the top-left corner. Lsq(Sepa/4+1) is
        ' the second copy of the 90° point.
        Zahyou_Keisan2(X / 2, Lsq(Sepa / 4 + 1), LASTL(0), 0, 0, 0)
        XX(1, 2) = X / 2
        YY(1, 2) = 0

        XX(1, 3) = X / 2 - Ans1
        YY(1, 3) = Ans2
        Area = Area + Ans4
        M = Ans3

        ' L1 maps the Lsq index to the quarter's slot: N = L1 writes slots 4 and 5, just as N = 0
        ' does in quarter 0.
        L1 = Sepa / 4 + 1
        For N = (Sepa / 4 + 1) To (Sepa / 2)
            Zahyou_Keisan2(Lsq(N), Lsq(N + 1), L, -M, 0, 0)
            XX(1, (N - L1) * 2 + 4) = X / 2                                        ' X座標点(N,1)
            YY(1, (N - L1) * 2 + 4) = 0                                        ' Y座標点(N,1)
            XX(1, (N - L1) * 2 + 5) = X / 2 - Ans1                                     ' X座標点(N,1)
            YY(1, (N - L1) * 2 + 5) = Ans2                                         ' Y座標点(N,1)
            Area = Area + Ans4
            M = Ans3
        Next N
        Zahyou_Keisan2(Lsq(N), Y / 2, LASTL(1), -M, 0, 0)
        XX(1, (N - L1) * 2 + 4) = X / 2                                        ' X座標点(N,1)
        YY(1, (N - L1) * 2 + 4) = 0                                        ' Y座標点(N,1)
        XX(1, (N - L1) * 2 + 5) = X / 2 - Ans1                                      ' X座標点(N,1)
        YY(1, (N - L1) * 2 + 5) = Ans2                                      ' Y座標点(N,1)
        Area = Area + Ans4
        M = Ans3

        M = 0
        ' 原点座標上位値の設定
        XX(2, 0) = 0
        YY(2, 0) = 0

        XX(2, 1) = Y / 2
        YY(2, 1) = 0

        ' Quarter 2 starts at the left midpoint, with Y/2 to the bottom-left corner, from the 180°
        ' copy at Lsq(Sepa/2+2).
        Zahyou_Keisan2(Y / 2, Lsq(Sepa / 2 + 2), LASTL(1), 0, 0, 0)
        XX(2, 2) = Y / 2
        YY(2, 2) = 0

        XX(2, 3) = Y / 2 - Ans1
        YY(2, 3) = Ans2
        Area = Area + Ans4
        M = Ans3

        L1 = Sepa / 2 + 2

        For N = (Sepa / 2 + 2) To (Sepa * 3 / 4 + 1)
            Zahyou_Keisan2(Lsq(N), Lsq(N + 1), L, -M, 0, 0)
            XX(2, (N - L1) * 2 + 4) = Y / 2                                        ' X座標点(N,1)
            YY(2, (N - L1) * 2 + 4) = 0                                        ' Y座標点(N,1)
            XX(2, (N - L1) * 2 + 5) = Y / 2 - Ans1                                      ' X座標点(N,1)
            YY(2, (N - L1) * 2 + 5) = Ans2                                      ' Y座標点(N,1)
            Area = Area + Ans4
            M = Ans3
        Next N
        Zahyou_Keisan2(Lsq(N), X / 2, LASTL(2), -M, 0, 0)
        XX(2, (N - L1) * 2 + 4) = Y / 2                                        ' X座標点(N,1)
        YY(2, (N - L1) * 2 + 4) = 0                                        ' Y座標点(N,1)
        XX(2, (N - L1) * 2 + 5) = Y / 2 - Ans1                                      ' X座標点(N,1)
        YY(2, (N - L1) * 2 + 5) = Ans2                                      ' Y座標点(N,1)
        Area = Area + Ans4
        M = Ans3

        M = 0
        ' 原点座標上位値の設定
        XX(3, 0) = 0
        YY(3, 0) = 0

        XX(3, 1) = X / 2
        YY(3, 1) = 0

        ' Quarter 3 starts at the bottom midpoint, with X/2 to the bottom-right corner. Its last
        ' triangle closes with LASTL(3) at the right midpoint, where quarter 0 began.
        Zahyou_Keisan2(X / 2, Lsq(Sepa * 3 / 4 + 3), LASTL(2), 0, 0, 0)
        XX(3, 2) = X / 2
        YY(3, 2) = 0

        XX(3, 3) = X / 2 - Ans1
        YY(3, 3) = Ans2
        Area = Area + Ans4
        M = Ans3

        L1 = Sepa * 3 / 4 + 3

        For N = (Sepa * 3 / 4 + 3) To (Sepa + 2)
            Zahyou_Keisan2(Lsq(N), Lsq(N + 1), L, -M, 0, 0)
            XX(3, (N - L1) * 2 + 4) = X / 2                                        ' X座標点(N,1)
            YY(3, (N - L1) * 2 + 4) = 0                                        ' Y座標点(N,1)
            XX(3, (N - L1) * 2 + 5) = X / 2 - Ans1                                   ' X座標点(N,1)
            YY(3, (N - L1) * 2 + 5) = Ans2                                         ' Y座標点(N,1)
            Area = Area + Ans4
            M = Ans3
        Next N
        Zahyou_Keisan2(Lsq(N), Y / 2, LASTL(3), -M, 0, 0)
        XX(3, (N - L1) * 2 + 4) = X / 2                                        ' X座標点(N,1)
        YY(3, (N - L1) * 2 + 4) = 0                                        ' Y座標点(N,1)
        XX(3, (N - L1) * 2 + 5) = X / 2 - Ans1                                        ' X座標点(N,1)
        YY(3, (N - L1) * 2 + 5) = Ans2                                     ' Y座標点(N,1)
        Area = Area + Ans4
        M = Ans3
        'ここまで

        Call WeigthCalc()

        'X1,Y1から
        X1(0, 0) = XX(0, 0)
        Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 3)
        Y2(0, 0) = YY(0, 3)

        X1(0, 1) = XX(0, 0)
        Y1(0, 1) = YY(0, 0)
        X2(0, 1) = XX(0, 1)
        Y2(0, 1) = YY(0, 1)

        For n = 2 To DC Step 2
            X1(0, n + 1) = XX(0, n)
            Y1(0, n + 1) = YY(0, n)
            X2(0, n + 1) = XX(0, n + 1)
            Y2(0, n + 1) = YY(0, n + 1)
            X1(0, n + 2) = XX(0, n + 1)
            Y1(0, n + 2) = YY(0, n + 1)
            X2(0, n + 2) = XX(0, n - 1)
            Y2(0, n + 2) = YY(0, n - 1)
        Next n
        ' Here n is DC+2, so XNe/YNe is quarter 0's end midpoint, and Xa11–Ya21 hold its last
        ' edge, corner to midpoint. These are set before RotationAng to join the next quarter.
        XNe = X1(0, n)
        YNe = Y1(0, n)
        Xa11 = X1(0, n - 1)
        Ya11 = Y1(0, n - 1)
        Xa21 = X2(0, n - 1)
        Ya21 = Y2(0, n - 1)
        Call RotationAng()

        ' Quarter 1's seam and first side go through Rotation. The values read back from the same
        ' variables are shifted by XNe/YNe, so its origin lands on quarter 0's end midpoint. Of
        ' slots 0 and 1, only X2/Y2 of slot 1 are written in this block.
        Xa11 = XX(1, 0)
        Ya11 = YY(1, 0)
        Xa21 = XX(1, 3)
        Ya21 = YY(1, 3)
        Xa12 = XX(1, 0)
        Ya12 = YY(1, 0)
        Xa22 = XX(1, 1)
        Ya22 = YY(1, 1)
        Call Rotation()
        X2(1, 1) = Xa22 + XNe
        Y2(1, 1) = Ya22 + YNe
        ' Same slot pattern as quarter 0, with every point rotated and then offset so the pieces
        ' chain end to start.
        For n = 2 To DC Step 2
            Xa11 = XX(1, n)
            Ya11 = YY(1, n)
            Xa21 = XX(1, n + 1)
            Ya21 = YY(1, n + 1)
            Xa12 = XX(1, n + 1)
            Ya12 = YY(1, n + 1)
            Xa22 = XX(1, n - 1)
            Ya22 = YY(1, n - 1)
            Call Rotation()
            X1(1, n + 1) = Xa11 + XNe
            Y1(1, n + 1) = Ya11 + YNe
            X2(1, n + 1) = Xa21 + XNe
            Y2(1, n + 1) = Ya21 + YNe

            X1(1, n + 2) = Xa12 + XNe
            Y1(1, n + 2) = Ya12 + YNe
            X2(1, n + 2) = Xa22 + XNe
            Y2(1, n + 2) = Ya22 + YNe
        Next n
        ' Sets up the junction for quarter 2 from quarter 1's end point and last edge.
        XNe = X1(1, n)
        YNe = Y1(1, n)
        Xa11 = X1(1, n - 1)
        Ya11 = Y1(1, n - 1)
        Xa21 = X2(1, n - 1)
        Ya21 = Y2(1, n - 1)
        Call RotationAng()

        Xa11 = XX(2, 0)
        Ya11 = YY(2, 0)
        Xa21 = XX(2, 3)
        Ya21 = YY(2, 3)
        Xa12 = XX(2, 0)
        Ya12 = YY(2, 0)
        Xa22 = XX(2, 1)
        Ya22 = YY(2, 1)
        Call Rotation()
        X2(2, 1) = Xa22 + XNe
        Y2(2, 1) = Ya22 + YNe
        For n = 2 To DC Step 2
            Xa11 = XX(2, n)
            Ya11 = YY(2, n)
            Xa21 = XX(2, n + 1)
            Ya21 = YY(2, n + 1)
            Xa12 = XX(2, n + 1)
            Ya12 = YY(2, n + 1)
            Xa22 = XX(2, n - 1)
            Ya22 = YY(2, n - 1)
            Call Rotation()
            X1(2, n + 1) = Xa11 + XNe
            Y1(2, n + 1) = Ya11 + YNe
            X2(2, n + 1) = Xa21 + XNe
            Y2(2, n + 1) = Ya21 + YNe

            X1(2, n + 2) = Xa12 + XNe
            Y1(2, n + 2) = Ya12 + YNe
            X2(2, n + 2) = Xa22 + XNe
            Y2(2, n + 2) = Ya22 + YNe
        Next n
        ' Sets up the junction for quarter 3 from quarter 2's end point and last edge.
        XNe = X1(2, n)
        YNe = Y1(2, n)
        Xa11 = X1(2, n - 1)
        Ya11 = Y1(2, n - 1)
        Xa21 = X2(2, n - 1)
        Ya21 = Y2(2, n - 1)
        Call RotationAng()

        Xa11 = XX(3, 0)
        Ya11 = YY(3, 0)
        Xa21 = XX(3, 3)
        Ya21 = YY(3, 3)
        Xa12 = XX(3, 0)
        Ya12 = YY(3, 0)
        Xa22 = XX(3, 1)
        Ya22 = YY(3, 1)
        Call Rotation()
        X2(3, 1) = Xa22 + XNe
        Y2(3, 1) = Ya22 + YNe
        For n = 2 To DC Step 2
            Xa11 = XX(3, n)
            Ya11 = YY(3, n)
            Xa21 = XX(3, n + 1)
            Ya21 = YY(3, n + 1)
            Xa12 = XX(3, n + 1)
            Ya12 = YY(3, n + 1)
            Xa22 = XX(3, n - 1)
            Ya22 = YY(3, n - 1)
            Call Rotation()
            X1(3, n + 1) = Xa11 + XNe
            Y1(3, n + 1) = Ya11 + YNe
            X2(3, n + 1) = Xa21 + XNe
            Y2(3, n + 1) = Ya21 + YNe

            X1(3, n + 2) = Xa12 + XNe
            Y1(3, n + 2) = Ya12 + YNe
            X2(3, n + 2) = Xa22 + XNe
            Y2(3, n + 2) = Ya22 + YNe
        Next n

        ' Quarter 3 is the last piece, so no RotationAng follows it. Setuzokuhosei runs on the
        ' full X1–Y2 set before the extents are measured.
        Call Setuzokuhosei()

        ' Maxima start at 0 and minima at 2000 and 1000. Both ends of every slot 0 to DC+2 in all
        ' four quarters are compared.
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000

        For i = 0 To 3
            For n = 0 To DC + 2
                If X1(i, n) > XMAX Then
                    XMAX = X1(i, n)
                End If
                If Y1(i, n) > YMAX Then
                    YMAX = Y1(i, n)
                End If
                If X1(i, n) < XMIN Then
                    XMIN = X1(i, n)
                End If
                If Y1(i, n) < YMIN Then
                    YMIN = Y1(i, n)
                End If
                If X2(i, n) > XMAX Then
                    XMAX = X2(i, n)
                End If
                If Y2(i, n) > YMAX Then
                    YMAX = Y2(i, n)
                End If
                If X2(i, n) < XMIN Then
                    XMIN = X2(i, n)
                End If
                If Y2(i, n) < YMIN Then
                    YMIN = Y2(i, n)
                End If
            Next n
        Next i

        ' Shifts every point so the smallest X and Y become 0.
        For i = 0 To 3
            For n = 0 To DC + 2
                X1(i, n) = X1(i, n) - XMIN
                Y1(i, n) = Y1(i, n) - YMIN
                X2(i, n) = X2(i, n) - XMIN
                Y2(i, n) = Y2(i, n) - YMIN
            Next n
        Next i

        ' The extents are padded by 4. Red is the larger one divided by 100: 380 by 250 gives
        ' 384/100 = 3.84.
        LENGXX = XMAX - XMIN
        WIDEXX = YMAX - YMIN
        LENGXX = LENGXX + 4
        WIDEXX = WIDEXX + 4

        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If
        ' PicCount 3 and LineCount DC+2 equal the upper bounds of the first and second dimensions
        ' of X1–Y2.
        ArcCount = 0
        PicCount = 3
        LineCount = DC + 2

        ' A zero total area is not written out. Err.Number is set to 6, and since this branch has
        ' no Exit Sub, control runs on into Err_Rtn, which reports it and moves focus to TxtX1.
        If Area = 0 Then
            Err.Number = 6
        Else

            ' The report goes to BANKIN.TMP under Pathf. Area is printed in cm² as mm²/100 and
            ' rounded (123456 prints 1235). Weight is printed as Weigth/1000, followed by MateN.
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊　角丸_1 展開データ（変心可）　＊＊")
            PrintLine(1)
            PrintLine(1, TAB(20), "1.角幅  mm                 X1= " & TxtX1.Text)
            PrintLine(1, TAB(20), "2.角幅  mm                 X2= " & TxtX2.Text)
            PrintLine(1, TAB(20), "3.角幅  mm                 Y1= " & TxtY1.Text)
            PrintLine(1, TAB(20), "4.角幅  mm                 Y2= " & TxtY2.Text)
            ' Print leaves the line open, so (外径) or (内径) lands on the same line as D.
            Print(1, TAB(20), "5.口径  mm                  D= " & TxtD.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), "6.高さ  mm                  H= " & TxtH.Text)
            PrintLine(1, TAB(20), "7.口径分割数                S= " & TxtS.Text)
            PrintLine(1, TAB(20), "8.板厚                      T= " & TxtT.Text)
            PrintLine(1, TAB(20), "・展開面積  cm2          Area= " & Format(Area / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1, TAB(20), "・展開角幅                  X= " & Format(X, "####0.0"))
            PrintLine(1, TAB(20), "・展開角幅                  Y= " & Format(Y, "####0.0"))
            PrintLine(1, TAB(20), "・分割円弧長さ mm           L= " & Format(L, "####0.0"))
            PrintLine(1)
            PrintLine(1, TAB(20), "・稜線長さ")
            PrintLine(1, TAB(20), " No. x (mm)")
            ' Lists all Sepa+4 slant lengths, including the duplicated quarter-end points.
            For n = 0 To Sepa + 3
                Print(1, TAB(20), Format(n, "##0"))
                PrintLine(1, TAB(50), Lsq(n))
            Next n

            FileClose(1)

            Call Print_C()
            ' CC = 1 is what Button3 checks before it will export.
            CC = 1

            ' SAVE.TMP holds the form name, two header values, the radio states as a 1/0 pair
            ' (outer first), then index/value pairs 0–7. These indices match the Case numbers that
            ' FKakuma1_Activated uses.
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
            PrintLine(1, "FKakuma1")
            PrintLine(1, 1)
            PrintLine(1, 8)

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
            PrintLine(1, TxtD.Text)
            PrintLine(1, 5)
            PrintLine(1, TxtH.Text)
            PrintLine(1, 6)
            PrintLine(1, TxtS.Text)
            PrintLine(1, 7)
            PrintLine(1, TxtT.Text)
            FileClose(1)
            File_S = 1                              'F_SAVEファイル作成済
            Exit Sub
        End If

' Reached by any runtime error and by the zero-area case above.
Err_Rtn:
        Err_Message(Err.Number)
        TxtX1.Focus()
    End Sub

    ''' <summary>
    ''' Writes the DXF for the last calculation. Each quarter's outline and fold lines go on layer
    ''' 0-0, then a second outline goes on layer 0-1, rebuilt from line intersections. DOut_Check
    ''' must leave Flagp nonzero, and CC must be 1; otherwise CalCheck runs and nothing is written.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click

        On Error GoTo Err_Rtn    'エラー時の処理

        Dim n As Short
        Dim i2 As Byte

        Call DOut_Check()
        If Flagp = 0 Then
            Exit Sub
        End If
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        ' For each quarter, Ac/Bc slots 0 to Sepa/4+3 hold one line per outline edge, in order
        ' around the piece. Later they are used as y = Ac·x + Bc.
        ReDim Ac(3, Sepa / 4 + 3)
        ReDim Bc(3, Sepa / 4 + 3)
        ReDim HXX(3, Sepa / 4 + 3)
        ReDim HYY(3, Sepa / 4 + 3)

        Call Start()
        II = 0
        Call DXF_Kaishi()

        Layer = "0-0"                                                   ' レイヤー名
        For i2 = 0 To 3
            '切断線作図
            X1t = X2(i2, 0)
            Y1t = Y2(i2, 0)                                             ' C
            X2t = X1(i2, 0)
            Y2t = Y1(i2, 0)                                             ' C
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)                    ' 結合ライン作図
            Call DXF_Katamuki(X1t, Y1t, X2t, Y2t)
            Ac(i2, Sepa / 4 + 3) = Aconst
            Bc(i2, Sepa / 4 + 3) = Bconst
            X1t = X1(i2, 1)
            Y1t = Y1(i2, 1)                                             ' C
            X2t = X2(i2, 1)
            Y2t = Y2(i2, 1)                                             ' C
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)                    ' 結合ライン作図
            Call DXF_Katamuki(X1t, Y1t, X2t, Y2t)
            Ac(i2, 0) = Aconst
            Bc(i2, 0) = Bconst
            For n = 2 To DC Step 2
                X1t = X1(i2, n + 1)
                Y1t = Y1(i2, n + 1)                                     ' C
                X2t = X2(i2, n + 1)
                Y2t = Y2(i2, n + 1)                                     ' C
                ' Corner-to-circle lines below DC are dashed fold lines and get no slope. Because
                ' n starts at 2, the solid branch is taken only at n = DC, for the
                ' corner-to-end-midpoint edge.
                If n <> 0 And n <> DC Then
                    Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)          ' 点線作図
                Else
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)            ' 結合ライン作図
                    Call DXF_Katamuki(X1t, Y1t, X2t, Y2t)
                    Ac(i2, n + (n = DC) * (DC - 1)) = Aconst
                    Bc(i2, n + (n = DC) * (DC - 1)) = Bconst
                End If

                If n > 2 Then
                    X1t = X1(i2, n + 2)
                    Y1t = Y1(i2, n + 2)                                 ' C
                    X2t = X2(i2, n + 2)
                    Y2t = Y2(i2, n + 2)                                 ' C

                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    Call DXF_Katamuki(X1t, Y1t, X2t, Y2t)
                    Ac(i2, Sepa / 4 - n / 2 + 4) = Aconst
                    Bc(i2, Sepa / 4 - n / 2 + 4) = Bconst
                End If

            Next n
        Next i2

        '穴明形状の作図
        Layer = "0-1"                                                   ' レイヤー名

        ' Vertex n+1 is where lines n and n+1 cross, from solving Ac(n)·x+Bc(n) =
        ' Ac(n+1)·x+Bc(n+1). Vertex 0 is where the last line crosses the first.
        For i2 = 0 To 3 '穴明けライン
            '2フェーズ4フェーズの延長ライン
            HXX(i2, 0) = (Bc(i2, 0) - Bc(i2, Sepa / 4 + 3)) / (Ac(i2, Sepa / 4 + 3) - Ac(i2, 0))
            HYY(i2, 0) = Ac(i2, 0) * HXX(i2, 0) + Bc(i2, 0)
            For n = 0 To Sepa / 4 + 2
                ' When the two slopes are equal, the comparison is −1, so 1E-8 is added to the
                ' zero denominator and the division returns a large finite x.
                HXX(i2, n + 1) = (Bc(i2, n + 1) - Bc(i2, n)) / (Ac(i2, n) - Ac(i2, n + 1) - ((Ac(i2, n) - Ac(i2, n + 1)) = 0) * 0.00000001)
                HYY(i2, n + 1) = Ac(i2, n + 1) * HXX(i2, n + 1) + Bc(i2, n + 1)
            Next n

            If i2 < 3 Then
                HXX(i2, 3) = (Bc(i2, 3) - Bc(i2 + 1, Sepa / 4 + 2)) / (Ac(i2 + 1, Sepa / 4 + 2) - Ac(i2, 3) - ((Ac(i2 + 1, Sepa / 4 + 2) - Ac(i2, 3)) = 0) * 0.00000001)
                HYY(i2, 3) = Ac(i2, 3) * HXX(i2, 3) + Bc(i2, 3)
            End If

            If i2 <> 0 Then '連続する線の場合の設定
                HXX(i2, Sepa / 4 + 3) = HXX(i2 - 1, 3)
                HYY(i2, Sepa / 4 + 3) = HYY(i2 - 1, 3)
            End If

            For n = 0 To Sepa / 4 + 2

                ' Quarters 0–2 skip the edge from vertex 2 to vertex 3; only quarter 3 draws it.
                If n <> 2 Or i2 = 3 Then        '連続する線は１回の作図

                    Call DXF_Line_p(Layer, HXX(i2, n), HYY(i2, n), HXX(i2, n + 1), HYY(i2, n + 1))
                End If
            Next n
            ' Only quarter 0 gets the closing edge from its last vertex back to vertex 0.
            If i2 = 0 Then
                '戻す座標
                Call DXF_Line_p(Layer, HXX(i2, Sepa / 4 + 3), HYY(i2, Sepa / 4 + 3), HXX(i2, 0), HYY(i2, 0))
            End If
        Next i2

        Call DXF_End()
        Call DXFKakidashi()

        Exit Sub

Err_Rtn:    'エラー時の処理
        Err_Message(Err.Number)

    End Sub

    ''' <summary>
    ''' The division count and plate thickness start from the program-wide TxtSg and TxtTg.
    ''' </summary>
    Private Sub FKakuma1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/kakuma1.gif")

        TxtS.Text = TxtSg          ' 口径表示
        TxtT.Text = TxtTg          ' 板厚表示

    End Sub

    ''' <summary>
    ''' Each label click hands its box to Calc, with Index set to the box's TabIndex and Cald to its
    ''' text. FKakuma1_Activated later writes Cald back into the box that Index selects.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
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
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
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

    ''' <summary>
    ''' Cases 0–7 rely on TxtX1, TxtX2, TxtY1, TxtY2, TxtD, TxtH, TxtS and TxtT having TabIndex 0–7
    ''' in that order. Case 8 restores the radio pair from Cald and Caldr. Index 99 matches no case,
    ''' so later activations leave the boxes alone.
    ''' </summary>
    Private Sub FKakuma1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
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
                TxtD.Text = Cald
                TxtD.Focus()
            Case 5
                TxtH.Text = Cald
                TxtH.Focus()
            Case 6
                TxtS.Text = Cald
                TxtS.Focus()
            Case 7
                TxtT.Text = Cald
                TxtT.Focus()
            Case 8
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        Cald = "0"
        Index = 99
    End Sub

    ''' <summary>
    ''' Each LostFocus handler passes the box's text through Go_Calc by way of Atai and shows the
    ''' Atai that comes back.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        ' Scheck is Val of the processed text, so a blank or non-numeric entry gives 0.
        Scheck = Val(TxtS.Text)                     '口径チェック用

        Call TxtS_Check()

        ' An entry that evaluates to 0, a blank one too, is refused. Focus returns to TxtS and the box is
        ' reset to TxtSg.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg          ' 口径表示
        End If

    End Sub

    ''' <summary>
    ''' Same Atai round trip as TxtS, without the zero check.
    ''' </summary>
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

    ''' <summary>
    ''' The MouseMove handlers pick a help text through MFlag for Go_Massage. TxtD, TxtH, TxtS,
    ''' TxtT, TxtX2 and TxtY2 use 2; TxtX1 and TxtY1 use 3; the labels 1; the picture 5; the form 9.
    ''' </summary>
    Private Sub TxtD_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtS_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX1.MouseMove
        MFlag = 3
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtX2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY1.MouseMove
        MFlag = 3
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtY2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY2.MouseMove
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

    Private Sub FKakuma1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

    ''' <summary>
    ''' Builds a plan view for Fk. It has an N1+D1 by N2+D2 rectangle with its corner at the origin,
    ''' a circle of diameter D centred at (N1, N2), lines from the corners to the circle's extreme
    ''' points, and two centre lines. The inputs are used raw, without the thickness adjustment.
    ''' </summary>
    Private Sub KEIJYOU()

        Dim N1, N2, D1, D2, Lx, Ly, DX, DY, Ex, Ey, Rx, Ry As Double
        Dim n As Short

        Fk.Hide()
        Hight = Val(TxtH.Text)
        N1 = Val(TxtX1.Text)
        N2 = Val(TxtY1.Text)
        D1 = Val(TxtX2.Text)
        D2 = Val(TxtY2.Text)
        D = Val(TxtD.Text)
        ' These ReDims replace X1–Y2 with a single row of 14 slots, which removes the calculated
        ' pattern.
        ReDim X1(0, 13)
        ReDim X2(0, 13)
        ReDim Y1(0, 13)
        ReDim Y2(0, 13)
        'パス初期化(外周)
        ReDim Xa(0)     '(X座標)
        ReDim Ya(0)     '(Y座標)
        ReDim W(0)      '(長軸)
        ReDim H(0)      '(短軸)
        ReDim Startangle(0)     '(開始角)
        ReDim Sweepangle(0)     '(円弧角度)

        ' Red stays 1 when H is 0; otherwise it is the larger extent divided by 250. Example: N1 =
        ' 200, D1 = 200, D = 300 gives DX = 50, Ex = 350 and Rx = 400, so Lx = 400 and Red = 1.6
        ' when Ly ≤ 400.
        Red = 1
        DX = N1 - D / 2
        Ex = N1 + D / 2
        Rx = N1 + D1
        DY = N2 - D / 2
        Ey = N2 + D / 2
        Ry = N2 + D2
        ' The right-hand reach is the farther of the rectangle side Rx and the circle edge Ex. Any
        ' overhang of the circle past the left side (DX < 0) is added on: N1 = 100 and D = 300
        ' give DX = −50, so Lx = 50 + that reach.
        If Rx > Ex Then
            If DX < 0 Then
                Lx = -DX + Rx
            Else
                Lx = Rx
            End If
        Else
            If DX < 0 Then
                Lx = -DX + Ex
            Else
                Lx = Ex
            End If
        End If

        If Ry > Ey Then
            If DY < 0 Then
                Ly = -DY + Ry
            Else
                Ly = Ry
            End If
        Else
            If DY < 0 Then
                Ly = -DY + Ey
            Else
                Ly = Ey
            End If
        End If
        If Hight <> 0 Then
            If Lx > Ly Then
                Red = Lx / 250
            Else
                Red = Ly / 250
            End If
        End If
        Kaiten = 0

        ' The circle is one 360° arc whose bounding square starts at (N1−D/2, N2−D/2).
        Xa(0) = N1 - D / 2
        Ya(0) = N2 - D / 2
        W(0) = D
        H(0) = D
        Startangle(0) = 0
        Sweepangle(0) = 360

        ' Slots 0–3 are the rectangle's bottom, top, left and right sides.
        X1(0, 0) = 0
        Y1(0, 0) = 0
        X2(0, 0) = N1 + D1
        Y2(0, 0) = 0

        X1(0, 1) = 0
        Y1(0, 1) = N2 + D2
        X2(0, 1) = N1 + D1
        Y2(0, 1) = N2 + D2

        X1(0, 2) = 0
        Y1(0, 2) = 0
        X2(0, 2) = 0
        Y2(0, 2) = N2 + D2

        X1(0, 3) = N1 + D1
        Y1(0, 3) = 0
        X2(0, 3) = N1 + D1
        Y2(0, 3) = N2 + D2

        ' Slots 4–11 give two lines per corner, to the circle's two extreme points on that
        ' corner's sides. For example, (0, 0) goes to the bottom and left points.
        X1(0, 4) = 0
        Y1(0, 4) = 0
        X2(0, 4) = N1
        Y2(0, 4) = N2 - D / 2

        X1(0, 5) = 0
        Y1(0, 5) = 0
        X2(0, 5) = N1 - D / 2
        Y2(0, 5) = N2

        X1(0, 6) = 0
        Y1(0, 6) = N2 + D2
        X2(0, 6) = N1
        Y2(0, 6) = N2 + D / 2

        X1(0, 7) = 0
        Y1(0, 7) = N2 + D2
        X2(0, 7) = N1 - D / 2
        Y2(0, 7) = N2

        X1(0, 8) = N1 + D1
        Y1(0, 8) = 0
        X2(0, 8) = N1
        Y2(0, 8) = N2 - D / 2

        X1(0, 9) = N1 + D1
        Y1(0, 9) = 0
        X2(0, 9) = N1 + D / 2
        Y2(0, 9) = N2

        X1(0, 10) = N1 + D1
        Y1(0, 10) = N2 + D2
        X2(0, 10) = N1
        Y2(0, 10) = N2 + D / 2

        X1(0, 11) = N1 + D1
        Y1(0, 11) = N2 + D2
        X2(0, 11) = N1 + D / 2
        Y2(0, 11) = N2

        ' Slot 12 is the horizontal centre line at y = N2, running from x = 0 to whichever is
        ' farther, the circle edge or the right side. Slot 13 does the same vertically at x = N1.
        X1(0, 12) = 0
        Y1(0, 12) = N2

        If D / 2 > D1 Then
            X2(0, 12) = N1 + D / 2
        Else
            X2(0, 12) = N1 + D1
        End If
        Y2(0, 12) = N2

        X1(0, 13) = N1
        Y1(0, 13) = 0
        X2(0, 13) = N1

        If D / 2 > D2 Then
            Y2(0, 13) = N2 + D / 2
        Else
            Y2(0, 13) = N2 + D2
        End If

        ' If the circle overhangs the left or bottom side, every slot and the arc are shifted by
        ' −DX or −DY, so no coordinate is negative.
        If DX < 0 Then
            For n = 0 To 13
                X1(0, n) = X1(0, n) - DX
                X2(0, n) = X2(0, n) - DX
            Next n
            Xa(0) = Xa(0) - DX
        End If
        If DY < 0 Then
            For n = 0 To 13
                Y1(0, n) = Y1(0, n) - DY
                Y2(0, n) = Y2(0, n) - DY
            Next n
            Ya(0) = Ya(0) - DY
        End If

        ' LineCount 11 is the last slot before the two centre lines, and DotCounts 13 is the last
        ' slot overall.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 11
        DotCounts = 13
        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

End Class
