' Works out the flat pattern of a plate transition between a rectangle and a circle. The
' rectangle's sides are each given as two parts (X1+X2, Y1+Y2), and the circle has diameter D, is
' tilted by angle C, raised by height H, split into S divisions and made from plate thickness T.
' Button1_Click turns the boxes into 3-D edge lengths and chains triangles built from them into
' four quarter strips in the shared XX/YY arrays. It then rotates and joins those strips into the
' segment arrays X1/Y1/X2/Y2, writes BANKIN.TMP and SAVE.TMP, and sets CC = 1. Button3_Click needs
' CC = 1 and that run's arrays, and writes the segments plus an outline made of line intersections
' to DXF. A label click hands its box to Calc through Index and Cald, and the Activated handler
' writes Cald back into the box that Index names.
Imports System.Math

Public Class FKakuma2

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Index holds the TabIndex of the box whose label was clicked, so each Case number assumes
    ''' that box's TabIndex (TxtX1 = 0 … TxtT = 8). Changing the tab order breaks the mapping.
    ''' </summary>
    Private Sub FKakuma2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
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
                TxtC.Text = Cald
                TxtC.Focus()
            Case 7
                TxtS.Text = Cald
                TxtS.Focus()
            Case 8
                TxtT.Text = Cald
                TxtT.Focus()
            ' Key 9 restores the outer/inner choice as two flags, the same key that SAVE.TMP
            ' writes before the two radio values.
            Case 9
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        ' Setting Index to 99, which matches no Case, makes a later activation with no pending
        ' label click leave every box unchanged.
        Cald = "0"
        Index = 99
    End Sub


    ''' <summary>
    ''' Every value comes from Val on the box text, so text that is not a number counts as 0.
    ''' Results go into shared arrays and flags that the drawing, weight and DXF code read
    ''' afterwards.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error jumps to the handler at the end, which shows Err_Message for the error
        ' number and returns focus to TxtX1. Code after the failing line does not run, so CC and
        ' File_S keep their old values.
        On Error GoTo 100
        Dim i, j, k, m As Short
        Dim p As Short
        Dim DR, Dh, Dh1, Dh2, Dx, Dy As Double
        Dim Kcd, XCd, YCd, SDr, Dx2, Cu, Ac As Double
        Dim X1t, Y1t, X2t, Y2t, Aconst, Bconst As Double
        Dim DhA() As Single
        Dim DhY() As Single
        Dim Oo As Double
        Dim utau, toru As Double
        Dim Rx, Ry As Double
        Dim Alpha As Double
        Dim tmpR As Double
        Dim RAad1, RAorg As Double
        Area = 0#
        Sepa = Val(TxtS.Text)
        ' The angle box is in degrees and CR is radians; for example, 30 gives about 0.5236.
        CR = Val(TxtC.Text) * 3.14159265358979 / 180.0#
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        ' With Sepa = 96, DhA gets slots 0..99, which is Sepa + 4 entries, one spare per quarter
        ' because each quarter recomputes its boundary angle. XX and YY get slots 0..55, of which
        ' each quarter fills 0..53. Sizes come from Double expressions, so a Sepa not divisible by
        ' 4 is rounded when converted.
        ReDim DhA(Sepa + 3)
        ReDim XX(3, Sepa / 2 + 7)
        ReDim YY(3, Sepa / 2 + 7)

        ' A single X value counts as the whole side and is split evenly; X1 = 300 with X2 empty
        ' becomes X1 = X2 = 150 in both boxes. Y works the same way.
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            TxtX1.Text = Format(Val(TxtX1.Text) / 2, "")
            TxtX2.Text = TxtX1.Text
        End If
        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format(Val(TxtY1.Text) / 2, "")
            TxtY2.Text = TxtY1.Text
        End If
        ' Leaves one arc entry with zero sweep, so the drawing code finds valid arrays but draws
        ' no arc for this pattern.
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        ' Outer diameter case. The circle diameter loses one thickness and each side part loses
        ' 0.8·T. Example: D = 200, T = 2, X1 = 150 gives Dh1 = 198 and DR = 148.4.
        If RadioButton1.Checked = True Then
            Dh1 = Val(TxtD.Text) - Thick 'Dh1=ΦD内径
            Dx = Val(TxtX1.Text)
            Dx2 = Val(TxtX2.Text)
            Dy = Val(TxtY1.Text)
            SDr = Val(TxtY2.Text)
            If Thick <> 0 Then
                DR = Dx - 0.8 * Thick
                Rx = Dx2 - 0.8 * Thick
                Ry = Dy - 0.8 * Thick
                RAad1 = SDr - 0.8 * Thick
            Else
                DR = Dx
                Rx = Dx2
                Ry = Dy
                RAad1 = SDr
            End If
        Else
            ' Inner diameter case. The circle grows by one thickness and each side part grows by
            ' 0.2·T. Example: D = 200, T = 2, X1 = 150 gives Dh1 = 202 and DR = 150.4.
            Dh1 = Val(TxtD.Text) + Thick 'Dh1=ΦD内径
            Dx = Val(TxtX1.Text)
            Dx2 = Val(TxtX2.Text)
            Dy = Val(TxtY1.Text)
            SDr = Val(TxtY2.Text)
            If Thick <> 0 Then
                DR = Dx + 0.2 * Thick
                Rx = Dx2 + 0.2 * Thick
                Ry = Dy + 0.2 * Thick
                RAad1 = SDr + 0.2 * Thick
            Else
                DR = Dx
                Rx = Dx2
                Ry = Dy
                RAad1 = SDr
            End If
        End If

        ' X and Y are the full corrected rectangle sides, and their halves X/2 and Y/2 serve as
        ' the base length of each quarter's first and last triangles.
        X = DR + Rx
        Y = Ry + RAad1
        ' With Sepa = 96, DC = (24 + 2)·2 = 52. That is the last even step of each quarter's
        ' segment loops, and the segment arrays run to DC + 2 = 54.
        DC = (Sepa / 4 + 2) * 2
        ' Kcd is the circumference over Sepa: Dh1 = 200 and Sepa = 96 give about 6.545. It is the
        ' side length shared by the triangles between two neighbouring circle points.
        Kcd = Dh1 * 3.14159265358979 / Sepa '円弧長さ
        Cu = 3.14159265358979 * 2 / Sepa
        ' Each DhA is the 3-D distance from a point on the circle, radius Dh1/2 at angle i·Cu with
        ' its plane tilted by CR and lifted by Hight, to an offset point built from the side
        ' parts. Quarter 0 uses (DR, Ry), and the later loops use (Rx, Ry), (Rx, RAad1) and (DR,
        ' RAad1).
        For i = 0 To Sepa / 4
            DhA(i) = Sqrt((DR - Dh1 / 2 * Cos(i * Cu)) ^ 2 + _
                     (Ry - Dh1 / 2 * Sin(i * Cu) * Cos(CR)) ^ 2 + _
                     (Hight + Dh1 / 2 * Sin(i * Cu) * Sin(CR)) ^ 2)
        Next i
        ' Boundary angles are computed again for the next quarter's offset point, so the +1, +2
        ' and +3 shifts keep both values. With Sepa = 96, the quarters fill DhA 0–24, 25–49, 50–74
        ' and 75–99.
        For i = Sepa / 4 To Sepa / 2
            DhA(i + 1) = Sqrt((Rx + Dh1 / 2 * Cos(i * Cu)) ^ 2 + _
                         (Ry - Dh1 / 2 * Sin(i * Cu) * Cos(CR)) ^ 2 + _
                         (Hight + Dh1 / 2 * Sin(i * Cu) * Sin(CR)) ^ 2)
        Next i
        For i = Sepa / 2 To Sepa * 3 / 4
            DhA(i + 2) = Sqrt((Rx + Dh1 / 2 * Cos(i * Cu)) ^ 2 + _
                         (RAad1 + Dh1 / 2 * Sin(i * Cu) * Cos(CR)) ^ 2 + _
                         (Hight + Dh1 / 2 * Sin(i * Cu) * Sin(CR)) ^ 2)
        Next i
        For i = Sepa * 3 / 4 To Sepa
            DhA(i + 3) = Sqrt((DR - Dh1 / 2 * Cos(i * Cu)) ^ 2 + _
                         (RAad1 + Dh1 / 2 * Sin(i * Cu) * Cos(CR)) ^ 2 + _
                         (Hight + Dh1 / 2 * Sin(i * Cu) * Sin(CR)) ^ 2)
        Next i

        ReDim DhY(3)

        ' Each DhY uses the circle point at a quarter angle (90°, 180°, 270° and 0° in turn) and
        ' an offset shifted along the side by X/2 − DR or Y/2 − Ry. It closes one quarter and
        ' opens the next.
        DhY(0) = Sqrt((X / 2 - DR) ^ 2 + _
                 (Ry - Dh1 / 2 * Cos(CR)) ^ 2 + _
                 (Hight + Dh1 / 2 * Sin(CR)) ^ 2)
        DhY(1) = Sqrt((Y / 2 - Ry) ^ 2 + _
                 (Rx - Dh1 / 2) ^ 2 + _
                 Hight ^ 2)
        DhY(2) = Sqrt((X / 2 - DR) ^ 2 + _
                 (RAad1 - Dh1 / 2 * Cos(CR)) ^ 2 + _
                 (Hight - Dh1 / 2 * Sin(CR)) ^ 2)
        DhY(3) = Sqrt((Y / 2 - Ry) ^ 2 + _
                 (DR - Dh1 / 2) ^ 2 + _
                 Hight ^ 2)
        ' Segment arrays hold start (X1, Y1) and end (X2, Y2) points per quarter m = 0..3, slots
        ' 0..DC + 2.
        ReDim X1(3, DC + 2), Y1(3, DC + 2), X2(3, DC + 2), Y2(3, DC + 2)
        XX(0, 0) = 0
        YY(0, 0) = 0
        XX(0, 1) = Y / 2
        YY(0, 1) = 0
        ' After each Zahyou_Keisan2 call, Ans1 is subtracted from the base half-length to give x
        ' and Ans2 is y. Ans3 is fed, negated, into the next call of the chain. Ans4 is added to
        ' Area.
        Call Zahyou_Keisan2(Y / 2, DhA(0), DhY(3), 0, 0, 0)
        XX(0, 2) = Y / 2
        YY(0, 2) = 0
        XX(0, 3) = Y / 2 - Ans1
        YY(0, 3) = Ans2
        Area = Ans4
        Oo = Ans3
        ' Each step stores the fixed base point in the even slot and the new point in the odd
        ' slot: step i writes slots 2i+4 and 2i+5, so the last step of a Sepa = 96 run reaches 50
        ' and 51.
        For i = 0 To Sepa / 4 - 1
            Call Zahyou_Keisan2(DhA(i), DhA(i + 1), Kcd, -Oo, 0, 0)
            XX(0, i * 2 + 4) = Y / 2
            YY(0, i * 2 + 4) = 0
            XX(0, i * 2 + 5) = Y / 2 - Ans1
            YY(0, i * 2 + 5) = Ans2
            Area = Area + Ans4
            Oo = Ans3
        Next i
    '上記の場合i=Seq/4となって抜けてくるEx. Seq=96の場合A1→A7となって出てくる
        Call Zahyou_Keisan2(DhA(i), X / 2, DhY(0), -Oo, 0, 0)
        XX(0, i * 2 + 4) = Y / 2
        YY(0, i * 2 + 4) = 0
        XX(0, i * 2 + 5) = Y / 2 - Ans1
        YY(0, i * 2 + 5) = Ans2
        Area = Area + Ans4
        Oo = Ans3

    'ここまででA1→A7の座標が確定する

        Oo = 0
        XX(1, 0) = 0
        YY(1, 0) = 0
        XX(1, 1) = X / 2
        YY(1, 1) = 0
        ' Quarter 1 opens with DhA(Sepa/4 + 1), the boundary angle recomputed with Rx, and with
        ' DhY(0), which closed quarter 0.
        Call Zahyou_Keisan2(X / 2, DhA(Sepa / 4 + 1), DhY(0), 0, 0, 0)
        XX(1, 2) = X / 2
        YY(1, 2) = 0
        XX(1, 3) = X / 2 - Ans1
        YY(1, 3) = Ans2
        Area = Area + Ans4
        Oo = Ans3
        ' With Sepa = 96, p = 25. The loop covers DhA 25..49, exits with i = 49, and the closing
        ' call writes slots (49 − 25)·2 + 4 = 52 and 53, matching quarter 0.
        p = Sepa / 4 + 1
        For i = p To Sepa / 2
            Call Zahyou_Keisan2(DhA(i), DhA(i + 1), Kcd, -Oo, 0, 0)
            XX(1, (i - p) * 2 + 4) = X / 2
            YY(1, (i - p) * 2 + 4) = 0
            XX(1, (i - p) * 2 + 5) = X / 2 - Ans1
            YY(1, (i - p) * 2 + 5) = Ans2
            Area = Area + Ans4
            Oo = Ans3
        Next i
        ' The closing triangle of quarter 1 and the opening triangle of quarter 2 both use DhY(1),
        ' so the shared edge has one length.
        Call Zahyou_Keisan2(DhA(i), Y / 2, DhY(1), -Oo, 0, 0)
        XX(1, (i - p) * 2 + 4) = X / 2
        YY(1, (i - p) * 2 + 4) = 0
        XX(1, (i - p) * 2 + 5) = X / 2 - Ans1
        YY(1, (i - p) * 2 + 5) = Ans2
        Area = Area + Ans4
        Oo = Ans3
        Oo = 0

        XX(2, 0) = 0
        YY(2, 0) = 0
        XX(2, 1) = Y / 2
        YY(2, 1) = 0
        Call Zahyou_Keisan2(Y / 2, DhA(Sepa / 2 + 2), DhY(1), 0, 0, 0)
        XX(2, 2) = Y / 2
        YY(2, 2) = 0
        XX(2, 3) = Y / 2 - Ans1
        YY(2, 3) = Ans2
        Area = Area + Ans4
        Oo = Ans3
        ' With Sepa = 96, p = 50 and the loop ends at 73. The exit value 74 again places the
        ' closing triangle in slots 52 and 53.
        p = Sepa / 2 + 2
        For i = p To Sepa * 3 / 4 + 1
            Call Zahyou_Keisan2(DhA(i), DhA(i + 1), Kcd, -Oo, 0, 0)
            XX(2, (i - p) * 2 + 4) = Y / 2
            YY(2, (i - p) * 2 + 4) = 0
            XX(2, (i - p) * 2 + 5) = Y / 2 - Ans1
            YY(2, (i - p) * 2 + 5) = Ans2
            Area = Area + Ans4
            Oo = Ans3
        Next i
        Call Zahyou_Keisan2(DhA(i), X / 2, DhY(2), -Oo, 0, 0)
        XX(2, (i - p) * 2 + 4) = Y / 2
        YY(2, (i - p) * 2 + 4) = 0
        XX(2, (i - p) * 2 + 5) = Y / 2 - Ans1
        YY(2, (i - p) * 2 + 5) = Ans2
        Area = Area + Ans4
        Oo = Ans3

        Oo = 0
        XX(3, 0) = 0
        YY(3, 0) = 0
        XX(3, 1) = X / 2
        YY(3, 1) = 0
        Call Zahyou_Keisan2(X / 2, DhA(Sepa * 3 / 4 + 3), DhY(2), 0, 0, 0)
        XX(3, 2) = X / 2
        YY(3, 2) = 0
        XX(3, 3) = X / 2 - Ans1
        YY(3, 3) = Ans2
        Area = Area + Ans4
        Oo = Ans3
        ' With Sepa = 96, p = 75 and the loop ends at 98. The closing call uses DhA(99), the
        ' full-turn angle, with DhY(3), the length quarter 0 opened with.
        p = Sepa * 3 / 4 + 3
        For i = p To Sepa + 2
            Call Zahyou_Keisan2(DhA(i), DhA(i + 1), Kcd, -Oo, 0, 0)
            XX(3, (i - p) * 2 + 4) = X / 2
            YY(3, (i - p) * 2 + 4) = 0
            XX(3, (i - p) * 2 + 5) = X / 2 - Ans1
            YY(3, (i - p) * 2 + 5) = Ans2
            Area = Area + Ans4
            Oo = Ans3
        Next i
        Call Zahyou_Keisan2(DhA(i), Y / 2, DhY(3), -Oo, 0, 0)
        XX(3, (i - p) * 2 + 4) = X / 2
        YY(3, (i - p) * 2 + 4) = 0
        XX(3, (i - p) * 2 + 5) = X / 2 - Ans1
        YY(3, (i - p) * 2 + 5) = Ans2
        Area = Area + Ans4
        Oo = Ans3

        ' Runs only after Area holds the sum over all four quarters.
        Call WeigthCalc()

        'Ⅱ..........各座標を求める(ふくらみの部分)........................................
        '-----ブロック展開前の座標-----
        X1(0, 0) = XX(0, 0) : Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 3) : Y2(0, 0) = YY(0, 3)
        X1(0, 1) = XX(0, 0) : Y1(0, 1) = YY(0, 0)
        X2(0, 1) = XX(0, 1) : Y2(0, 1) = YY(0, 1)
    ' Each step adds two segments: i+1 from base point i to new point i+1, and i+2 from point i+1
    ' back to point i−1. Slot 0 runs from the origin to the first point and slot 1 along the base.
    For i = 2 To DC Step 2
        X1(0, i + 1) = XX(0, i) : Y1(0, i + 1) = YY(0, i)
            X2(0, i + 1) = XX(0, i + 1) : Y2(0, i + 1) = YY(0, i + 1)
            X1(0, i + 2) = XX(0, i + 1) : Y1(0, i + 2) = YY(0, i + 1)
            X2(0, i + 2) = XX(0, i - 1) : Y2(0, i + 2) = YY(0, i - 1)
    Next i
        ' The loop exits with i = DC + 2, so XNe/YNe is the last point written. RotationAng reads
        ' it together with the last segment, and the next quarter is joined at that point.
        XNe = X1(0, i) : YNe = Y1(0, i)
        Xa11 = X1(0, i - 1) : Ya11 = Y1(0, i - 1)
        Xa21 = X2(0, i - 1) : Ya21 = Y2(0, i - 1)
        Call RotationAng()
    '新しい場所（0,1)
        Xa11 = XX(1, 0) : Ya11 = YY(1, 0) '原点
        Xa21 = XX(1, 3) : Ya21 = YY(1, 3) '始点
        Xa12 = XX(1, 0) : Ya12 = YY(1, 0) '原点
        Xa22 = XX(1, 1) : Ya22 = YY(1, 1) '終点
        ' Rotation reads Xa11..Ya22 and leaves its results in the same variables, so each pair is
        ' copied out, shifted by XNe/YNe, before the next set is loaded.
        Call Rotation()
        X2(1, 1) = Xa22 + XNe : Y2(1, 1) = Ya22 + YNe
        For i = 2 To DC Step 2
            Xa11 = XX(1, i) : Ya11 = YY(1, i) '座標の変数を入れ直し
            Xa21 = XX(1, i + 1) : Ya21 = YY(1, i + 1)
            Xa12 = XX(1, i + 1) : Ya12 = YY(1, i + 1)
            Xa22 = XX(1, i - 1) : Ya22 = YY(1, i - 1)
            Call Rotation() 'Xa11...のまま(作)
            X1(1, i + 1) = Xa11 + XNe : Y1(1, i + 1) = Ya11 + YNe
            X2(1, i + 1) = Xa21 + XNe : Y2(1, i + 1) = Ya21 + YNe
            X1(1, i + 2) = Xa12 + XNe : Y1(1, i + 2) = Ya12 + YNe
            X2(1, i + 2) = Xa22 + XNe : Y2(1, i + 2) = Ya22 + YNe
        Next i
        ' Quarter 1's end point becomes the anchor for quarter 2, so the quarters are joined in
        ' order 0, 1, 2, 3 and none can be placed before the one it follows.
        XNe = X1(1, i) : YNe = Y1(1, i) '回転角を求めるための計算
        Xa11 = X1(1, i - 1) : Ya11 = Y1(1, i - 1) '回転角の座標の変数を入れ直し
        Xa21 = X2(1, i - 1) : Ya21 = Y2(1, i - 1)
        Call RotationAng() '回転角を求める
        '新しい場所（0,2)
        Xa11 = XX(2, 0) : Ya11 = YY(2, 0) '原点
        Xa21 = XX(2, 3) : Ya21 = YY(2, 3) '始点
        Xa12 = XX(2, 0) : Ya12 = YY(2, 0) '原点
        Xa22 = XX(2, 1) : Ya22 = YY(2, 1) '終点
        Call Rotation()
        ' Quarters 2 and 3 store all four rotated points of their base triangle in slots 0 and 1.
        X1(2, 0) = Xa11 + XNe : Y1(2, 0) = Ya11 + YNe
        X2(2, 0) = Xa21 + XNe : Y2(2, 0) = Ya21 + YNe
        X1(2, 1) = Xa12 + XNe : Y1(2, 1) = Ya12 + YNe
        X2(2, 1) = Xa22 + XNe : Y2(2, 1) = Ya22 + YNe
        For i = 2 To DC Step 2
        Xa11 = XX(2, i) : Ya11 = YY(2, i) '座標の変数を入れ直し
        Xa21 = XX(2, i + 1) : Ya21 = YY(2, i + 1)
        Xa12 = XX(2, i + 1) : Ya12 = YY(2, i + 1)
        Xa22 = XX(2, i - 1) : Ya22 = YY(2, i - 1)
        Call Rotation() 'Xa11...のまま(作)
        X1(2, i + 1) = Xa11 + XNe : Y1(2, i + 1) = Ya11 + YNe
        X2(2, i + 1) = Xa21 + XNe : Y2(2, i + 1) = Ya21 + YNe
        X1(2, i + 2) = Xa12 + XNe : Y1(2, i + 2) = Ya12 + YNe
        X2(2, i + 2) = Xa22 + XNe : Y2(2, i + 2) = Ya22 + YNe
        Next i
        XNe = X1(2, i) : YNe = Y1(2, i) '回転角を求めるための計算
        Xa11 = X1(2, i - 1) : Ya11 = Y1(2, i - 1) '回転角の座標の変数を入れ直し
        Xa21 = X2(2, i - 1) : Ya21 = Y2(2, i - 1)
        Call RotationAng() '回転角を求める
        '新しい場所（0,3)
        Xa11 = XX(3, 0) : Ya11 = YY(3, 0) '原点
        Xa21 = XX(3, 3) : Ya21 = YY(3, 3) '始点
        Xa12 = XX(3, 0) : Ya12 = YY(3, 0) '原点
        Xa22 = XX(3, 1) : Ya22 = YY(3, 1) '終点
        Call Rotation()
        X1(3, 0) = Xa11 + XNe : Y1(3, 0) = Ya11 + YNe
        X2(3, 0) = Xa21 + XNe : Y2(3, 0) = Ya21 + YNe
        X1(3, 1) = Xa12 + XNe : Y1(3, 1) = Ya12 + YNe
        X2(3, 1) = Xa22 + XNe : Y2(3, 1) = Ya22 + YNe
        For i = 2 To DC Step 2
        Xa11 = XX(3, i) : Ya11 = YY(3, i) '座標の変数を入れ直し
        Xa21 = XX(3, i + 1) : Ya21 = YY(3, i + 1)
        Xa12 = XX(3, i + 1) : Ya12 = YY(3, i + 1)
        Xa22 = XX(3, i - 1) : Ya22 = YY(3, i - 1)
        Call Rotation() 'Xa11...のまま(作)
        X1(3, i + 1) = Xa11 + XNe : Y1(3, i + 1) = Ya11 + YNe
        X2(3, i + 1) = Xa21 + XNe : Y2(3, i + 1) = Ya21 + YNe
        X1(3, i + 2) = Xa12 + XNe : Y1(3, i + 2) = Ya12 + YNe
        X2(3, i + 2) = Xa22 + XNe : Y2(3, i + 2) = Ya22 + YNe
        Next i
        ' Runs only after all four quarters have been placed.
        Call Setuzokuhosei()
        'Ⅱ.....................................................................................

        XMAX = 0 : YMAX = 0 : XMIN = 2000 : YMIN = 1000 'データの原点を(0.0)に修正
        ' Scans every slot 0..DC + 2 of all four quarters, both ends of each segment, for the
        ' extent of the pattern.
        For m = 0 To 3
            For i = 0 To DC + 2
                If X1(m, i) > XMAX Then XMAX = X1(m, i)
                If Y1(m, i) > YMAX Then YMAX = Y1(m, i)
                If X1(m, i) < XMIN Then XMIN = X1(m, i)
                If Y1(m, i) < YMIN Then YMIN = Y1(m, i)
                If X2(m, i) > XMAX Then XMAX = X2(m, i)
                If Y2(m, i) > YMAX Then YMAX = Y2(m, i)
                If X2(m, i) < XMIN Then XMIN = X2(m, i)
                If Y2(m, i) < YMIN Then YMIN = Y2(m, i)
            Next i
        Next m

        ' The shift puts the smallest x and y found at zero.
        For m = 0 To 3
            For i = 0 To DC + 2
                X1(m, i) = X1(m, i) - XMIN
                Y1(m, i) = Y1(m, i) - YMIN
                X2(m, i) = X2(m, i) - XMIN
                Y2(m, i) = Y2(m, i) - YMIN
            Next i
        Next m

        LENGXX = XMAX - XMIN 'メインとのタイミングで無理矢理変換率をコメント
        WIDEXX = YMAX - YMIN
        LENGXX = LENGXX + 4 '座標と展開平面がぴったり寄せ合うところのパッチ
        WIDEXX = WIDEXX + 4
        ' Red is the larger padded extent divided by 100; for example, extents of 800 × 500 give
        ' LENGXX = 804 and Red = 8.04.
        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If
        'フラグを初期化
        ArcCount = 0
        ' These counts tell the drawing code how many arcs, pictures and lines to read from the
        ' shared arrays.
        PicCount = 3
        LineCount = DC + 2
    ' Error 6 is sent to the same handler as runtime errors, so no report or save file is written
    ' and CC keeps its old value.
    If Area = 0 Then '展開長さが出なければエラーをコール
            Err.Number = 6
            GoTo 100
    End If

    ' Writes a readable report: the inputs as typed, the derived results, and every DhA edge
    ' length.
    FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　角丸_2 展開データ（変心可）　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.角幅  mm                 X1=" & " " & TxtX1.Text)
        PrintLine(1, TAB(20), "2.角幅  mm                 X2=" & " " & TxtX2.Text)
        PrintLine(1, TAB(20), "3.角幅  mm                 Y1=" & " " & TxtY1.Text)
        PrintLine(1, TAB(20), "4.角幅  mm                 Y2=" & " " & TxtY2.Text)
        ' Print, not PrintLine, so the outer/inner note follows on the same line.
        Print(1, TAB(20), "5.口径  mm                  D=" & " " & TxtD.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "6.高さ  mm                  H=" & " " & TxtH.Text)
        PrintLine(1, TAB(20), "7.角度  °                  C=" & " " & TxtC.Text)
        PrintLine(1, TAB(20), "8.口径分割数                S=" & " " & TxtS.Text)
        PrintLine(1, TAB(20), "9.板厚                      T=" & " " & TxtT.Text)
        ' Area is divided by 100 to print cm² from the mm inputs. Weigth, filled by WeigthCalc, is
        ' divided by 1000 for kg.
        PrintLine(1, TAB(20), "・展開面積  cm2          Area=" & " " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth=" & " " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・展開角幅                  X=" & " " & Format(X, "####0.0"))
        PrintLine(1, TAB(20), "・展開角幅                  Y=" & " " & Format(Y, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm           L=" & " " & Format(Kcd, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), "・稜線長さ")
        PrintLine(1, TAB(20), " No." & " " & "x (mm)")
        ' Lists all Sepa + 4 entries, including the duplicated boundary angles.
        For i = 0 To Sepa + 3
            Print(1, TAB(20), Format(i, "##0"))
            PrintLine(1, TAB(50), Format(DhA(i), "####0.0"))
        Next i
    FileClose(1)
        '=======================================================================================
        Call Print_C() '図形パターンを印刷するようにする
        CC = 1  'ここに計算済みのフラグ
        '-----------------------------------------------------------------------------
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        ' After the form name and a 1, the file alternates a key from the Activated Select Case
        ' with its value: 9 with the two radio flags, then 0 with X1 through 8 with T. The order
        ' has to stay in line with those keys.
        PrintLine(1, "FKakuma2")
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
        PrintLine(1, TxtC.Text)
        PrintLine(1, 7)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 8)
        PrintLine(1, TxtT.Text)

        FileClose(1)
        File_S = 1
        Exit Sub
100:     Err_Message(Err.Number)
        ' Reached only through the error label.
        TxtX1.Focus()
    End Sub

    ''' <summary>
    ''' The image is loaded from Path plus a relative name, and S and T start from the shared
    ''' defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub FKakuma2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/kakuma2.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Each label handler records its box's TabIndex and text, then calls Calc. The Activated
    ''' handler later writes Cald back into the box whose TabIndex matches Index.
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
    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label12.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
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
    ''' Writes the last computed pattern to DXF. It depends on the segment arrays, Sepa and DC left
    ''' by Button1_Click, so it refuses to run while CC = 0.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo 100
        Dim i As Short
        Dim m As Byte
        Call DOut_Check() 'ある→ファイルをオープンする　　ない→何もしない
        ' Flagp is left by DOut_Check; 0 ends here without output.
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck() '計算されていないから計算してください
            Exit Sub
        End If

        ' Ac and Bc hold, per quarter, the two values DXF_Katamuki leaves in Aconst and Bconst for
        ' each drawn boundary line, slots 0..Sepa/4 + 3.
        ReDim Ac(3, Sepa / 4 + 3), Bc(3, Sepa / 4 + 3)
        ReDim HXX(3, Sepa / 4 + 3), HYY(3, Sepa / 4 + 3) 'DXF用
        Call Start()
        II = 0 'カウンターを切動向にもどさないと表中に見えない

        Call DXF_Kaishi()
        Layer = "0-0"
        ' Layer 0-0 gets the segments themselves. Boundary lines are drawn with DXF_Line and their
        ' Aconst/Bconst recorded; inner ones go through DXF_Line_d.
        For m = 0 To 3
            X1t = X2(m, 0) : Y1t = Y2(m, 0)
            X2t = X1(m, 0) : Y2t = Y1(m, 0)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki(X1t, Y1t, X2t, Y2t)
            ' Segment 0 is drawn end to start, and its values go into the last slot, Sepa/4 + 3.
            Ac(m, Sepa / 4 + 3) = Aconst : Bc(m, Sepa / 4 + 3) = Bconst

            X1t = X1(m, 1) : Y1t = Y1(m, 1)
            X2t = X2(m, 1) : Y2t = Y2(m, 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki(X1t, Y1t, X2t, Y2t)
            Ac(m, 0) = Aconst : Bc(m, 0) = Bconst

            For i = 2 To DC Step 2
                X1t = X1(m, i + 1) : Y1t = Y1(m, i + 1)
                X2t = X2(m, i + 1) : Y2t = Y2(m, i + 1)
                ' Since i starts at 2, only the last step i = DC takes the Else branch.
                If i <> 0 And i <> DC Then
                    Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
                Else
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    Call DXF_Katamuki(X1t, Y1t, X2t, Y2t)
                    ' A True comparison counts as −1, so at i = DC the slot is DC − (DC − 1) = 1;
                    ' with DC = 52 that is 52 − 51 = 1.
                    Ac(m, i + (i = DC) * (DC - 1)) = Aconst : Bc(m, i + (i = DC) * (DC - 1)) = Bconst
                End If

            ' Segment i + 2 is handled from i = 4 on, so the segment in slot 4 is not written
            ' here.
            If i > 2 Then

                X1t = X1(m, i + 2) : Y1t = Y1(m, i + 2)
                X2t = X2(m, i + 2) : Y2t = Y2(m, i + 2)
                Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                Call DXF_Katamuki(X1t, Y1t, X2t, Y2t)
                ' With Sepa = 96, i = 4 stores to slot 26 and i = DC = 52 to slot 24 − 26 + 4 = 2.
                ' Together with slots 0, 1 and 27, every slot 0..27 is filled.
                Ac(m, Sepa / 4 - i / 2 + 4) = Aconst : Bc(m, Sepa / 4 - i / 2 + 4) = Bconst
            End If
            Next i
        Next m    '使わない分も入ってるけど整理時点で考える
        '==================================================ここまで前回と同じデータとなる
        '==========================================================================================
        'DXF出力用修正座標算出
        Layer = "0-1"
        ' Treating each Ac/Bc pair as y = A·x + B, HXX and HYY are where two recorded lines meet:
        ' x = (B1 − B2)/(A2 − A1). Point 0 joins the first and last lines.
        For m = 0 To 3
            HXX(m, 0) = (Bc(m, 0) - Bc(m, Sepa / 4 + 3)) /
            (Ac(m, Sepa / 4 + 3) - Ac(m, 0))
            HYY(m, 0) = Ac(m, 0) * HXX(m, 0) + Bc(m, 0)
            For i = 0 To Sepa / 4 + 2
                ' When the two A values are equal, the comparison gives −1 and the denominator
                ' becomes 0.00000001 instead of 0. Otherwise it is unchanged.
                HXX(m, i + 1) = (Bc(m, i + 1) - Bc(m, i)) /
                (Ac(m, i) - Ac(m, i + 1) -
                 (Ac(m, i) - Ac(m, i + 1) = 0) * 0.00000001)
                HYY(m, i + 1) = Ac(m, i + 1) * HXX(m, i + 1) + Bc(m, i + 1)
            Next i
            ' For quarters 0–2, point 3 is replaced by the meeting point with the next quarter's
            ' line Sepa/4 + 2, which joins the quarters.
            If m < 3 Then
                HXX(m, 3) = (Bc(m, 3) - Bc(m + 1, Sepa / 4 + 2)) /
                (Ac(m + 1, Sepa / 4 + 2) - Ac(m, 3) -
                 (Ac(m + 1, Sepa / 4 + 2) - Ac(m, 3) = 0) * 0.00000001)
                HYY(m, 3) = Ac(m, 3) * HXX(m, 3) + Bc(m, 3)
            End If
            ' Later quarters take their last point from the previous quarter's joint, already
            ' replaced above, so the m loop has to run in order.
            If m <> 0 Then
                HXX(m, Sepa / 4 + 3) = HXX(m - 1, 3)
                HYY(m, Sepa / 4 + 3) = HYY(m - 1, 3)
            End If
            For i = 0 To Sepa / 4 + 2
                ' Quarters 0–2 skip the edge from point 2 to point 3.
                If i <> 2 Or m >= 3 Then
                    Call DXF_Line_p(Layer, HXX(m, i), HYY(m, i), HXX(m, i + 1), HYY(m, i + 1))
                End If
            Next i
            ' Only quarter 0 draws its closing edge from the last point back to point 0.
            If m = 0 Then
                Call DXF_Line_p(Layer, HXX(m, Sepa / 4 + 3), HYY(m, Sepa / 4 + 3), HXX(m, 0), HYY(m, 0))
            End If
        Next m
        Call DXF_End() 'DXFポスト処理
        '------インポート作成はエクセルマクロから取り込む
        Call DXFKakidashi()
        '===========================================================================================
        Exit Sub
100:     Call Err_Message(Err.Number)

        '=============================================================================================
    End Sub

    ''' <summary>
    ''' Scheck and TxtS_Check act on the value Go_Calc returned through Atai.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()  '開発中
        ' If Scheck ends up 0, for an empty text too, focus stays here and the default TxtSg is
        ' restored.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    ''' <summary>
    ''' Each box copies its text into Atai, calls Go_Calc and puts Atai back.
    ''' </summary>
    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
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
    ''' MFlag picks the text that Go_Massage leaves in Massage. The form uses 9, labels 1, most
    ''' boxes 2 and the picture 5.
    ''' </summary>
    Private Sub FKakuma2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        MFlag = 9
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

    ''' <summary>
    ''' X1 and Y1 use 3, unlike the other boxes.
    ''' </summary>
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
    '-----------------------------------------------------------------------------------------------
    Private Sub KEIJYOU()
        ' Builds a fixed 14-line sketch and one ellipse straight from the boxes, ignoring
        ' thickness and division count, between Fk.Hide and Fk.Show. It overwrites the shared
        ' segment and arc arrays that Button1_Click fills.
        Fk.Hide()
        Dim tmp8 As Short
        Dim Xad1, Yad1, Xad2, Yad2, Dad, r As Double
        Dim X1max, X2max, X3max, Y1max, Y2max, Y3max As Double
        Hight = Val(TxtH.Text)
        Xad1 = Val(TxtX1.Text)
        Yad1 = Val(TxtY1.Text)
        Xad2 = Val(TxtX2.Text)
        Yad2 = Val(TxtY2.Text)
        D = Val(TxtD.Text)
        C = Val(TxtC.Text) * 3.14159265358979 / 180.0#
        ReDim X1(0, 13), X2(0, 13), Y1(0, 13), Y2(0, 13)
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Red = 1.0#
        ' The tilted circle appears with height D·cos C; D = 200 at 60° gives Dad = 100.
        Dad = D * Cos(C)
        X1max = Xad1 - D / 2 : X2max = Xad1 + D / 2 : X3max = Xad1 + Xad2
        Y1max = Yad1 - Dad / 2 : Y2max = Yad1 + Dad / 2 : Y3max = Yad1 + Yad2
        ' Finds the width needed: X1max is the ellipse's left edge, X2max its right edge and X3max
        ' the rectangle's width. When the ellipse reaches past 0, its overhang is added.
        If X3max > X2max Then
            If X1max < 0 Then X2max = -X1max + X3max Else X2max = X3max
        Else
            If X1max < 0 Then X2max = -X1max + X2max Else X2max = X2max
        End If
        If Y3max > Y2max Then
            If Y1max < 0 Then Y2max = -Y1max + Y3max Else Y2max = Y3max
        Else
            If Y1max < 0 Then Y2max = -Y1max + Y2max Else Y2max = Y2max
        End If
        ' With zero height Red stays 1. Otherwise the larger extent is divided by 250; for
        ' example, 500 gives 2.
        If Hight <> 0 Then
            If X2max > Y2max Then Red = X2max / 250 Else Red = Y2max / 250
        End If
        Kaiten = 0
        Xa(0) = Xad1 - D / 2
        Ya(0) = Yad1 - Dad / 2
        W(0) = D
        H(0) = Dad
        Startangle(0) = 0
        Sweepangle(0) = 360

        ' Slots 0–3 are the rectangle's four sides, with the lower-left corner at (0, 0).
        X1(0, 0) = 0 : Y1(0, 0) = 0 : X2(0, 0) = Xad1 + Xad2 : Y2(0, 0) = 0 '長方形
        X1(0, 1) = 0 : Y1(0, 1) = Yad1 + Yad2 : X2(0, 1) = Xad1 + Xad2 : Y2(0, 1) = Yad1 + Yad2 '長方形
        X1(0, 2) = 0 : Y1(0, 2) = 0 : X2(0, 2) = 0 : Y2(0, 2) = Yad1 + Yad2 '長方形
        X1(0, 3) = Xad1 + Xad2 : Y1(0, 3) = 0 : X2(0, 3) = Xad1 + Xad2 : Y2(0, 3) = Yad1 + Yad2 '長方形

        ' Slots 4–11 join each rectangle corner to the ellipse's nearest top or bottom and side
        ' points.
        X1(0, 4) = 0 : Y1(0, 4) = 0 : X2(0, 4) = Xad1 : Y2(0, 4) = Yad1 - Dad / 2 'D1Y1を結ぶX
        X1(0, 5) = 0 : Y1(0, 5) = 0 : X2(0, 5) = Xad1 - D / 2 : Y2(0, 5) = Yad1 'D1Y4を結ぶX
        X1(0, 6) = 0 : Y1(0, 6) = Yad1 + Yad2 : X2(0, 6) = Xad1 : Y2(0, 6) = Yad1 + Dad / 2 'D1Y2 X
        X1(0, 7) = 0 : Y1(0, 7) = Yad1 + Yad2 : X2(0, 7) = Xad1 - D / 2 : Y2(0, 7) = Yad1 'D1Y3 X
        X1(0, 8) = Xad1 + Xad2 : Y1(0, 8) = 0 : X2(0, 8) = Xad1 : Y2(0, 8) = Yad1 - Dad / 2 'D1Y1を結ぶX
        X1(0, 9) = Xad1 + Xad2 : Y1(0, 9) = 0 : X2(0, 9) = Xad1 + D / 2 : Y2(0, 9) = Yad1 'D1Y4を結ぶX
        X1(0, 10) = Xad1 + Xad2 : Y1(0, 10) = Yad1 + Yad2 : X2(0, 10) = Xad1 : Y2(0, 10) = Yad1 + Dad / 2 'D1Y2 X
        X1(0, 11) = Xad1 + Xad2 : Y1(0, 11) = Yad1 + Yad2 : X2(0, 11) = Xad1 + D / 2 : Y2(0, 11) = Yad1 'D1Y3 X

        ' Slots 12 and 13 are centre lines through the ellipse centre, each running to whichever
        ' reaches farther, the ellipse or the rectangle.
        X1(0, 12) = 0 : Y1(0, 12) = Yad1
        If D / 2 > Xad2 Then X2(0, 12) = Xad1 + D / 2 Else X2(0, 12) = Xad1 + Xad2
        Y2(0, 12) = Yad1
        X1(0, 13) = Xad1
        Y1(0, 13) = 0
        X2(0, 13) = Xad1
        If Dad / 2 > Yad2 Then Y2(0, 13) = Yad1 + Dad / 2 Else Y2(0, 13) = Yad1 + Yad2

        ' When the ellipse reaches below 0, every line and the ellipse are shifted so that its
        ' edge sits at 0.
        If X1max < 0 Then
            For tmp8 = 0 To 13
                X1(0, tmp8) = X1(0, tmp8) - X1max
                X2(0, tmp8) = X2(0, tmp8) - X1max
            Next tmp8
            Xa(0) = Xa(0) - X1max
        End If
        If Y1max < 0 Then
            For tmp8 = 0 To 13
                Y1(0, tmp8) = Y1(0, tmp8) - Y1max
                Y2(0, tmp8) = Y2(0, tmp8) - Y1max
            Next tmp8
            Ya(0) = Ya(0) - Y1max
        End If
        ' The counts match what was built: 12 lines (0–11) and 14 dots (0–13), with no arcs.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 11
        DotCounts = 13
        'End 展開形状品番の為のピクチャー........................................................
        Fk.Show()
    End Sub

    ''' <summary>
    ''' Shows the sketch of the entered dimensions.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub

    ''' <summary>
    ''' Uses message 5, unlike the labels and boxes.
    ''' </summary>
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
