' Computes flat cutting patterns for a cone standing on a circle of diameter D whose surface is
' cut by a vertical A by B rectangular tube: one pattern for the cone, the other for the tube that
' meets it. Button1 does all the geometry into shared arrays (Xza/Yza/Zza, L1, L11, ZW, XX/YY,
' X1..Y2), writes a text report and a settings file, and sets CC to 1. Button3 calls CalCheck and
' stops while CC is 0, so Button1 must run first; Button3 then turns the same XX/YY arrays into
' DXF lines. Clicking the picture builds a side sketch from the current boxes instead. Label
' clicks and the Activated handler pass a value to and from Calc through Index and Cald, LostFocus
' handlers round-trip each box through Go_Calc via Atai, and MouseMove handlers choose help text
' through MFlag.
Option Strict Off
Option Explicit On

Public Class FKakuensui
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Loads the diagram image from the manual folder under Path and seeds the division count and
    ''' thickness boxes from TxtSg and TxtTg.
    ''' </summary>
    Private Sub Enen2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ファイルから読み込み
        PictureBox1.Image = Image.FromFile(Path & "manual/kaensu.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
		Me.Close()
    End Sub
	
	''' <summary>
	''' Runs the whole calculation in order: rectangle points and their projections on the base
	''' circle, their heights on the cone, the sides of a strip of triangles between them, the
	''' unrolled cone, the unrolled tube, areas and weights, drawing segments, then the two files.
	''' Any runtime error jumps to L0, which reports it and puts focus on TxtD.
	''' </summary>
	Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
		
		Dim AS1st As Double
		Dim BS1st As Double
		Dim CS1st As Double
		Dim DS1st As Double
		Dim ES1st As Double
		Dim SUBANGLE As Double
		Dim PT As Double
		Dim ZP As Double
		Dim JJ As Short
		Dim SS As Short
		Dim Daiza As Double
		Dim SS1trr As Double
		Dim BB1trr As Double
		Dim HHH As Double
		Dim XXX As Double
		Dim YYY As Double
		Dim Kakudo As Double
		Dim ENP As Double
		Dim ChoSW As Double
		Dim SC As Double
		
		On Error GoTo L0
		
        ' Sepa is the number of divisions round the rectangle. The loops split it into eighths
        ' (half the B side, the whole A side, the other half of B, then a mirrored second half),
        ' so bounds such as Sepa / 8 fall on whole indexes only when Sepa is a multiple of 8.
        Sepa = Val(TxtS.Text) '分割数

        Dim ZW(Sepa * 4 + 4) As Double
        Dim L1(Sepa) As Double
        Dim L11(Sepa) As Double
        Dim WW(Sepa * 2 + 1) As Double

        '配列の設定（寸法データより展開分割数を求める）
        ReDim Xza(1, Sepa)
        ' Row 1 of Xza, Yza and Zza holds points on the base circle and row 0 the matching points
        ' on the rectangle; row 0 of XX/YY receives the cone pattern and row 1 the tube pattern.
        ReDim Yza(1, Sepa)
        ReDim Zza(1, Sepa)
        ReDim XX(1, Sepa * 2 + 2 + 1)
        ReDim YY(1, Sepa * 2 + 2 + 1)
        ReDim HXX(0, Sepa * 2 + 2)
        ReDim HYY(0, Sepa * 2 + 2)
        ReDim X1(3, Sepa * 2 + 6)
        ReDim Y1(3, Sepa * 2 + 6)
        ReDim X2(3, Sepa * 2 + 6)
        ReDim Y2(3, Sepa * 2 + 6)

        Area = 0 : Area2 = 0

        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)

        XXX = Val(TxtX.Text)
        YYY = Val(TxtY.Text)
        HHH = Val(TxtH1.Text)

        SS1trr = Val(TxtA.Text)
        BB1trr = Val(TxtB.Text)

        CR = 0

        ' RadioButton1 takes one thickness off the entered diameter and the other option adds one,
        ' so Daiza is the diameter actually laid out; D=500 with T=6 gives 494 or 506.
        If RadioButton1.Checked = True Then
            Daiza = Val(TxtD.Text) - Thick
        Else
            Daiza = Val(TxtD.Text) + Thick
        End If

        'ベースの寸法設定

        AS1st = SS1trr / Sepa * 4
        ' AS1st and BS1st are the step lengths along the A and B sides: A spans Sepa/4 divisions
        ' and each half of B spans Sepa/8. A=200, B=100, Sepa=16 gives steps of 50 and 25.
        BS1st = BB1trr / Sepa * 4

        ' The shared arc arrays are cut back to a single zeroed entry before this calculation
        ' fills the line arrays.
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
        Startangle(0) = 0
        Sweepangle(0) = 0

        '展開寸法計算（座標変換前）
        For SS = 0 To Sepa / 8
            ' Each rectangle point (A/2+Y, z) is joined in plan to the point (X, 0) by the line z
            ' = C*(x - X), with C=CS1st and D=DS1st=-X*C. That line is extended to the circle of
            ' radius R=Daiza/2 by solving (1+C^2)x^2 + 2CDx + D^2 - R^2 = 0, and the plus root is
            ' the crossing on the positive-x side. At SS=0, z=0 gives C=D=0 and the root is
            ' exactly R, so the first circle point is (Daiza/2, 0).
            Xza(1, SS) = SS1trr / 2 + YYY - XXX
            Zza(1, SS) = BS1st * SS
            CS1st = Zza(1, SS) / Xza(1, SS)
            DS1st = -XXX * CS1st
            Xza(1, SS) = (-2 * CS1st * DS1st + Math.Sqrt((2 * CS1st * DS1st) ^ 2 - 4 * (1 + CS1st ^ 2) * (DS1st ^ 2 - (Daiza / 2) ^ 2))) / (2 * (1 + CS1st ^ 2))
            Zza(1, SS) = CS1st * Xza(1, SS) + DS1st
            Yza(1, SS) = 0
        Next SS

        For SS = Sepa / 8 + 1 To Sepa * 3 / 8
            Xza(1, SS) = SS1trr / 2 + YYY - XXX - AS1st * (SS - Sepa / 8)
            Zza(1, SS) = BB1trr / 2
            CS1st = Zza(1, SS) / Xza(1, SS)
            DS1st = -XXX * CS1st
            ' On the A side either root may be the right one, so the one with the larger z is
            ' kept, which is the crossing on the same side as z=B/2. When the rectangle point sits
            ' straight over X in plan the slope cannot be formed, so the circle point is taken
            ' directly at x=X.
            If Xza(1, SS) <> 0 Then
                ES1st = (-2 * CS1st * DS1st - Math.Sqrt((2 * CS1st * DS1st) ^ 2 - 4 * (1 + CS1st ^ 2) * (DS1st ^ 2 - (Daiza / 2) ^ 2))) / (2 * (1 + CS1st ^ 2))
                PT = CS1st * ES1st + DS1st
                SUBANGLE = (-2 * CS1st * DS1st + Math.Sqrt((2 * CS1st * DS1st) ^ 2 - 4 * (1 + CS1st ^ 2) * (DS1st ^ 2 - (Daiza / 2) ^ 2))) / (2 * (1 + CS1st ^ 2))
                ZP = CS1st * SUBANGLE + DS1st
                If ZP > PT Then
                    Xza(1, SS) = SUBANGLE
                    Zza(1, SS) = ZP
                Else
                    Xza(1, SS) = ES1st
                    Zza(1, SS) = PT
                End If
                Yza(1, SS) = 0
            Else
                Xza(1, SS) = XXX
                Zza(1, SS) = Math.Sqrt((Daiza / 2) ^ 2 - Xza(1, SS) ^ 2)
                Yza(1, SS) = 0
            End If
        Next SS

        For SS = Sepa * 3 / 8 + 1 To Sepa / 2
            Xza(1, SS) = -SS1trr / 2 + YYY - XXX
            Zza(1, SS) = BB1trr / 2 - BS1st * (SS - Sepa * 3 / 8)
            CS1st = Zza(1, SS) / Xza(1, SS)
            DS1st = -XXX * CS1st
            ' On the far half of the B side the minus root gives the crossing on the negative-x
            ' side.
            Xza(1, SS) = (-2 * CS1st * DS1st - Math.Sqrt((2 * CS1st * DS1st) ^ 2 - 4 * (1 + CS1st ^ 2) * (DS1st ^ 2 - (Daiza / 2) ^ 2))) / (2 * (1 + CS1st ^ 2))
            Zza(1, SS) = CS1st * Xza(1, SS) + DS1st
            Yza(1, SS) = 0
            ' The last point of the half is pinned to (-Daiza/2, 0) so that it lies exactly on the
            ' axis the mirror below reflects about.
            If SS = Sepa / 2 Then
                Xza(1, SS) = -Daiza / 2
                Zza(1, SS) = 0
            End If
        Next SS

        ' The second half reflects the first across z=0: index Sepa-SS supplies x and y, and z
        ' changes sign. With Sepa=16, index 10 copies index 6.
        For SS = Sepa / 2 + 1 To Sepa
            Xza(1, SS) = Xza(1, Sepa - SS)
            Zza(1, SS) = -Zza(1, Sepa - SS)
            Yza(1, SS) = Yza(1, Sepa - SS)
        Next SS

        '端面の斜距離を求める
        'BASE
        L11(0) = Daiza / 2 * (Math.Asin(Zza(1, 1) / Daiza * 2) - Math.Asin(Zza(1, 0) / Daiza * 2))
        ' L11 is the arc on the base circle between neighbouring circle points, radius times the
        ' change in angle. A true comparison is -1 in VB, so for x>0 the term subtracts pi and Abs
        ' gives pi - asin(z/R), while for x<=0 it stays asin(z/R). Both measure the angle from the
        ' negative x axis, which keeps each difference positive across x=0.
        For SS = 1 To Sepa / 2 - 1
            L11(SS) = Daiza / 2 * _
            (Math.Abs(Math.Asin(Zza(1, SS) _
                                    / Daiza * 2) + ((Xza(1, SS) > 0) * 3.14159265358979)) _
                                     - Math.Abs(Math.Asin(Zza(1, SS + 1) _
                                    / Daiza * 2) + ((Xza(1, SS + 1) > 0) * 3.14159265358979)))
        Next SS

        ' The arcs of the second half repeat those of the first in reverse order.
        For SS = Sepa / 2 To Sepa - 1
            L11(SS) = L11(Sepa - SS - 1)
        Next SS

        '座標変換（Z軸中心の円筒展開図とXZ軸直行の円筒展開図の軸合わせ）
        '正面図
        For SS = 0 To Sepa / 8
            Xza(0, SS) = SS1trr / 2 + YYY
            Zza(0, SS) = BS1st * SS
            ' The height of a rectangle point comes from similar triangles along the cone
            ' generator. That generator runs from its circle point (height 0, z=Z1) to the apex
            ' (height Hight, z=0), so height = Hight*(Z1-Z0)/Z1. Z1=200, Z0=50 and Hight=300 give
            ' 225.
            Yza(0, SS) = Hight * (Zza(1, SS) - Zza(0, SS)) / Zza(1, SS)
            ' Where both z values are equal (both 0 on the axis row) the z ratio carries nothing,
            ' so the same proportion is taken along x toward the apex position X.
            If Zza(1, SS) - Zza(0, SS) = 0 Then
                Zza(0, SS) = 0
                Yza(0, SS) = Hight * (Xza(1, SS) - Xza(0, SS)) / (Xza(1, SS) - XXX)
            End If
        Next SS

        For SS = Sepa / 8 + 1 To Sepa * 3 / 8
            Xza(0, SS) = SS1trr / 2 + YYY - AS1st * (SS - Sepa / 8)
            Zza(0, SS) = BB1trr / 2
            Yza(0, SS) = Hight * (Zza(1, SS) - Zza(0, SS)) / Zza(1, SS)
            If Zza(1, SS) - Zza(0, SS) = 0 Then
                Yza(0, SS) = Hight * (Xza(1, SS) - Xza(0, SS)) / (Xza(1, SS) - XXX)
            End If
        Next SS

        For SS = Sepa * 3 / 8 + 1 To Sepa / 2
            Xza(0, SS) = YYY - SS1trr / 2
            Zza(0, SS) = BB1trr / 2 - BS1st * (SS - Sepa * 3 / 8)
            Yza(0, SS) = Hight * (Zza(1, SS) - Zza(0, SS)) / Zza(1, SS)
            If Zza(1, SS) - Zza(0, SS) = 0 Then
                Zza(0, SS) = 0
                Yza(0, SS) = Hight * (Xza(1, SS) - Xza(0, SS)) / (Xza(1, SS) - XXX)
            End If
        Next SS

        ' Row 0 is mirrored in the same way as row 1.
        For SS = Sepa / 2 + 1 To Sepa
            Xza(0, SS) = Xza(0, Sepa - SS)
            Zza(0, SS) = -Zza(0, Sepa - SS)
            Yza(0, SS) = Yza(0, Sepa - SS)
        Next SS

        '路面の斜距離を求める
        'FACE
        For SS = 0 To Sepa / 8 - 1
            ' L1 is the true length of each rectangle division: the plan step (BS1st on the B
            ' sides, AS1st on the A side) combined with the change of height between its two
            ' points.
            L1(SS) = Math.Sqrt((Yza(0, SS) - Yza(0, SS + 1)) ^ 2 + BS1st ^ 2)
        Next SS

        For SS = Sepa / 8 To Sepa * 3 / 8 - 1
            L1(SS) = Math.Sqrt((Yza(0, SS) - Yza(0, SS + 1)) ^ 2 + AS1st ^ 2)
        Next SS

        For SS = Sepa * 3 / 8 To Sepa / 2 - 1
            L1(SS) = Math.Sqrt((Yza(0, SS) - Yza(0, SS + 1)) ^ 2 + BS1st ^ 2)
        Next SS

        For SS = Sepa / 2 To Sepa - 1
            L1(SS) = L1(Sepa - SS - 1)
        Next SS

        'BASE,FACE面に直角方向の稜線長さ(70~77)
        'L
        For SS = 0 To Sepa
            ' Even WW entries are the plan distance from rectangle point SS to its own circle
            ' point and odd entries the diagonal to the next circle point. This cuts the surface
            ' into a strip of triangles; the last point has no diagonal.
            WW(SS * 2) = Math.Sqrt((Xza(0, SS) - Xza(1, SS)) ^ 2 + (Zza(0, SS) - Zza(1, SS)) ^ 2)
            If SS < Sepa Then
                WW(SS * 2 + 1) = Math.Sqrt((Xza(0, SS) - Xza(1, SS + 1)) ^ 2 + (Zza(0, SS) - Zza(1, SS + 1)) ^ 2)
            End If
        Next SS

        'BASE,FACE面に垂直方向の寸法を求める(79~86)
        'l
        For SS = 0 To Sepa
            ' ZW turns each plan length into a true length using the rectangle point's height,
            ' since the circle end lies at height 0; a plan length of 300 at height 400 gives 500.
            ZW(SS * 2) = Math.Sqrt(WW(SS * 2) ^ 2 + Yza(0, SS) ^ 2)
            If SS < Sepa Then
                ZW(SS * 2 + 1) = Math.Sqrt(WW(SS * 2 + 1) ^ 2 + Yza(0, SS) ^ 2)
            End If
        Next SS

        '開先座標計算(四角筒の先行展開)
        XX(0, 0) = 0
        ' The first rung is laid flat from the origin along +x. Points 0 and 2 are both the
        ' origin, so from there on the odd indexes trace the unrolled circle edge and the even
        ' indexes the unrolled rectangle edge.
        YY(0, 0) = 0
        XX(0, 1) = ZW(0)
        YY(0, 1) = 0
        ' After each Zahyou_Keisan call the code reads Ans1 and Ans2 as the new point, Ans3 as the
        ' Kakudo passed into the next call, and Ans4 as an area added to Area1. The arguments are
        ' the three side lengths of the next triangle and the point it hangs from.
        Zahyou_Keisan2(ZW(0), ZW(1), L11(0), 0, 0, 0)
        Kakudo = Ans3
        Area1 = Ans4
        XX(0, 2) = 0
        YY(0, 2) = 0
        XX(0, 3) = Ans1
        YY(0, 3) = Ans2

        ' Each pass adds two triangles. Diagonal SS, rung SS+1 and rectangle edge L1 give the next
        ' rectangle point at even index SS+3. Rung SS+1, diagonal SS+2 and arc L11 then give the
        ' next circle point at odd index SS+4. With Sepa=16 the last pass (SS=31) stops after
        ' index 34, as no further diagonal exists.
        For SS = 1 To Sepa * 2 Step 2
            Zahyou_Keisan1(ZW(SS), ZW(SS + 1), L1(Int(SS / 2)), Kakudo, XX(0, SS + 2), YY(0, SS + 2))
            Kakudo = Ans3
            Area1 += Ans4
            XX(0, SS + 3) = Ans1
            YY(0, SS + 3) = Ans2
            If SS < Sepa * 2 - 1 Then
                Zahyou_Keisan2(ZW(SS + 1), ZW(SS + 2), L11(Int(SS / 2) + 1), Kakudo, XX(0, SS + 3), YY(0, SS + 3))
                Kakudo = Ans3
                Area1 += Ans4
                XX(0, SS + 4) = Ans1
                YY(0, SS + 4) = Ans2
            End If
        Next SS

        ' WeigthCalc works from Area and Weigth is read back after it, so the cone's weight is
        ' kept in ChoSW before Area is replaced by the tube's.
        Area = Area1

        Call WeigthCalc()

        ChoSW = Weigth

        '円筒ﾍﾞｰｽ解析(ﾍﾞｰｽの展開図形を解析)
        If RadioButton1.Checked = True Then
            ENP = SS1trr - (Thick * 2 * 0.8)
        Else
            ENP = SS1trr + (Thick * 2 * 0.2)
        End If

        AS1st = ENP / Sepa

        XX(1, 0) = 0
        YY(1, 0) = 100
        ' Row 1 unrolls the tube. x runs along the perimeter: B/2 over the first Sepa/8 steps, A
        ' over the next Sepa/4, then B/2 again. y is the tube height h minus the height at which
        ' the cone meets it. With A=200, B=100 and Sepa=16, x goes 0, 25, 50, 100 … 250, 275, 300
        ' at index 8.
        For SS = 0 To Sepa / 8
            XX(1, SS) = BB1trr / 2 / (Sepa / 8) * SS
            YY(1, SS) = HHH - Yza(0, SS)
        Next SS

        For SS = Sepa / 8 + 1 To Sepa * 3 / 8
            XX(1, SS) = XX(1, Sepa / 8) + SS1trr / (Sepa / 4) * (SS - Sepa / 8)
            YY(1, SS) = HHH - Yza(0, SS)
        Next SS

        For SS = Sepa * 3 / 8 + 1 To Sepa / 2
            XX(1, SS) = XX(1, Sepa * 3 / 8) + BB1trr / 2 / (Sepa / 8) * (SS - Sepa * 3 / 8)
            YY(1, SS) = HHH - Yza(0, SS)
        Next SS

        For SS = Sepa / 2 + 1 To Sepa
            ' The mirror is about the half perimeter A+B: index SS lies as far before 2*(A+B) as
            ' index Sepa-SS lies after 0, at the same height, so the last x is 600 in the example
            ' above.
            XX(1, SS) = (SS1trr + BB1trr) * 2 - XX(1, Sepa - SS)
            YY(1, SS) = YY(1, Sepa - SS)
        Next SS

        For SS = 0 To Sepa - 1
            ' Area2 sums trapezoids, each step's width times the mean of its two heights; a width
            ' of 25 with heights 100 and 80 adds 2250.
            Area2 = Area2 + (XX(1, SS + 1) - XX(1, SS)) * (YY(1, SS) + (YY(1, SS + 1) - YY(1, SS)) / 2)
        Next SS

        Area = Area2

        Call WeigthCalc()

        SC = Weigth

        ' Only row 0 is scanned, so only the cone pattern is measured and shifted to put its
        ' smallest x and y at 5; the tube pattern keeps its own coordinates.
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000
        For JJ = 0 To 1
            For SS = 0 To Sepa * 2 + 2
                If XX(0, SS) > XMAX Then XMAX = XX(0, SS)
                If YY(0, SS) > YMAX Then YMAX = YY(0, SS)
                If XX(0, SS) < XMIN Then XMIN = XX(0, SS)
                If YY(0, SS) < YMIN Then YMIN = YY(0, SS)
            Next SS
        Next JJ

        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5

        For SS = 0 To Sepa * 2 + 2
            XX(0, SS) = XX(0, SS) - XMIN + 5
            YY(0, SS) = YY(0, SS) - YMIN + 5
        Next SS

        ReDim X1(1, Sepa * 4 + 3)
        ReDim Y1(1, Sepa * 4 + 3)
        ReDim X2(1, Sepa * 4 + 3)
        ReDim Y2(1, Sepa * 4 + 3)

        ' Red is the larger extent divided by 100, so the longer side of the pattern sets the
        ' scale; extents of 800 by 300 give 8.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100

        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        ' Row 0 of X1..Y2 lists each cone segment as a start and end point. Entries 0 to 2 are the
        ' first rung, the first diagonal and the first arc. Each pass then adds a rung at SS+2 and
        ' a rectangle edge at SS+3, plus the next diagonal and arc at Sepa*2+SS+2 and +3.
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

        For SS = 1 To Sepa * 2 Step 2
            X1(0, SS + 2) = XX(0, SS + 2)
            Y1(0, SS + 2) = YY(0, SS + 2)
            X2(0, SS + 2) = XX(0, SS + 3)
            Y2(0, SS + 2) = YY(0, SS + 3)

            X1(0, SS + 3) = XX(0, SS + 1)
            Y1(0, SS + 3) = YY(0, SS + 1)
            X2(0, SS + 3) = XX(0, SS + 3)
            Y2(0, SS + 3) = YY(0, SS + 3)
            If SS < Sepa * 2 - 1 Then
                X1(0, Sepa * 2 + SS + 2) = XX(0, SS + 3)
                Y1(0, Sepa * 2 + SS + 2) = YY(0, SS + 3)
                X2(0, Sepa * 2 + SS + 2) = XX(0, SS + 4)
                Y2(0, Sepa * 2 + SS + 2) = YY(0, SS + 4)

                X1(0, Sepa * 2 + SS + 3) = XX(0, SS + 2)
                Y1(0, Sepa * 2 + SS + 3) = YY(0, SS + 2)
                X2(0, Sepa * 2 + SS + 3) = XX(0, SS + 4)
                Y2(0, Sepa * 2 + SS + 3) = YY(0, SS + 4)
            End If
        Next SS

        II = 1

        ' Row 1 is the tube outline moved by 1 in x and y, starting with the top profile segments.
        For SS = 0 To Sepa - 1
            X1(II, SS) = XX(1, SS) + 1
            Y1(II, SS) = YY(1, SS) + 1
            X2(II, SS) = XX(1, SS + 1) + 1
            Y2(II, SS) = YY(1, SS + 1) + 1
        Next SS

        ' After the For loop SS equals Sepa, so the two end lines, the base and the four fold
        ' lines at the eighths (the rectangle's corners) take indexes Sepa to Sepa+6.
        X1(II, SS) = XX(1, 0) + 1
        Y1(II, SS) = 1
        X2(II, SS) = XX(1, 0) + 1
        Y2(II, SS) = YY(1, 0) + 1

        X1(II, SS + 1) = XX(1, Sepa) + 1
        Y1(II, SS + 1) = 1
        X2(II, SS + 1) = XX(1, Sepa) + 1
        Y2(II, SS + 1) = YY(1, Sepa) + 1

        X1(II, SS + 2) = XX(1, 0) + 1
        Y1(II, SS + 2) = 1
        X2(II, SS + 2) = XX(1, Sepa) + 1
        Y2(II, SS + 2) = 1

        X1(II, SS + 3) = XX(1, Sepa / 8) + 1
        Y1(II, SS + 3) = 1
        X2(II, SS + 3) = XX(1, Sepa / 8) + 1
        Y2(II, SS + 3) = YY(1, Sepa / 8) + 1

        X1(II, SS + 4) = XX(1, Sepa * 3 / 8) + 1
        Y1(II, SS + 4) = 1
        X2(II, SS + 4) = XX(1, Sepa * 3 / 8) + 1
        Y2(II, SS + 4) = YY(1, Sepa * 3 / 8) + 1

        X1(II, SS + 5) = XX(1, (Sepa * 5 / 8)) + 1
        Y1(II, SS + 5) = 1
        X2(II, SS + 5) = XX(1, Sepa * 5 / 8) + 1
        Y2(II, SS + 5) = YY(1, Sepa * 5 / 8) + 1

        X1(II, SS + 6) = XX(1, Sepa * 7 / 8) + 1
        Y1(II, SS + 6) = 1
        X2(II, SS + 6) = XX(1, Sepa * 7 / 8) + 1
        Y2(II, SS + 6) = YY(1, Sepa * 7 / 8) + 1

        ArcCount = 0
        PicCount = 1
        LineCount = Sepa * 4 + 3

        ' A zero tube area goes to the same L0 handler as a runtime error, with Err.Number set to
        ' 6, and neither file is written.
        If Area = 0 Then
            Err.Number = 6
            GoTo L0
        Else
            ' BANKIN.TMP is the printed report. It holds the inputs; areas in cm2 (mm2 divided by
            ' 100); weights in kg from Weigth/1000; then L1, L11 (printed as L2), ZW and the
            ' tube's XX and YY.
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊＊　角筒円錐展開データ　＊＊＊")
            PrintLine(1)
            Print(1, TAB(20), "1.口径  mm                 D= " & TxtD.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), "2.高さ  mm                  H= " & TxtH.Text)
            PrintLine(1, TAB(20), "3.ズレ  mm                  X= " & TxtX.Text)
            PrintLine(1, TAB(20), "4.口径 mm 　　              A= " & TxtA.Text)
            PrintLine(1, TAB(20), "5.口径 mm                   B= " & TxtB.Text)
            PrintLine(1, TAB(20), "6.高さ mm                   h= " & TxtH1.Text)
            PrintLine(1, TAB(20), "7.ズレ mm                   Y= " & TxtY.Text)
            PrintLine(1, TAB(20), "8.口径分割数                S= " & TxtS.Text)
            PrintLine(1, TAB(20), "9.板厚                      T= " & TxtT.Text)
            PrintLine(1, TAB(20), "・展開面積 cm2         円錐部= " & Format(Area1 / 100, "#######0"))
            PrintLine(1, TAB(20), "・展開面積 cm2         角筒部= " & Format(Area2 / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          円錐部= " & Format((ChoSW / 1000), "####0.##") & "(" & MateN & ")")
            PrintLine(1, TAB(20), "・部材質量 kg          角筒部= " & Format((SC / 1000), "####0.##") & "(" & MateN & ")")

            PrintLine(1, TAB(20), "・端辺分割長さ mm      L1,L2")
            For SS = 0 To Sepa
                PrintLine(1, TAB(20), "                       L1(" & SS & ") =" & Format(L1(SS), "####0.0"))
            Next SS

            For SS = 0 To Sepa
                PrintLine(1, TAB(20), "                       L2(" & SS & ") =" & Format(L11(SS), "####0.0"))
            Next SS

            PrintLine(1)

            PrintLine(1, TAB(20), "・円錐稜線長さ mm   　 L")

            For SS = 0 To Sepa * 2
                PrintLine(1, TAB(20), "                       L(" & SS & ")  =" & Format(ZW(SS), "####0.0"))
            Next SS

            PrintLine(1)

            PrintLine(1, TAB(20), "・角筒展開分割長さ mm XL")
            For SS = 0 To Sepa
                PrintLine(1, TAB(20), "                       XL(" & SS & ") =" & Format(XX(1, SS), "####0.0"))
            Next SS

            PrintLine(1, TAB(20), "・角筒展開高さ mm   　YL")

            For SS = 0 To Sepa
                PrintLine(1, TAB(20), "                       YL(" & SS & ") =" & Format(YY(1, SS), "####0.0"))
            Next SS

            FileClose(1)
            Call Print_C()
            ' CC=1 is the flag that lets Button3 produce the DXF.
            CC = 1

            ' SAVE.TMP holds the form name and then the settings as index/value pairs. Indexes 0
            ' to 8 are the numbers the Activated handler uses to route a value to TxtD, TxtH,
            ' TxtX, TxtA, TxtB, TxtH1, TxtY, TxtS and TxtT. Index 9 is the radio pair, written as
            ' 1/0 or 0/1.
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
            PrintLine(1, "FKakuensui")
            PrintLine(1, 1)
            PrintLine(1, 9)
            If RadioButton1.Checked = True Then
                PrintLine(1, 1)
                PrintLine(1, 0)
            Else
                PrintLine(1, 0)
                PrintLine(1, 1)
            End If

            PrintLine(1, 0)
            PrintLine(1, TxtD.Text)
            PrintLine(1, 1)
            PrintLine(1, TxtH.Text)
            PrintLine(1, 2)
            PrintLine(1, TxtX.Text)
            PrintLine(1, 3)
            PrintLine(1, TxtA.Text)
            PrintLine(1, 4)
            PrintLine(1, TxtB.Text)
            PrintLine(1, 5)
            PrintLine(1, TxtH1.Text)
            PrintLine(1, 6)
            PrintLine(1, TxtY.Text)
            PrintLine(1, 7)
            PrintLine(1, TxtS.Text)
            PrintLine(1, 8)
            PrintLine(1, TxtT.Text)
            FileClose(1)

            File_S = 1
            
        End If

        Exit Sub
L0:
        Call Err_Message(Err.Number)
        TxtD.Focus()
    End Sub

	''' <summary>
	''' Writes the patterns left by Button1 as DXF: the cone on layer 0-0 and the tube on layer 0-1.
	''' Each outline edge also gets line constants Aconst and Bconst, kept in Ac and Bc, and the
	''' crossings of neighbouring edges give the corners of the extra polygon drawn with DXF_Line_p.
	''' </summary>
	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		
		Dim UtDown As Short
		
		On Error GoTo L0
		
		Call DOut_Check()
		If Flagp = 0 Then
			Exit Sub
		End If
		
		If CC = 0 Then
			Call CalCheck()
			Exit Sub
		End If
		
		' These sizes follow the shared Sepa, so they match the arrays only while Sepa still holds
		' the value of the last calculation.
		ReDim Ac(1, Sepa * 2 + 1)
		ReDim Bc(1, Sepa * 2 + 1)
		ReDim HLENG(0, Sepa)
		ReDim HWIDE(0, Sepa)
		
		
		Call Start()
		
		
		'展開形状の描画
		II = 0
		
		Call DXF_Kaishi()
		
		'BASE面
		Layer = "0-0"
		Call DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
		Call DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
		' Ac/Bc row 0 is indexed so that 0 to Sepa*2+1 walks round the cone outline. 0 is the
		' first rung, 1 to Sepa the unrolled circle edge, Sepa+1 the last rung, and Sepa+2 to
		' Sepa*2+1 the rectangle edge in reverse.
		Ac(0, 0) = Aconst
		Bc(0, 0) = Bconst
		
		
		Call DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))
		Call DXF_Line(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
		Call DXF_Katamuki_2(XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
		
		Ac(0, 1) = Aconst
		Bc(0, 1) = Bconst
		
		' Inner rungs go through DXF_Line_d; only the last rung, which lies on the outline, goes
		' through DXF_Line and gets line constants.
		For UtDown = 1 To Sepa * 2 Step 2
			If UtDown <> Sepa * 2 - 1 Then
				Call DXF_Line_d(Layer, XX(0, UtDown + 2), YY(0, UtDown + 2), XX(0, UtDown + 3), YY(0, UtDown + 3))
			Else
				Call DXF_Line(Layer, XX(0, UtDown + 2), YY(0, UtDown + 2), XX(0, UtDown + 3), YY(0, UtDown + 3))
				Call DXF_Katamuki_2(XX(0, UtDown + 2), YY(0, UtDown + 2), XX(0, UtDown + 3), YY(0, UtDown + 3))
				Ac(0, Sepa + 1) = Aconst
				Bc(0, Sepa + 1) = Bconst
			End If
			
			Call DXF_Line(Layer, XX(0, UtDown + 1), YY(0, UtDown + 1), XX(0, UtDown + 3), YY(0, UtDown + 3))
			Call DXF_Katamuki_1(XX(0, UtDown + 1), YY(0, UtDown + 1), XX(0, UtDown + 3), YY(0, UtDown + 3))
			Ac(0, Sepa * 2 + 1 - Int(UtDown / 2)) = Aconst
			Bc(0, Sepa * 2 + 1 - Int(UtDown / 2)) = Bconst
			
			If UtDown < Sepa * 2 - 1 Then
				Call DXF_Line_d(Layer, XX(0, UtDown + 3), YY(0, UtDown + 3), XX(0, UtDown + 4), YY(0, UtDown + 4))
				Call DXF_Line(Layer, XX(0, UtDown + 2), YY(0, UtDown + 2), XX(0, UtDown + 4), YY(0, UtDown + 4))
				Call DXF_Katamuki_2(XX(0, UtDown + 2), YY(0, UtDown + 2), XX(0, UtDown + 4), YY(0, UtDown + 4))
				Ac(0, Int(UtDown / 2 + 2)) = Aconst
				Bc(0, Int(UtDown / 2 + 2)) = Bconst
			End If
		Next UtDown
		
		'傾斜寸法線の描画
		HXX(0, 0) = (Bc(0, 0) - Bc(0, Sepa * 2 + 1)) / (Ac(0, Sepa * 2 + 1) - Ac(0, 0))
		HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)
		
		For UtDown = 0 To Sepa * 2
			HXX(0, UtDown + 1) = (Bc(0, UtDown + 1) - Bc(0, UtDown)) / (Ac(0, UtDown) - Ac(0, UtDown + 1))
			HYY(0, UtDown + 1) = Ac(0, UtDown + 1) * HXX(0, UtDown + 1) + Bc(0, UtDown + 1)
		Next UtDown
		
		For UtDown = 0 To Sepa * 2
			Call DXF_Line_p(Layer, HXX(0, UtDown), HYY(0, UtDown), HXX(0, UtDown + 1), HYY(0, UtDown + 1))
		Next UtDown
		
		' The closing segment runs from the last corner back to corner 0.
		Call DXF_Line_p(Layer, HXX(0, Sepa * 2 + 1), HYY(0, Sepa * 2 + 1), HXX(0, 0), HYY(0, 0))
		
		' With Outp 0 the cone's DXF is ended and a new one is started for the tube; otherwise
		' both layers go into the same one.
		If Outp = 0 Then
			Call DXF_End()
			II = 1
			Call DXF_Kaishi()
		End If
		
		II = 1
		Layer = "0-1"
		'ベース面
		For UtDown = 0 To Sepa - 1
			X1t = XX(1, UtDown)
			Y1t = YY(1, UtDown)
			X2t = XX(1, UtDown + 1)
			Y2t = YY(1, UtDown + 1)
			Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
			Call DXF_Katamuki_1(XX(1, UtDown), YY(1, UtDown), XX(1, UtDown + 1), YY(1, UtDown + 1))
			Ac(II, UtDown) = Aconst
			Bc(II, UtDown) = Bconst
		Next UtDown
		
		X1t = XX(1, 0): Y1t = 0
		X2t = XX(1, 0): Y2t = YY(1, 0)
		Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
		
		X1t = XX(1, Sepa): Y1t = 0
		X2t = XX(1, Sepa): Y2t = YY(1, Sepa)
		Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
		
		X1t = XX(1, 0): Y1t = 0
		X2t = XX(1, Sepa): Y2t = 0
		Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
		
		X1t = XX(1, Sepa / 8): Y1t = 0
		X2t = XX(1, Sepa / 8): Y2t = YY(1, Sepa / 8)
		Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
		
		X1t = XX(1, Sepa * 3 / 8): Y1t = 0
		X2t = XX(1, Sepa * 3 / 8): Y2t = YY(1, Sepa * 3 / 8)
		Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
		
		X1t = XX(1, Sepa * 5 / 8): Y1t = 0
		X2t = XX(1, Sepa * 5 / 8): Y2t = YY(1, Sepa * 5 / 8)
		Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
		
		X1t = XX(1, Sepa * 7 / 8): Y1t = 0
		X2t = XX(1, Sepa * 7 / 8): Y2t = YY(1, Sepa * 7 / 8)
		Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
		
		'展開垂線
		HLENG(0, 0) = -ToolPass
		' The tube polygon follows the profile extended by ToolPass. It starts on the first
		' segment's line at x=-ToolPass, turns at each crossing of neighbouring segments, and ends
		' on the last segment's line at x=XX(1,Sepa)+ToolPass. The three lines after it drop to
		' y=-ToolPass and join along the bottom.
		HWIDE(0, 0) = Ac(II, 0) * HLENG(0, 0) + Bc(II, 0)
		
		For UtDown = 0 To Sepa - 2
			HLENG(0, UtDown + 1) = (Bc(II, UtDown + 1) - Bc(II, UtDown)) / (Ac(II, UtDown) - Ac(II, UtDown + 1))
			HWIDE(0, UtDown + 1) = Ac(II, UtDown) * HLENG(0, UtDown + 1) + Bc(II, UtDown)
		Next UtDown
		
		HLENG(0, Sepa) = XX(1, Sepa) + ToolPass
		HWIDE(0, Sepa) = Ac(II, Sepa - 1) * HLENG(0, Sepa) + Bc(II, Sepa - 1)
		
		For UtDown = 0 To Sepa - 1
			X1t = HLENG(0, UtDown)
			Y1t = HWIDE(0, UtDown)
			X2t = HLENG(0, UtDown + 1)
			Y2t = HWIDE(0, UtDown + 1)
			
			Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
			
		Next UtDown
		
		X1t = HLENG(0, 0)
		Y1t = -ToolPass
		X2t = HLENG(0, 0)
		Y2t = HWIDE(0, 0)
		Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
		
		X1t = HLENG(0, Sepa)
		Y1t = -ToolPass
		X2t = HLENG(0, Sepa)
		Y2t = HWIDE(0, Sepa)
		Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
		
		X1t = HLENG(0, 0)
		Y1t = -ToolPass
		X2t = HLENG(0, Sepa)
		Y2t = -ToolPass
		Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
		
		Call DXF_End()
		Call DXFKakidashi()
		
		Exit Sub
		
L0: 
		Call Err_Message(Err.Number)
	End Sub

	''' <summary>
	''' Each Label click stores its box's TabIndex in Index and the box text in Cald, then calls
	''' Calc; the Activated handler later writes Cald back into that box.
	''' </summary>
	Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
		Index = TxtD.TabIndex
		Cald = TxtD.Text
		Call Calc()
	End Sub
	
	Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
		Index = TxtH.TabIndex
		Cald = TxtH.Text
		Call Calc()
	End Sub
	
	Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
		Index = TxtX.TabIndex
		Cald = TxtX.Text
		Call Calc()
	End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtH1.TabIndex
        Cald = TxtH1.Text
        Call Calc()
    End Sub

	Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
		Index = TxtY.TabIndex
		Cald = TxtY.Text
		Call Calc()
	End Sub
	
	Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
		Index = TxtA.TabIndex
		Cald = TxtA.Text
		Call Calc()
	End Sub
	
	''' <summary>
	''' The Case numbers are the TabIndex values the Label handlers store, so the tab order must
	''' keep TxtD as 0 through TxtT as 8. Case 9 assigns the strings Cald and Caldr to the radio
	''' buttons, which Option Strict Off converts to Boolean. Index becomes 99 afterwards, so a
	''' plain reactivation changes nothing.
	''' </summary>
	Private Sub FKaensui_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		Select Case Index
			Case 0
				TxtD.Text = Cald
				TxtD.Focus()
			Case 1
				TxtH.Text = Cald
				TxtH.Focus()
			Case 2
				TxtX.Text = Cald
				TxtX.Focus()
			Case 3
				TxtA.Text = Cald
				TxtA.Focus()
			Case 4
				TxtB.Text = Cald
				TxtB.Focus()
            Case 5
                TxtH1.Text = Cald
                TxtH1.Focus()
            Case 6
                TxtY.Text = Cald
                TxtY.Focus()
            Case 7
                TxtS.Text = Cald
                TxtS.Focus()
            Case 8
                TxtT.Text = Cald
                TxtT.Focus()
            Case 9
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
		End Select
		
		Cald = "0"
		Index = 99
	End Sub
	
	''' <summary>
	''' Each LostFocus hands the box text to Go_Calc through Atai and writes back whatever Atai
	''' holds afterwards.
	''' </summary>
	Private Sub TxtD_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
		Atai = TxtD.Text
		Call Go_Calc()
		TxtD.Text = Atai
	End Sub
	
	Private Sub TxtH_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
		Atai = TxtH.Text
		Call Go_Calc()
		TxtH.Text = Atai
	End Sub
	
	Private Sub TxtX_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
		Atai = TxtX.Text
		Call Go_Calc()
		TxtX.Text = Atai
	End Sub

	Private Sub TxtT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
		Atai = TxtT.Text
		Call Go_Calc()
		TxtT.Text = Atai
	End Sub
	
	Private Sub TxtA_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
		Atai = TxtA.Text
		Call Go_Calc()
		TxtA.Text = Atai
	End Sub
	
	''' <summary>
	''' MouseMove handlers differ only in MFlag: 9 for the form, 2 for input boxes, 1 for labels, 5
	''' for the picture. Massage, read after Go_Massage, is shown in TxtMassage. The Handles clause,
	''' not the handler name, decides which control each one serves.
	''' </summary>
	Private Sub FEnen2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
		MFlag = 9
		Call Go_Massage()
		TxtMassage.Text = Massage
	End Sub
	
	Private Sub TxtD1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
		MFlag = 2
		Call Go_Massage()
		TxtMassage.Text = Massage
	End Sub

	Private Sub TxtD2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
		MFlag = 2
		Call Go_Massage()
		TxtMassage.Text = Massage
	End Sub

	Private Sub TxtH_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
		MFlag = 2
		Call Go_Massage()
		TxtMassage.Text = Massage
	End Sub

	Private Sub TxtT_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
		MFlag = 2
		Call Go_Massage()
		TxtMassage.Text = Massage
	End Sub
	
	Private Sub TxtX_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
		MFlag = 2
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
	
	Private Sub TxtS_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtY.MouseMove
		MFlag = 2
		Call Go_Massage()
		TxtMassage.Text = Massage
	End Sub
	
	''' <summary>
	''' Builds a side sketch from the current boxes into row 0 of X1..Y2 (12 segments) and the line
	''' and dot counts, between Fk.Hide and Fk.Show. The apex width XXX is fixed at 0, so segment 1
	''' collapses to a point at the apex.
	''' </summary>
	Private Sub KEIJYOU()
		
		Dim XXX As Double
		Dim Daiza As Double
		
		Fk.Hide()
		
		Hight = Val(TxtH.Text)
        XXX = 0
        Daiza = Val(TxtD.Text)
		
		Dim XL As Double
		Dim XR As Double
		Dim XXXXX As Double
		Dim B As Double
		Dim YYY As Double
		Dim h1 As Double
		Dim Ref As Double
		Dim CLL As Double
		Dim CLR As Double
		Dim CRL As Double
		Dim CRR As Double
		
		XXXXX = Val(TxtX.Text)
		B = Val(TxtA.Text)
		YYY = Val(TxtY.Text)
		h1 = Val(TxtH1.Text)
		
		' XL is the overall width, the larger of the apex offset and the radius on each side,
		' summed; D=200 and X=30 give 100 per side and XL=200.
		CLL = (XXX / 2) + XXXXX
		CLR = (Daiza / 2)
		CRL = (XXX / 2) - XXXXX
		CRR = (Daiza / 2)
		If CLL > CLR Then
            XL = CLL
        Else : XL = CLR
        End If
		If CRL > CRR Then
            XL = XL + CRL
        Else : XL = XL + CRR
        End If
		
		ReDim X1(0, 11)
		ReDim X2(0, 11)
		ReDim Y1(0, 11)
		ReDim Y2(0, 11)
		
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

        ' The scale Red is the larger of XL and h divided by 200; when h is 0 Red keeps whatever
        ' value it already had. Ref=125*Red then places the base line at y=2*Ref.
        If (h1 <> 0) Then
            If XL > h1 Then
                Red = XL / 200
            Else
                Red = h1 / 200
            End If
        End If
		
		Ref = 125 * Red
		
		' XR is the x of the circle centre. A true comparison is -1, so for X<0 XR becomes CLR and
		' for X>0 it becomes XL-CLR; with D=200, X=30 and XL=200 that is 100, the same as XL/2.
		If XXXXX = 0 Then
			XR = XL / 2
        Else
            XR = (XL / 2) + (XXXXX < 0) * ((XL / 2) - CLR) - (XXXXX > 0) * ((XL / 2) - CLR)
        End If
		
		
		' Segments: 0 is the base diameter and 1 the apex. 2 and 3 are the cone sides up to where
		' they meet the tube's outer edges, 4 the tube top at height h, and 5 and 6 the tube sides
		' down to the cone. 7 joins those meeting points, 8 and 9 are the cone sides above them up
		' to the apex, 10 the cone axis and 11 the tube centre line.
		X1(0, 0) = XR - (Daiza / 2): Y1(0, 0) = 2 * Ref
		X2(0, 0) = XR + (Daiza / 2): Y2(0, 0) = 2 * Ref
		
		
		X1(0, 1) = XR - (XXX / 2) - XXXXX: Y1(0, 1) = 2 * Ref - Hight
		X2(0, 1) = XR + (XXX / 2) - XXXXX: Y2(0, 1) = 2 * Ref - Hight
		
		X1(0, 2) = XR - (Daiza / 2): Y1(0, 2) = 2 * Ref
		' A cone side rises Hight over the run D/2-X from base to apex, so at a run of D/2-Y-B/2
		' (B holds TxtA here) it has risen Hight times that ratio. D=200, X=0, Y=0, B=100 and
		' Hight=300 give 150.
		X2(0, 2) = XR - YYY - (B / 2): Y2(0, 2) = 2 * Ref - Hight / ((Daiza / 2) - XXXXX) * ((Daiza / 2) - YYY - (B / 2))
		
		X1(0, 3) = XR + (Daiza / 2): Y1(0, 3) = 2 * Ref
		X2(0, 3) = XR - YYY + (B / 2): Y2(0, 3) = 2 * Ref - Hight / (XXXXX + (Daiza / 2)) * ((Daiza / 2) + YYY - (B / 2))
		
		X1(0, 4) = XR - YYY - (B / 2): Y1(0, 4) = 2 * Ref - h1
		X2(0, 4) = XR - YYY + (B / 2): Y2(0, 4) = 2 * Ref - h1
		
		X1(0, 5) = XR - YYY - (B / 2): Y1(0, 5) = 2 * Ref - h1
		X2(0, 5) = XR - YYY - (B / 2): Y2(0, 5) = 2 * Ref - Hight / ((Daiza / 2) - XXXXX) * ((Daiza / 2) - YYY - (B / 2))
		
		X1(0, 6) = XR - YYY + (B / 2): Y1(0, 6) = 2 * Ref - h1
		X2(0, 6) = XR - YYY + (B / 2): Y2(0, 6) = 2 * Ref - Hight / (XXXXX + (Daiza / 2)) * ((Daiza / 2) + YYY - (B / 2))
		
		X1(0, 7) = XR - YYY - (B / 2): Y1(0, 7) = 2 * Ref - Hight / ((Daiza / 2) - XXXXX) * ((Daiza / 2) - YYY - (B / 2))
		X2(0, 7) = XR - YYY + (B / 2): Y2(0, 7) = 2 * Ref - Hight / (XXXXX + (Daiza / 2)) * ((Daiza / 2) + YYY - (B / 2))
		
		X1(0, 8) = XR - XXXXX: Y1(0, 8) = 2 * Ref - Hight
		X2(0, 8) = XR - YYY - (B / 2): Y2(0, 8) = 2 * Ref - Hight / ((Daiza / 2) - XXXXX) * ((Daiza / 2) - YYY - (B / 2))
		
		X1(0, 9) = XR - XXXXX: Y1(0, 9) = 2 * Ref - Hight
		X2(0, 9) = XR - YYY + (B / 2)
		Y2(0, 9) = 2 * Ref - Hight / (XXXXX + (Daiza / 2)) * ((Daiza / 2) + YYY - (B / 2))
		
		X1(0, 10) = XR: Y1(0, 10) = 2 * Ref
		X2(0, 10) = XR - XXXXX: Y2(0, 10) = 2 * Ref - Hight
		
		X1(0, 11) = XR - YYY: Y1(0, 11) = 2 * Ref - h1
		X2(0, 11) = XR - YYY: Y2(0, 11) = 2 * Ref
		
		
		ArcCount = 0
		DotCountr = 0
		PicCount = 0
		LineCount = 7
		DotCounts = 11
		
		Fk.Show()
		
	End Sub
	
	Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
		Call KEIJYOU()
	End Sub
	
	Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
		MFlag = 5
		Call Go_Massage()
		TxtMassage.Text = Massage
	End Sub
	
	Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
		Atai = TxtS.Text
		Call Go_Calc()
		TxtS.Text = Atai
		
		' Scheck is read back after TxtS_Check_Kaku. A box left with 0, empty or not, is refilled from TxtSg
		' and keeps focus.
		Scheck = Val(TxtS.Text)
		Call TxtS_Check_Kaku()
		
		If Scheck = 0 Then
			TxtS.Focus()
			TxtS.Text = TxtSg
		End If
		
	End Sub

	Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
		Index = TxtS.TabIndex
		Cald = TxtS.Text
		Call Calc()
	End Sub

	Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
		Index = TxtT.TabIndex
		Cald = TxtT.Text
		Call Calc()
	End Sub

	Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
		Index = TxtB.TabIndex
		Cald = TxtB.Text
		Call Calc()
	End Sub
End Class
