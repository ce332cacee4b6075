''' <summary>
''' Builds the flat development of a truncated cone whose side is cut by a plane, plus the flat
''' plate that closes the cut. The inputs are two diameters, a height, a cut position, a division
''' count and a thickness. Button1_Click computes the fan radii Ryousen1 and Ryousen2 and the fan
''' angle Tenkaku. It also computes two point profiles in the shared XX/YY arrays (row 0 is the cut
''' edge on the fan, row 1 is the plate), along with areas, weights and screen-drawing arrays, then
''' writes BANKIN.TMP and SAVE.TMP and sets CC. Button3_Click needs CC set and reuses those shared
''' arrays to emit DXF geometry and offset lines spaced by ToolPass. Label clicks hand a field to
''' Calc through Index/Cald, and FEnen4_Activated writes the result back.
''' </summary>
Public Class FEnen4
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'フォームを閉じる
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the whole calculation in order: read inputs, size the arrays to Sepa, derive the fan
    ''' geometry, fill both profiles, sum areas and weights, build drawing segments and write both
    ''' files. Later steps read values set by earlier ones, so the order must be kept.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim I As Short, II As Short


        ' Any runtime error below jumps to Timerr. In that case CC, SAVE.TMP and File_S are not
        ' reached, so Button3 still refuses to draw.
        On Error GoTo Timerr


        ' Val returns 0 for non-numeric text. Each profile has Sepa+1 points (indices 0..Sepa), so
        ' it has Sepa segments.
        Sepa = Val(TxtS.Text)
        ReDim XX(1, Sepa)
        ReDim YY(1, Sepa)
        ReDim Xa(Sepa)
        ReDim Ya(Sepa)
        ' Index 0 of Xa/Ya/W/H is the inner circle's box and index 1 is the outer circle's box
        ' (see the output setup further down).
        ReDim W(1)
        ReDim H(1)
        ' Button3 fills Ac/Bc with one line y = Ac·x + Bc per profile segment, row 0 for the fan
        ' edge and row 1 for its other copy.
        ReDim Ac(1, Sepa)
        ReDim Bc(1, Sepa)

        '初期値設定
        Area1 = 0
        Area2 = 0

        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)

        Dim Dd As Double, Dk As Double, LL As Double

        LL = Val(TxtL.Text)
        Dd = Val(TxtD1.Text)
        Dk = Val(TxtD2.Text)
        ' Kaku is the side's tilt from the axis. Example: Dd=100, Dk=200, Hight=100 gives
        ' atan(50/100) ≈ 0.464 rad (26.6°).
        Kaku = Math.Atan((Dk / 2 - Dd / 2) / Hight)

        Dim H1 As Double
        Dim a2 As Double, Ht As Double, Dd1 As Double, ddr As Double, D1a As Double, Hb As Double
        Dim Length1 As Double, Length2 As Double, LengthR1 As Double, LengthR2 As Double
        Dim a02 As Double, a03 As Double, Ryousen3 As Double, R4 As Double, LL1 As Double, LLR As Double

        ' RadioButton1 is the case the report labels 外径 (diameters given as outside sizes). The
        ' two branches shift the working diameters Dd1 and ddr by the thickness in different ways.
        If RadioButton1.Checked = True Then
            ' a02 is the side's angle to the base, found from height over radial run. Example:
            ' Dd=100, Dk=200, H=100, t=2 gives run = 48 and a02 = atan(100/48) ≈ 1.123 rad.
            ' Ryousen3 is then the slant length √(100²+48²) ≈ 110.9.
            a02 = Math.Atan(Hight / (Dk / 2 - Thick - Dd / 2))

            Ryousen3 = Hight / Math.Sin(a02)
            R4 = Math.Sqrt((Ryousen3 ^ 2) - (Thick ^ 2))
            a03 = a02 - Math.Sin(Thick / Ryousen3)

            Dd1 = Dd - Thick * Math.Sin(a03)
            ddr = Dk - 2 * Thick + Thick * Math.Sin(a03)
            LL1 = Thick / Math.Cos(Kaku)
            LLR = Thick * Math.Cos(Kaku) / 2

        Else
            a02 = Math.Atan(Hight / (Dk / 2 - (Dd / 2 + Thick)))

            Ryousen3 = Hight / Math.Sin(a02)
            R4 = Math.Sqrt((Ryousen3 ^ 2) - (Thick ^ 2))
            a03 = a02 - Math.Sin(Thick / Ryousen3)

            Dd1 = Dd + 2 * Thick - Thick * Math.Sin(a03)
            ddr = Dk + Thick * Math.Sin(a03)
            LLR = Thick * Math.Cos(Kaku) / 2
        End If
        ' a2 is the side's angle to the axis, so (radius)/sin(a2) gives the slant distance from
        ' the apex to that rim, which is how Ryousen1 and Ryousen2 are formed.
        a2 = Math.PI / 2 - a03
        Ht = Hight
        ' D1a = 2·L − ddr. Example: ddr=200, L=150 gives D1a=100. It is read straight from TxtL,
        ' and the section formula below uses D1a/2 as the cut plane's distance from the axis.
        D1a = ddr - 2 * (ddr - Val(TxtL.Text))
        Dim Lengc2 As Double
        ' Tenkaku = π·ddr / (ddr/(2·sin a2)) = 2π·sin(a2). Example: sin(a2) = 0.5 gives π, a
        ' half-disc fan.
        Lengc2 = ddr * Math.PI
        ' Hb scales Ht by radius over radius change, giving the apex height above the large rim.
        ' Example: Ht=100, ddr=200, Dd1=100 gives 100/50·100 = 200.
        Hb = Ht / ((ddr - Dd1) / 2) * (ddr / 2)
        Ryousen2 = ddr / 2 / Math.Sin(a2)
        Tenkaku = Lengc2 / Ryousen2
        ' Chord = 2R·sin(θ/2) and arc = R·θ. Example: R=200, θ=π gives a chord of 400 and an arc
        ' of about 628.3.
        Length2 = Ryousen2 * Math.Sin(Tenkaku / 2) * 2
        LengthR2 = Ryousen2 * Tenkaku
        Ryousen1 = Dd1 / 2 / Math.Sin(a2)
        Length1 = Ryousen1 * Math.Sin(Tenkaku / 2) * 2
        LengthR1 = Ryousen1 * Tenkaku

        Dim Dk1 As Double, Zax As Double
        ' Zax is the x of the fan's second straight edge at the outer radius, printed as Xz.
        Zax = Ryousen2 * Math.Cos(Tenkaku)
        ' Dk1 is apex height per unit radius. Danmen_H is then the height span between radius
        ' D1a/2 (where the cut touches) and ddr/2, and H1 splits it into Sepa equal steps.
        Dk1 = Hb / (ddr / 2)
        Danmen_H = Dk1 * (ddr - D1a) / 2
        H1 = Danmen_H / Sepa

        Dim D3 As Double, Kakudo As Double, H2 As Double, H3 As Double, H4 As Double
        Dim Kaku1 As Double, Kaku2 As Double, H5 As Double, Weigth1 As Double, Weigth2 As Double

        '断面集計

        For I = 0 To Sepa
            '上面（小）
            XX(1, I) = H1 * I * -1
            ' Plate profile: x runs negative in equal steps and y is the half-width of the cut at
            ' radius D1a/2 + x/Dk1. At I=0, y=0. At I=Sepa the radius reaches ddr/2; for example
            ' ddr=200, D1a=100 gives y = √(10000−2500) ≈ 86.6.
            YY(1, I) = Math.Sqrt(((D1a / 2 + H1 * I / Dk1) ^ 2) - (D1a / 2) ^ 2)
        Next


        '大径角度（平板）
        H2 = Hb - Danmen_H


        '角度比率Ａ
        Kakudo = Ryousen2 / Hb

        ' Fan profile: H3 is the slant distance from the apex (Kakudo converts axial height to
        ' slant). D3 is the radius at that level. Kaku2 = asin(k) − π/2 with π/2 rounded to
        ' 1.5708, so about −acos(k), the half-angle around the axis where the cut meets that
        ' circle. H5 = D3·Kaku2/H3 maps that arc onto the fan's angle, and the point is placed in
        ' polar form.
        For II = 0 To Sepa

            '高さ
            H3 = Kakudo * (H2 + H1 * II)

            '引き去り
            H4 = H1 * II * Kakudo

            '幅
            D3 = D1a / 2 + Math.Sqrt((H4 ^ 2) - (H1 * II) ^ 2)

            '引き去り角度
            Kaku1 = D1a / 2 / D3

            '引き去り角度
            If Kaku1 >= 1 Then
                ' When D3 does not exceed D1a/2 the angle is set to 0 instead of taking a root of
                ' a non-positive value. At II=0, D3 = D1a/2 exactly, so the first fan point lies
                ' on the x-axis at (H3, 0).
                Kaku2 = 0
            Else
                Kaku2 = Math.Atan(Kaku1 / Math.Sqrt(-Kaku1 * Kaku1 + 1)) + 1.5708 - Math.PI
            End If

            '実長さ
            H5 = D3 * Kaku2 / (H3)

            '歪水平　X
            XX(0, II) = H3 * Math.Cos(H5)
            '角度　Y
            YY(0, II) = -H3 * Math.Sin(H5)
        Next

        '上面の面積計算
        Area1 = 0

        ' Trapezoid rule: each step adds Δx times the mean of the two end y values of the fan-edge
        ' polyline.
        For I = 0 To Sepa - 1
            Area1 = Area1 + (XX(0, I + 1) - XX(0, I)) * _
                            (YY(0, I) + (YY(0, I + 1) - YY(0, I)) / 2)
        Next

        ' The annular sector area ½(R2²−R1²)·θ has the curve area taken off twice, once for each
        ' copy of the cut edge drawn at the fan's two straight edges. Example: R2=200, R1=100, θ=π
        ' gives 47124 mm² before the subtraction.
        Area1 = ((Ryousen2 ^ 2) - (Ryousen1 ^ 2)) * Tenkaku / 2 - Area1 * 2

        ' WeigthCalc works through the shared Area and Weigth, so Area must be set before each
        ' call and Weigth copied out before the next call overwrites it.
        Area = Area1
        Call WeigthCalc()
        Weigth1 = Weigth

        '下面の面積計算
        Area2 = 0
        For I = 0 To Sepa - 1
            Area2 = Area2 + (XX(1, I + 1) - XX(1, I)) * _
                            (YY(1, I) + (YY(1, I + 1) - YY(1, I)) / 2)
        Next
        ' The plate's X runs negative, so the sum is too; doubled because the plate is symmetric
        ' about its axis.
        Area2 = Math.Abs(Area2) * 2

        Area = Area2
        Call WeigthCalc()
        Weigth2 = Weigth

        'ﾃﾞｰﾀの出力準備
        ReDim X1(1, Sepa * 2 + 1)
        ReDim Y1(1, Sepa * 2 + 1)
        ReDim X2(1, Sepa * 2 + 1)
        ReDim Y2(1, Sepa * 2 + 1)
        ReDim Startangle(1)
        ReDim Sweepangle(1)

        ' Everything is shifted by Ryousen2 so the fan centre sits at the middle of a 2·Ryousen2
        ' square, and y is negated about that centre. Red is 1/100 of the square's side.
        Red = Ryousen2 * 2 / 100
        LENGXX = Ryousen2 * 2
        WIDEXX = Ryousen2 * 2

        ' Circles are given by their bounding box: the top-left corner at R2−R1 with side 2·R1
        ' puts the inner circle's centre at (R2, R2), the same as the outer box at 0 with side
        ' 2·R2.
        Xa(0) = Ryousen2 - Ryousen1
        Ya(0) = Ryousen2 - Ryousen1
        W(0) = Ryousen1 * 2
        H(0) = Ryousen1 * 2

        Startangle(0) = 360 - Tenkaku * 180 / Math.PI
        Sweepangle(0) = 360

        Xa(1) = 0
        Ya(1) = 0
        W(1) = LENGXX
        H(1) = WIDEXX
        Startangle(1) = 360 - Tenkaku * 180 / Math.PI
        Sweepangle(1) = 360

        ' Segments 0 and 1 run from the centre to the outer radius along angle 0 and along
        ' Tenkaku.
        X1(0, 0) = Ryousen2
        Y1(0, 0) = Ryousen2
        X2(0, 0) = Ryousen2 * 2
        Y2(0, 0) = Ryousen2

        X1(0, 1) = Ryousen2
        Y1(0, 1) = Ryousen2
        X2(0, 1) = Ryousen2 + Ryousen2 * Math.Cos(Tenkaku)
        Y2(0, 1) = Ryousen2 - Ryousen2 * Math.Sin(Tenkaku)

        ' The left copy uses the fan points directly. For the right copy, both endpoints go to
        ' Zahyou_Kaiten with origin 0,0 and Tenkaku, and its results come back in Ans1..Ans4.
        For I = 0 To Sepa - 1
            '左側
            X1(0, I + 2) = XX(0, I) + Ryousen2
            Y1(0, I + 2) = Ryousen2 - YY(0, I)
            X2(0, I + 2) = XX(0, I + 1) + Ryousen2
            Y2(0, I + 2) = Ryousen2 - YY(0, I + 1)
            '右側
            Call Zahyou_Kaiten(XX(0, I), YY(0, I), XX(0, I + 1), YY(0, I + 1), _
                               0, 0, Tenkaku)

            X1(0, Sepa + I + 2) = Ans1 + Ryousen2
            Y1(0, Sepa + I + 2) = Ryousen2 - Ans2
            X2(0, Sepa + I + 2) = Ans3 + Ryousen2
            Y2(0, Sepa + I + 2) = Ryousen2 - Ans4

        Next

        ' Plate outline: indices 0..Sepa−1 trace the profile with +y and Sepa..2·Sepa−1 trace its
        ' mirror with −y.
        For I = 0 To Sepa - 1
            X1(1, I) = XX(1, I) + Ryousen2
            Y1(1, I) = YY(1, I) + Ryousen2
            X2(1, I) = XX(1, I + 1) + Ryousen2
            Y2(1, I) = YY(1, I + 1) + Ryousen2

            X1(1, Sepa + I) = XX(1, I) + Ryousen2
            Y1(1, Sepa + I) = Ryousen2 - YY(1, I)
            X2(1, Sepa + I) = XX(1, I + 1) + Ryousen2
            Y2(1, Sepa + I) = Ryousen2 - YY(1, I + 1)
        Next
        X1(1, Sepa + I) = XX(1, I) + Ryousen2
        Y1(1, Sepa + I) = YY(1, I) + Ryousen2
        X2(1, Sepa + I) = XX(1, I) + Ryousen2
        Y2(1, Sepa + I) = Ryousen2 - YY(1, I)

        ArcCount = 1
        PicCount = 1
        LineCount = Sepa * 2
        If Double.IsNaN(Area1) Then Err.Number = 6

        ' The report divides mm² by 100 for cm² and Weigth by 1000 for the kg label, then lists
        ' the radii, the fan angle in degrees and both profiles.
        FileOpen(1, Pathf + "BANKIN.TMP", OpenMode.Output)

        Print(1, TAB(20), "＊＊　円円錐_４展開データ（同芯）　＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.口径     mm              D1= " + TxtD1.Text)
        ' Print leaves the D1 line open, so the outside/inside marker ends up on the same line.
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径     mm              D2= " + TxtD2.Text)
        PrintLine(1, TAB(20), "3.高さ     mm               H= " + TxtH.Text)
        PrintLine(1, TAB(20), "4.破断位置 mm               L= " + TxtL.Text)
        PrintLine(1, TAB(20), "5.断面分割数 mm             S= " + TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚     mm               t= " + TxtT.Text)
        PrintLine(1, TAB(20), "・本体展開面積 cm2      Area1= " + Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " + Format(Weigth1 / 1000, "####0.##") + "(" + MateN + ")")
        PrintLine(1, TAB(20), "・平板展開面積 cm2      Area2= " + Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " + Format(Weigth2 / 1000, "####0.##") + "(" + MateN + ")")
        PrintLine(1, TAB(20), "・半径     mm　            R1= " + Format(Ryousen1, "####0.0"))
        PrintLine(1, TAB(20), "・半径     mm　            R2= " + Format(Ryousen2, "####0.0"))
        PrintLine(1, TAB(20), "・展開角　°               EC= " + Format(Tenkaku * 180 / Math.PI, "####0.0"))
        PrintLine(1, TAB(20), "・展開端点_X座標 mm        Xz= " + Format(Zax, "####0.0"))
        PrintLine(1, TAB(20), "・弦長さ   mm              L1= " + Format(Length1, "####0.0"))
        PrintLine(1, TAB(20), "・弦長さ   mm              L2= " + Format(Length2, "####0.0"))
        PrintLine(1, TAB(20), "・円弧長さ mm             LR1= " + Format(LengthR1, "####0.0"))
        PrintLine(1, TAB(20), "・円弧長さ mm             LR2= " + Format(LengthR2, "####0.0"))

        ' II=0 prints the fan-edge profile and II=1 prints the plate profile, each for points
        ' 0..Sepa.
        For II = 0 To 1
            If II = 0 Then
                PrintLine(1, TAB(20), "・円錐破断面Ｘ，Ｙ座標 mm   ")
            Else
                PrintLine(1, TAB(20), "・破断面平板Ｘ，Ｙ座標 mm   ")

            End If
            For I = 0 To Sepa
                Print(1, TAB(20), Str(I))
                PrintLine(1, TAB(30), Format(XX(II, I), "####0.0"), TAB(50), Format(YY(II, I), "####0.0"))
            Next
        Next

        FileClose(1)

        Call Print_C()

        ' CC=1 is what Button3 checks before drawing. SAVE.TMP pairs the numbers 0 to 5 with field
        ' texts in the same order as the Select Case in FEnen4_Activated.
        CC = 1              '計算済にする。
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEnen4")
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
        PrintLine(1, TxtD2.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtH.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtL.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtT.Text)

        FileClose(1)
        ' File_S is only set once both files have been written without error.
        File_S = 1
        Exit Sub

Timerr:

        '                            エラー処理
        '------------------------------------------------------------------------
        Call Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' Needs DOut_Check to leave Flagp nonzero and Button1 to have set CC. Otherwise it returns,
    ''' calling CalCheck when CC is 0. It then draws layer 0-0 (fan edges, arcs, offset path) and
    ''' layer 0-1 (plate and its offset path) from the arrays Button1 left behind.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        On Error GoTo Timerr
        Dim I As Short
        Dim Rr As Double
        Dim Kakc As Double, Kakr As Double, Kakre As Double, Tit1 As Double, Tit2 As Double, Kake1 As Double, Kakr1 As Double, Kakre1 As Double
        ' Xc/Yc are sized from the Sepa left by the last calculation. They hold the offset path's
        ' corner points per row.
        Dim Xc(1, Sepa) As Double, Yc(1, Sepa) As Double
        '図面焼付確認
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub

        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If


        ' Xa/Ya are reused here for the fan-edge points and Xb/Yb for the second copy. Their last
        ' entries decide the outer arc's break angles.
        ReDim Xa(Sepa), Xb(Sepa)
        ReDim Ya(Sepa), Yb(Sepa)

        'スタート


        Call Start()

        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"
        '上面
        For I = 0 To Sepa - 1
            X1t = XX(0, I)
            Y1t = YY(0, I)
            X2t = XX(0, I + 1)
            Y2t = YY(0, I + 1)

            '配列（後ほど使用する座標値の配列）

            Xa(I) = XX(0, I)
            Ya(I) = YY(0, I)
            Xa(I + 1) = XX(0, I + 1)
            Ya(I + 1) = YY(0, I + 1)

            '下面軸：左右対象
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)

            Ac(0, I) = Aconst
            Bc(0, I) = Bconst

            Call Zahyou_Kaiten(X1t, Y1t, X2t, Y2t, 0, 0, Tenkaku)


            Call DXF_Line(Layer, Ans1, Ans2, Ans3, Ans4)
            Xb(I) = Ans1
            Yb(I) = Ans2
            Xb(I + 1) = Ans3
            Yb(I + 1) = Ans4
            Call DXF_Katamuki_1(Ans1, Ans2, Ans3, Ans4)


            Ac(1, I) = Aconst
            Bc(1, I) = Bconst

        Next I

        '軸交点
        '上面
        Xc(0, 0) = (Bc(0, 0) - (-ToolPass)) / (-Ac(0, 0))
        Yc(0, 0) = Ac(0, 0) * Xc(0, 0) + Bc(0, 0)

        'ポイント
        For I = 0 To Sepa - 2
            Xc(0, I + 1) = (Bc(0, I + 1) - Bc(0, I)) / (Ac(0, I) - Ac(0, I + 1))
            Yc(0, I + 1) = Ac(0, I) * Xc(0, I + 1) + Bc(0, I)
        Next

        Xc(0, Sepa) = (Bc(0, 0) - Bc(0, Sepa - 1)) / (Ac(0, Sepa - 1) - Ac(0, 0))
        Yc(0, Sepa) = Ac(0, Sepa - 1) * Xc(0, Sepa) + Bc(0, Sepa - 1)
        '線
        For I = 0 To Sepa - 2
            X1t = Xc(0, I)
            Y1t = Yc(0, I)
            X2t = Xc(0, I + 1)
            Y2t = Yc(0, I + 1)

            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next
        '展開円弧
        X1t = Xc(0, Sepa - 1)
        Y1t = Yc(0, Sepa - 1)
        ' Putting y = Ax+B into x²+y² = r² with r = Ryousen2+ToolPass gives (1+A²)x² + 2ABx +
        ' B²−r² = 0. The + root is taken; for example A=0, B=0, r=10 gives x=10.
        X2t = (-2 * Ac(0, Sepa - 1) * Bc(0, Sepa - 1) + _
                Math.Sqrt((2 * Ac(0, Sepa - 1) * Bc(0, Sepa - 1)) ^ 2 - _
                4 * (1 + Ac(0, Sepa - 1) ^ 2) * (Bc(0, Sepa - 1) ^ 2 - _
                (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + Ac(0, Sepa - 1) ^ 2))
        Y2t = Ac(0, Sepa - 1) * X2t + Bc(0, Sepa - 1)

        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' Tit2 is the start angle of the outer offset arc drawn further down.
        Tit2 = Math.Atan(Y2t / X2t)  '（外）円弧の角度


        '下面：
        'ビックリしたのは％２であったが。
        Xc(1, 0) = (Bc(1, 0) - ToolPass / Math.Cos(Tenkaku)) / (Math.Tan(Tenkaku) - Ac(1, 0))
        Yc(1, 0) = Ac(1, 0) * Xc(1, 0) + Bc(1, 0)

        'ポイント
        For I = 0 To Sepa - 2
            Xc(1, I + 1) = (Bc(1, I + 1) - Bc(1, I)) / (Ac(1, I) - Ac(1, I + 1))
            Yc(1, I + 1) = Ac(1, I) * Xc(1, I + 1) + Bc(1, I)
        Next

        Xc(1, Sepa) = (Bc(1, 0) - Bc(1, Sepa - 1)) / (Ac(1, Sepa - 1) - Ac(1, 0))
        Yc(1, Sepa) = Ac(1, Sepa - 1) * Xc(1, Sepa) + Bc(1, Sepa - 1)

        '線
        For I = 0 To Sepa - 2
            X1t = Xc(1, I)
            Y1t = Yc(1, I)
            X2t = Xc(1, I + 1)
            Y2t = Yc(1, I + 1)

            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next
        '展開円弧
        X1t = Xc(1, Sepa - 1)
        Y1t = Yc(1, Sepa - 1)

        If Ac(1, Sepa - 1) < 0 Or Bc(1, Sepa - 1) < 0 Then '平面が負のときは、+のとき-
            X2t = (-2 * Ac(1, Sepa - 1) * Bc(1, Sepa - 1) - _
                    Math.Sqrt((2 * Ac(1, Sepa - 1) * Bc(1, Sepa - 1)) ^ 2 - _
                    4 * (1 + Ac(1, Sepa - 1) ^ 2) * (Bc(1, Sepa - 1) ^ 2 - _
                    (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + Ac(1, Sepa - 1) ^ 2))
        Else
            X2t = (-2 * Ac(1, Sepa - 1) * Bc(1, Sepa - 1) + _
                   Math.Sqrt((2 * Ac(1, Sepa - 1) * Bc(1, Sepa - 1)) ^ 2 - _
                   4 * (1 + Ac(1, Sepa - 1) ^ 2) * (Bc(1, Sepa - 1) ^ 2 - _
                   (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + Ac(1, Sepa - 1) ^ 2))
        End If
        Y2t = Ac(1, Sepa - 1) * X2t + Bc(1, Sepa - 1)
        Xc(1, Sepa) = X2t
        Yc(1, Sepa) = Y2t

        Yc(1, Sepa) = Ac(1, Sepa - 1) * X2t + Bc(1, Sepa - 1)
        Call DXF_Line_p(Layer, Xc(1, Sepa - 1), Yc(1, Sepa - 1), _
                 Xc(1, Sepa), Ac(1, Sepa - 1) * X2t + Bc(1, Sepa - 1))

        ' In VB, True converts to −1, so a negative x adds π and moves Atan's result into the left
        ' half-plane. Example: the point (−1, 1) gives atan(−1) = −π/4, then +π gives 3π/4.
        Tit1 = Math.Atan(Y2t / X2t) - (Xc(1, Sepa) < 0) * Math.PI


        ' The arguments are origin 0,0, radius Ryousen1, and angles 0 and Tenkaku in degrees.
        Kake1 = 0
        Kakr1 = 0
        Kakre1 = Ryousen1
        Kakr = 0
        Kakre = Tenkaku * 180 / Math.PI
        Call DXF_Arc(Layer, Kake1, Kakr1, Kakre1, Kakr, Kakre)

        '展開
        If Xa(Sepa) = 0 Then
            Kakc = 1.570796327
        Else
            Kakc = Math.Atan(Ya(Sepa) / Math.Sqrt(Ryousen2 ^ 2 - Ya(Sepa) ^ 2))
        End If
        ' With True as −1, these three steps map the angle by quadrant: x<0,y>0 gives π−a; x≤0,y<0
        ' gives |a|+π; x>0,y<0 gives 2π−|a|. Example: asin = −0.5 with x>0 becomes 0.5, then
        ' |0.5−2π| ≈ 5.78.
        Kakc = Math.Abs(Kakc + (Xa(Sepa) < 0 And Ya(Sepa) > 0) * Math.PI)
        Kakc = Kakc - ((Xa(Sepa) <= 0 And Ya(Sepa) < 0) * Math.PI)
        Kakc = Math.Abs(Kakc + (Xa(Sepa) > 0 And Ya(Sepa) < 0) * 2 * Math.PI)


        Kake1 = 0
        Kakr1 = 0
        Kakre1 = Ryousen2
        Kakr = 0
        Kakre = Kakc * 180 / Math.PI
        Call DXF_Darc(Layer, Kake1, Kakr1, Kakre1, Kakr, Kakre)

        '入り込んだ所が納まらない。
        Rr = Math.Abs(Math.Abs(Math.Atan(Yb(Sepa) / Math.Sqrt(Ryousen2 ^ 2 - Yb(Sepa) ^ 2)) + _
                   (Xb(Sepa) < 0 And Yb(Sepa) > 0) * Math.PI) - (Xb(Sepa) < 0 And Yb(Sepa) < 0) * Math.PI + (Xb(Sepa) > 0 And Yb(Sepa) < 0) * 2 * Math.PI)

        '左側下
        Kake1 = 0
        Kakr1 = 0
        Kakre1 = Ryousen2
        Kakr = Kakc * 180 / Math.PI
        Kakre = Rr * 180 / Math.PI
        Call DXF_Arc(Layer, Kake1, Kakr1, Kakre1, Kakr, Kakre)

        '左側上
        Kake1 = 0
        Kakr1 = 0
        Kakre1 = Ryousen2
        Kakr = Rr * 180 / Math.PI
        Kakre = Tenkaku * 180 / Math.PI
        Call DXF_Darc(Layer, Kake1, Kakr1, Kakre1, Kakr, Kakre)

        '線　*************（拡張）
        X1t = 0
        Y1t = 0
        X2t = X1t + Ryousen1
        Y2t = Y1t
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Xa(0)
        Y2t = Ya(0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Ryousen2
        Y2t = Y1t
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        ' The same three parts are drawn along the Tenkaku edge, using the first point of the
        ' second copy.
        X1t = 0
        Y1t = 0
        X2t = X1t + Ryousen1 * Math.Cos(Tenkaku)
        Y2t = Y1t + Ryousen1 * Math.Sin(Tenkaku)
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Xb(0)
        Y2t = Yb(0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Ryousen2 * Math.Cos(Tenkaku)
        Y2t = Ryousen2 * Math.Sin(Tenkaku)
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        ' The point on a circle of radius R1−ToolPass at y = −ToolPass. Example: R1=100,
        ' ToolPass=5 gives √(95²−25) ≈ 94.87. Kakr is its angle in degrees.
        X1t = Math.Sqrt((Ryousen1 - ToolPass) ^ 2 - (ToolPass) ^ 2)
        Y1t = -ToolPass
        X2t = Xc(0, 0)
        Y2t = Yc(0, 0)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Kakr = -Math.Atan(ToolPass / X1t) * 180 / Math.PI

        ' For θ between 90° and 270° (π·2·3/4 = 3π/2) the shifted edge points into the left
        ' half-plane, so the minus root gives the wanted negative x. Example: θ=π makes the line y
        ' = −ToolPass and x = −√(r²−ToolPass²).
        Acc = Math.Tan(Tenkaku)
        Bcc = ToolPass / Math.Cos(Tenkaku)
        If Tenkaku > Math.PI / 2 And Tenkaku < Math.PI * 2 * 3 / 4 Then
            X1t = (-2 * Acc * Bcc - Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * _
                 (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen1 - ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        Else
            X1t = (-2 * Acc * Bcc + Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * _
                 (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen1 - ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        End If
        Y1t = Acc * X1t + Bcc
        If Tenkaku > Math.PI / 2 And Tenkaku < Math.PI * 2 * 3 / 4 Then
            X2t = (-2 * Acc * Bcc - Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * _
                 (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        Else
            X2t = (-2 * Acc * Bcc + Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * _
                 (1 + Acc ^ 2) * (Bcc ^ 2 - (Ryousen2 + ToolPass) ^ 2))) / (2 * (1 + Acc ^ 2))
        End If

        Y2t = Acc * X2t + Bcc

        Call DXF_Line_p(Layer, X1t, Y1t, Xc(1, 0), Yc(1, 0))


        '外側    外円弧
        Kake1 = 0
        Kakr1 = 0
        Kakre1 = Ryousen1 - ToolPass
        ' The Atan angle is lifted by 180 for θ between 90° and 270° and by 360 above 270°, using
        ' True = −1 negated. Example: θ=π with the point (−94.87, −5) gives about 3.02° + 180 =
        ' 183.02°.
        Kakre = Math.Atan(Y1t / X1t) * 180 / Math.PI + -(Tenkaku > Math.PI / 2 And Tenkaku < Math.PI * 2 * 3 / 4) * 180 + -(Tenkaku > Math.PI * 2 * 3 / 4) * 180 * 2
        Call DXF_Arc_p(Layer, Kake1, Kakr1, Kakre1, Kakr, Kakre)

        '内側     外円弧
        Kake1 = 0
        Kakr1 = 0
        Kakre1 = Ryousen2 + ToolPass
        ' The outer offset arc has radius Ryousen2+ToolPass and runs from Tit2 to Tit1.
        Call DXF_Arc_p(Layer, Kake1, Kakr1, Kakre1, Tit2 * 180 / Math.PI, Tit1 * 180 / Math.PI)


        ' II=1 makes the indexed steps below work on the plate row. When Outp is 0 the first
        ' drawing is ended and a new one begun before the plate.
        II = 1
        If Outp = 0 Then
            Call DXF_End()
            Call DXF_Kaishi()
        End If

        Layer = "0-1"
        '下面
        For I = 0 To Sepa - 1
            X1t = XX(1, I)
            Y1t = YY(1, I) + YY(1, Sepa)
            X2t = XX(1, I + 1)
            Y2t = YY(1, I + 1) + YY(1, Sepa)

            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)

            Ac(1, I) = Aconst
            Bc(1, I) = Bconst

            X1t = XX(1, I)
            Y1t = YY(1, Sepa) - YY(1, I)
            X2t = XX(1, I + 1)
            Y2t = YY(1, Sepa) - YY(1, I + 1)

            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)


        Next

        X1t = XX(1, I)
        Y1t = YY(1, I) + YY(1, Sepa)
        X2t = XX(1, I)
        Y2t = YY(1, Sepa) - YY(1, I)

        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        '軸交点
        Xc(II, 0) = -ToolPass
        Yc(II, 0) = Ac(II, 0) * Xc(II, 0) + Bc(II, 0)

        'ポイント
        For I = 0 To Sepa - 2
            Xc(II, I + 1) = (Bc(II, I + 1) - Bc(II, I)) / (Ac(II, I) - Ac(II, I + 1))
            Yc(II, I + 1) = Ac(II, I) * Xc(II, I + 1) + Bc(II, I)
        Next

        ' Since −(II=1) is 1, this is XX(1, Sepa) − ToolPass. Example: −50 with ToolPass 5 gives
        ' −55.
        Xc(II, Sepa) = (XX(II, Sepa) - ToolPass * -(II = 1))
        Yc(II, Sepa) = Ac(II, Sepa - 1) * Xc(II, Sepa) + Bc(II, Sepa - 1)

        '線
        For I = 0 To Sepa - 1
            '正面（上面）
            X1t = Xc(1, I)
            Y1t = Yc(1, I)
            X2t = Xc(1, I + 1)
            Y2t = Yc(1, I + 1)

            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

            '正面（下面）
            X1t = Xc(1, I)
            ' The offset points are mirrored about y = YY(1, Sepa), matching the mirrored plate
            ' copy.
            Y1t = YY(1, Sepa) * 2 - Yc(1, I)
            X2t = Xc(1, I + 1)
            Y2t = YY(1, Sepa) * 2 - Yc(1, I + 1)

            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next
        'Ｒ（左）
        X1t = Xc(1, I)
        Y1t = Yc(1, I)
        X2t = X1t
        Y2t = YY(1, Sepa) * 2 - Yc(1, I)

        Call DXF_Line_p(Layer, X1t, Y1t, X1t, Y2t)   '正面


        Call DXF_End()
        Call DXFKakidashi()

        Exit Sub

Timerr:

        '                            エラー処理
        '------------------------------------------------------------------------
        Call Err_Message(Err.Number)
    End Sub


    ''' <summary>
    ''' On return from Calc, Index picks the field that receives Cald. The Case numbers must match
    ''' the TabIndex values the label clicks store.
    ''' </summary>
    Private Sub FEnen4_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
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
                TxtL.Text = Cald
                TxtL.Focus()
            Case 4
                TxtS.Text = Cald
                TxtS.Focus()
            Case 5
                TxtT.Text = Cald
                TxtT.Focus()
            Case 6
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        ' Resetting Index to 99, which matches no Case, keeps later activations from overwriting a
        ' field.
        Cald = "0"
        Index = 99
    End Sub

    ''' <summary>
    ''' Loads the sketch image and restores the default division count and thickness from
    ''' TxtSg/TxtTg.
    ''' </summary>
    Private Sub FEnen4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = System.Drawing.Image.FromFile(Path + "manual/Enen4.gif")

        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Stores which field and what text Calc should work on; the result comes back through
    ''' FEnen4_Activated.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtL.TabIndex
        Cald = TxtL.Text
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

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        '文字種チェック

        Atai = TxtS.Text
        ' Go_Calc works on the shared Atai, and the field takes whatever Atai holds after the
        ' call.
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()

        ' A nonzero Scheck after TxtS_Check is kept. Otherwise focus returns and
        ' the default TxtSg is put back.
        If Scheck <> 0 Then Exit Sub
        TxtS.Focus()
        TxtS.Text = TxtSg
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        '文字種チェック

        Atai = TxtD1.Text
        Call Go_Calc()
        TxtD1.Text = Atai
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        '文字種チェック

        Atai = TxtD2.Text
        Call Go_Calc()
        TxtD2.Text = Atai
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        '文字種チェック

        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai
    End Sub

    Private Sub TxtL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL.LostFocus
        '文字種チェック

        Atai = TxtL.Text
        Call Go_Calc()
        TxtL.Text = Atai
    End Sub


    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        '文字種チェック

        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub FEnen4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MFlag picks the help text Go_Massage puts in Massage: 9 for the form, 2 for text boxes,
        ' 1 for labels and 5 for the picture.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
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


    ''' <summary>
    ''' Draws a side-view sketch of the cone and its cut in Fk as six line segments. Hbo = D2 − L is
    ''' the cut's distance from the top right corner. Red scales the larger of D2 or H to 200 units.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide()
        Dim Hbo As Double, Dod As Double, Dok As Double, Ror As Double

        Hight = Val(TxtH.Text)
        Dod = Val(TxtD1.Text)
        Dok = Val(TxtD2.Text)

        Hbo = Dok - Val(TxtL.Text)

        ReDim X1(0, 5), X2(0, 5), Y1(0, 5), Y2(0, 5)
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)

        Xa(0) = 0                   '中心X座標
        Ya(0) = 0                   '中心Y座標
        W(0) = 100          '幅
        H(0) = 100          '高さ
        Startangle(0) = 0         '開始角度
        Sweepangle(0) = 0         '円弧を描く時の開始角度からの扇状角度
        Red = 1
        If Hight <> 0 Then
            If Dok > Hight Then
                Red = Dok / 200
            Else
                Red = Hight / 200
            End If
        End If

        ' Example: D2=200, H=100 gives Red=1 and Ror=125, the sketch's centre line.
        Ror = 125 * Red

        X1(0, 0) = Ror - Dok / 2
        Y1(0, 0) = Ror * 2
        X2(0, 0) = Ror + Dok / 2 - Hbo
        Y2(0, 0) = Ror * 2


        X1(0, 1) = Ror - Dod / 2
        Y1(0, 1) = Ror * 2 - Hight
        X2(0, 1) = Ror + Dod / 2
        Y2(0, 1) = Ror * 2 - Hight

        X1(0, 2) = Ror - Dok / 2
        Y1(0, 2) = Ror * 2
        X2(0, 2) = Ror - Dod / 2
        Y2(0, 2) = Ror * 2 - Hight

        X1(0, 3) = Ror + Dok / 2 - Hbo
        ' The cut meets the right side Hbo·H/((D2−D1)/2) below the top. Example: D2=200, D1=100,
        ' H=100, L=150 gives Hbo=50 and a depth of 100, which is the bottom.
        Y1(0, 3) = Ror * 2 - Hbo * Hight / ((Dok - Dod) / 2)
        X2(0, 3) = Ror + Dod / 2
        Y2(0, 3) = Ror * 2 - Hight


        X1(0, 4) = Ror + Dok / 2 - Hbo
        Y1(0, 4) = Ror * 2
        X2(0, 4) = Ror + Dok / 2 - Hbo
        Y2(0, 4) = Ror * 2 - Hbo * Hight / ((Dok - Dod) / 2)


        X1(0, 5) = Ror
        Y1(0, 5) = Ror * 2
        X2(0, 5) = Ror
        Y2(0, 5) = Ror * 2 - Hight


        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 4
        DotCounts = 5


        Fk.Show()

    End Sub


    ''' <summary>
    ''' Clicking the picture opens the side-view sketch.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()

    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
