' Computes the flat development of a plate piece that runs from a rectangle to a circle, which can
' be tilted by C1 and turned by C2 at height H. It then reports, saves, previews and exports that
' development. 計算 (Button1) reads the text boxes and finds where the circle's four quarters start.
' It stores 3D lengths from each rectangle corner to the circle points in S, chains them through
' Zahyou_Keisan2 into four fans in XX/YY, and joins the fans through RotationAng/Rotation into the
' shared X1/Y1/X2/Y2 segments. It writes BANKIN.TMP and SAVE.TMP and sets CC to 1. Button3 exports
' those segments as DXF only while CC is not 0, and the picture preview overwrites them and sets
' CC to 0.
Option Strict Off
Imports System.Math
Public Class FKakuma3

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Closes the form. In this form, SAVE.TMP is written only by 計算, so closing keeps nothing that
    ''' was not already saved.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Close()
    End Sub

    ''' <summary>
    ''' Writes back a value that a label click handed to Calc. Index names the box and Cald carries
    ''' the value. After writing, both are reset, so later activations with Index 99 match no Case
    ''' and change nothing.
    ''' </summary>
    Private Sub FKakuma3_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Index comes from the clicked box's TabIndex, so each Case number must equal that box's
        ' TabIndex; reordering tabs sends values to the wrong box.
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
                TxtC1.Text = Cald
                TxtC1.Focus()
            Case 7
                TxtC2.Text = Cald
                TxtC2.Focus()
            Case 8
                TxtS.Text = Cald
                TxtS.Focus()
            Case 9
                TxtT.Text = Cald
                TxtT.Focus()
            Case 10
                ' Case 10 restores the outer/inner choice. Option Strict Off lets the string Cald
                ' and Caldr convert to the two Checked booleans.
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        ' Clearing Cald to "0" and Index to 99 makes the handoff one-shot, so focus returning to
        ' the form never rewrites a box twice.
        Cald = "0"
        Index = 99
    End Sub

    ''' <summary>
    ''' Runs the whole development. It derives the corner offsets and the circle, splits the circle
    ''' into four index ranges (Kaishi_n..Owari_n), fills S with corner-to-circle lengths and builds
    ''' four triangle fans. It joins the fans, normalises them to the origin, and then writes the
    ''' report and the reload file. The Kaishi_/Owari_ ranges, DC and the X1..Y2 arrays it leaves
    ''' behind are read by Button3.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim Flag As Short
        Dim Bibun, Sx, X_s, XG, XP, Tatex, Tatey, Tatexy, Tatexyhd, Tpy, Tpxy As Double
        Dim Uc, Uh, Vc, Vh, Seti As Double
        Dim Sy, m, Pmax As Short
        Dim L, HD As Integer
        Dim S() As Single
        Dim XxL, YyL, Per As Double
        Dim Rc() As Single
        Dim Dakou As Double
        Dim Ua, Va, Ub As Double
        Dim Vd, Wd, Ue, Ve, We As Double

        ' Any run-time error in the computation jumps to Err_Renamed, which reports Err.Number and
        ' puts focus on TxtX1; no file is written after the failing step.
        On Error GoTo Err_Renamed
        Area = 0.0

        ' C1 and C2 are typed in degrees and converted to radians here. Sepa is the number of
        ' divisions around the circle and drives every array size below.
        Sepa = Val(TxtS.Text)
        CR = Val(TxtC1.Text) * PI / 180
        Kaku = Val(TxtC2.Text) * PI / 180
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        ' For Sepa=24, S gets indices 0..28 and XX/YY get 0..31 per side. The else branch below
        ' fills S up to index Sepa+3, which is also the range the report prints.
        ReDim S(Sepa + 4)
        ReDim XX(3, Sepa + 7)
        ReDim YY(3, Sepa + 7)


        ' A lone X1 is read as a full width and split into two equal halves; X1=200 with X2 empty
        ' becomes X1=100 and X2=100. Y1/Y2 follow the same rule below.
        If TxtX1.Text <> "" And TxtX2.Text = "" Then
            TxtX1.Text = Format(Val(TxtX1.Text) / 2, "")
            TxtX2.Text = TxtX1.Text
        End If
        If TxtY1.Text <> "" And TxtY2.Text = "" Then
            TxtY1.Text = Format(Val(TxtY1.Text) / 2, "")
            TxtY2.Text = TxtY1.Text

        End If
        ' Resets the preview's single-ellipse arrays to a 10×10 placeholder with zero sweep, so no
        ' ellipse from an earlier KEIJYOU run survives into this pattern.
        ReDim xa(0)
        ReDim ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)

        xa(0) = 0
        ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        ' With the outer option the circle shrinks to D−T and each half-width loses 0.8T;
        ' otherwise the circle grows to D+T and each half-width gains 0.2T. Example: outer, D=100,
        ' T=2, X1=100 gives Dakou=98 and Tatexy=98.4.
        If RadioButton1.Checked Then     'Gaikei
            Dakou = Val(TxtD.Text) - Thick
            XG = Val(TxtX1.Text)
            XP = Val(TxtX2.Text)
            Tatex = Val(TxtY1.Text)
            Tatey = Val(TxtY2.Text)
            Tatexy = XG - 0.8 * Thick
            Tatexyhd = XP - 0.8 * Thick
            Tpy = Tatex - 0.8 * Thick
            Tpxy = Tatey - 0.8 * Thick
        Else
            Dakou = Val(TxtD.Text) + Thick
            XG = Val(TxtX1.Text)
            XP = Val(TxtX2.Text)
            Tatex = Val(TxtY1.Text)
            Tatey = Val(TxtY2.Text)
            Tatexy = XG + 0.2 * Thick
            Tatexyhd = XP + 0.2 * Thick
            Tpy = Tatex + 0.2 * Thick
            Tpxy = Tatey + 0.2 * Thick
        End If
        ' X and Y are the full developed widths, the sum of the two half-widths on each axis, e.g.
        ' 98.4+98.4=196.8.
        X = Tatexy + Tatexyhd
        Y = Tpy + Tpxy

        ' DC sizes the X1..Y2 segment arrays: Sepa=24 gives (12+2)·2=28, so indices 0..30 exist.
        DC = (Sepa / 2 + 2) * 2
        ' X_s is the arc length of one division on the circle of diameter Dakou, and Seti is the
        ' angle of one division. For Dakou=98 and Sepa=24, X_s≈12.83 and Seti=15°.
        X_s = Dakou * PI / Sepa
        Seti = 2 * PI / Sepa
        Sx = 0.0
        ' Scans the lower-index half Sepa/4..3Sepa/4 for the circle point with the most negative x
        ' after tilt (C1) and turn (C2). HD is stored relative to Sepa/4. With no angles and
        ' Sepa=24 the peak is Sy=12, so HD=6.
        For Sy = Sepa / 4 To Sepa * 3 / 4
            ' XxL is the plan radius of the point: x = r·cosθ, and y = r·sinθ·cosC1 because the
            ' tilt shortens y.
            XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
            ' Acos only returns 0..π, so for the second half of the circle the angle is mirrored
            ' to 2π−Acos to recover the true polar angle before C2 is subtracted.
            If Sy < Sepa / 2 Then
                YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
            Else
                YyL = 2 * PI - Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
            End If
            YyL = YyL - Kaku
            Per = -XxL * Cos(YyL)
            If Per > Sx Then
                Sx = Per
                HD = Sy
                HD = HD - Sepa / 4
            End If
        Next
        Sx = 0.0
        ' Scans Sy=0..Sepa/2 for the point with the greatest y after the turn; L is its index.
        ' With no angles, Sepa=24 gives L=6 (90°). The strict > keeps the first index on a tie.
        For Sy = 0 To Sepa / 2
            XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
            YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
            YyL = YyL - Kaku
            Per = XxL * Sin(YyL)
            If Per > Sx Then
                Sx = Per
                L = Sy
            End If
        Next
        ReDim Rc(3)

        ' Recomputes the point at L. Ua and Va are its plan coordinates, and Ub is its height
        ' r·sinθ·sinC1 above the circle's centre plane.
        XxL = Sqrt((Dakou / 2 * Cos(L * Seti)) ^ 2 + (Dakou / 2 * Sin(L * Seti) * Cos(CR)) ^ 2)
        YyL = Acos(Dakou / 2 * Cos(L * Seti) / XxL)
        YyL = YyL - Kaku
        Ua = -XxL * Cos(YyL)
        Va = XxL * Sin(YyL)
        Ub = Dakou / 2 * Sin(L * Seti) * Sin(CR)

        ' The point opposite L, used for the third corner length Rc(2).
        Uc = -Ua : Vc = -Va : Vh = -Ub

        ' Mirrors the block above with sine and cosine exchanged, giving the point a quarter turn
        ' on from HD. Ue, Ve and We are the point opposite to it.
        XxL = Sqrt((Dakou / 2 * Sin(HD * Seti)) ^ 2 + (Dakou / 2 * Cos(HD * Seti) * Cos(CR)) ^ 2)
        YyL = Acos(Dakou / 2 * Cos(HD * Seti) * Cos(CR) / XxL)
        YyL = YyL - Kaku
        Uh = XxL * Sin(YyL)
        Vd = XxL * Cos(YyL)
        Wd = Dakou / 2 * Cos(HD * Seti) * Sin(CR)
        Ue = -Uh : Ve = -Vd : We = -Wd

        ' Each Rc is a 3D distance that pairs one of those four extreme circle points with a
        ' half-width edge, dropped by Hight. Example: outer, T=2, all widths 100, D=100, H=150,
        ' Sepa=24, no angles, gives all four ≈√(49.4²+150²)≈157.9.
        Rc(0) = Sqrt((X / 2 - (Tatexyhd - Ua)) ^ 2 + (Tpy - Va) ^ 2 + (Hight + Ub) ^ 2)
        Rc(1) = Sqrt((Y / 2 - (Tpy - Vd)) ^ 2 + (Tatexyhd - Uh) ^ 2 + (Hight + Wd) ^ 2)
        Rc(2) = Sqrt((X / 2 - (Tatexy + Uc)) ^ 2 + (Tpxy + Vc) ^ 2 + (Hight + Vh) ^ 2)
        Rc(3) = Sqrt((Y / 2 - (Tpxy + Ve)) ^ 2 + (Tatexy + Ue) ^ 2 + (Hight + We) ^ 2)

        ' The first quarter starts three quarters round from HD, wrapped into 0..Sepa−1. In the
        ' no-angle example, 6+18=24 wraps to 0.
        Kaishi_1 = HD + Sepa * 3 / 4
        If Kaishi_1 >= Sepa Then
            Kaishi_1 = Kaishi_1 - Sepa
        End If
        ' Each quarter ends where the next begins, so a boundary index belongs to two quarters.
        ' Example Sepa=24, HD=6, L=6: quarters 0–6, 6–12, 12–18, 18–24.
        Owari_1 = L
        Kaishi_2 = Owari_1
        Owari_2 = Sepa / 4 + HD
        Kaishi_3 = Owari_2
        Owari_3 = Sepa / 2 + Owari_1
        Kaishi_4 = Owari_3
        ' The last quarter must end at the first quarter's start. It ends at Sepa when that start
        ' is 0, at Kaishi_1 itself when Kaishi_1 lies beyond Kaishi_4, and otherwise at
        ' Sepa+Kaishi_1, one full turn on.
        If Kaishi_1 = 0 Then
            Owari_4 = Sepa
        Else
            If Kaishi_1 > Kaishi_4 And Kaishi_1 < Sepa Then
                Owari_4 = Kaishi_1
            Else
                Owari_4 = Sepa + Kaishi_1
            End If
        End If
        ' X1/Y1 and X2/Y2 hold the start and end of each drawn segment, four sides of DC+3
        ' entries, zeroed on every run.
        ReDim X1(3, DC + 2)
        ReDim Y1(3, DC + 2)
        ReDim X2(3, DC + 2)
        ReDim Y2(3, DC + 2)
        ' When the first quarter crosses index 0 (e.g. Kaishi_1=22, Owari_1=4 for Sepa=24), it is
        ' filled in two loops. Every later S index is shifted by Sepa−Kaishi_1 so the quarters
        ' stay contiguous in S.
        If Kaishi_1 > Owari_1 Then
            ' Lengths in this quarter are measured to the corner (Tatexy, Tpy) at depth −Hight.
            For Sy = Kaishi_1 To Sepa

                XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
                YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
                If Sy * Seti > PI And Sy * Seti <= PI * 2 Then
                    YyL = PI + (PI - YyL)
                    If Sy * Seti > PI * 2 Then
                        YyL = PI * 2 + YyL
                    End If
                End If
                YyL = YyL - Kaku
                Ua = XxL * Cos(YyL)
                Va = XxL * Sin(YyL)
                S(Sy - Kaishi_1) = Sqrt((Tatexy - Ua) ^ 2 + (Tpy - Va) ^ 2 + (Hight + Dakou / 2 * Sin(Sy * Seti) * Sin(CR)) ^ 2)
            Next
            ' Continues the wrapped first quarter from index 1. S(Sepa−Kaishi_1+Sy) follows
            ' straight on from S(Sepa−Kaishi_1), which was written for Sy=Sepa.
            For Sy = 1 To Owari_1
                XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
                YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
                YyL = YyL - Kaku
                Ua = XxL * Cos(YyL)
                Va = XxL * Sin(YyL)
                S(Sepa - Kaishi_1 + Sy) = Sqrt((Tatexy - Ua) ^ 2 + (Tpy - Va) ^ 2 + (Hight + Dakou / 2 * Sin(Sy * Seti) * Sin(CR)) ^ 2)
            Next
            ' The second quarter measures to the corner on the other x side (−Tatexyhd). The +1 in
            ' the S index stores the shared boundary point a second time, because its length
            ' differs for this corner.
            For Sy = Kaishi_2 To Owari_2

                XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
                YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
                If Sy * Seti > PI Then
                    YyL = PI + (PI - YyL)
                End If
                YyL = YyL - Kaku
                Ua = XxL * Cos(YyL)
                Va = XxL * Sin(YyL)
                S(Sepa - Kaishi_1 + Sy + 1) = Sqrt((Tatexyhd + Ua) ^ 2 + (Tpy - Va) ^ 2 + (Hight + Dakou / 2 * Sin(Sy * Seti) * Sin(CR)) ^ 2)

            Next


            ' Third quarter, corner (−Tatexyhd, −Tpxy); +2 because two boundary points have now
            ' been stored twice.
            For Sy = Kaishi_3 To Owari_3

                XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
                YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
                If Sy * Seti > PI Then
                    YyL = PI + (PI - YyL)
                End If
                YyL = YyL - Kaku
                Ua = XxL * Cos(YyL)
                Va = XxL * Sin(YyL)
                S(Sepa - Kaishi_1 + Sy + 2) = Sqrt((Tatexyhd + Ua) ^ 2 + (Tpxy + Va) ^ 2 + (Hight + Dakou / 2 * Sin(Sy * Seti) * Sin(CR)) ^ 2)
            Next
            ' Fourth quarter, corner (Tatexy, −Tpxy); +3 for the third repeated boundary. Sy can
            ' run past Sepa here, since Owari_4 may be Sepa+Kaishi_1.
            For Sy = Kaishi_4 To Owari_4
                XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
                YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
                If Sy * Seti > PI And Sy * Seti <= PI * 2 Then
                    YyL = PI + (PI - YyL)
                    If Sy * Seti > PI * 2 Then
                        YyL = PI * 2 + YyL
                    End If
                End If
                YyL = YyL - Kaku
                Ua = XxL * Cos(YyL)
                Va = XxL * Sin(YyL)
                S(Sepa - Kaishi_1 + Sy + 3) = Sqrt((Tatexy - Ua) ^ 2 + (Tpxy + Va) ^ 2 + (Hight + Dakou / 2 * Sin(Sy * Seti) * Sin(CR)) ^ 2)
            Next
            ' Each side f of XX/YY is a fan. Index 0 is the origin, every even index from 2 on is
            ' the pivot (half-width, 0), and each odd index from 3 on is a new apex.
            XX(0, 0) = 0
            YY(0, 0) = 0
            XX(0, 1) = Y / 2
            YY(0, 1) = 0
            ' Zahyou_Keisan2 takes two lengths, a third length and a carried value. It returns
            ' results in the shared Ans1..Ans4, which must be read before the next call. Here the
            ' fan opens from half of Y, the first corner length S(0) and Rc(3).
            Zahyou_Keisan2((Y / 2), S(0), Rc(3), 0, 0, 0)

            XX(0, 2) = Y / 2
            YY(0, 2) = 0
            XX(0, 3) = Y / 2 - Ans1
            YY(0, 3) = Ans2
            Area = Ans4
            Bibun = Ans3
            ' Chains the triangles between neighbouring lengths, using X_s as the third side. Each
            ' call passes the previous Ans3, negated, so every triangle continues from the last.
            ' Area sums every Ans4.
            For Sy = 0 To Owari_1 + Sepa - Kaishi_1 - 1
                Zahyou_Keisan2(S(Sy), S(Sy + 1), X_s, -Bibun, 0, 0)
                XX(0, Sy * 2 + 4) = Y / 2
                YY(0, Sy * 2 + 4) = 0
                XX(0, Sy * 2 + 5) = Y / 2 - Ans1
                YY(0, Sy * 2 + 5) = Ans2
                Area = Area + Ans4
                Bibun = Ans3
            Next
            ' After a For loop, Sy is one past its end value, so S(Sy) is the last length of this
            ' quarter. The closing triangle runs from it to half of X using Rc(0), the Rc shared
            ' with the next side.
            Zahyou_Keisan2(S(Sy), X / 2, Rc(0), -Bibun, 0, 0)
            XX(0, Sy * 2 + 4) = Y / 2
            YY(0, Sy * 2 + 4) = 0
            XX(0, Sy * 2 + 5) = Y / 2 - Ans1
            YY(0, Sy * 2 + 5) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            ' Bibun is cleared between sides. Each side's opening call also passes 0 explicitly,
            ' so no carry crosses from one side to the next.
            Bibun = 0
            XX(1, 0) = 0
            YY(1, 0) = 0
            XX(1, 1) = X / 2
            YY(1, 1) = 0
            ' Side 1 opens from half of X with Rc(0), the same value that closed side 0, so
            ' adjoining sides agree along their common edge.
            Zahyou_Keisan2((X / 2), S(Kaishi_2 + 1 + Sepa - Kaishi_1), Rc(0), 0, 0, 0)
            XX(1, 2) = X / 2
            YY(1, 2) = 0
            XX(1, 3) = X / 2 - Ans1
            YY(1, 3) = Ans2
            Area = Area + Ans4
            Bibun = Ans3


            ' Pmax is the first S index of this quarter. Subtracting it keeps the fan indices
            ' starting at 4 whatever the offset into S is.
            Pmax = Kaishi_2 + 1 + Sepa - Kaishi_1
            For Sy = Pmax To Owari_2 + Sepa - Kaishi_1
                Zahyou_Keisan2(S(Sy), S(Sy + 1), X_s, -Bibun, 0, 0)
                XX(1, (Sy - Pmax) * 2 + 4) = X / 2
                YY(1, (Sy - Pmax) * 2 + 4) = 0
                XX(1, (Sy - Pmax) * 2 + 5) = X / 2 - Ans1
                YY(1, (Sy - Pmax) * 2 + 5) = Ans2
                Area = Area + Ans4
                Bibun = Ans3
            Next
            Zahyou_Keisan2(S(Sy), Y / 2, Rc(1), -Bibun, 0, 0)
            XX(1, (Sy - Pmax) * 2 + 4) = X / 2
            YY(1, (Sy - Pmax) * 2 + 4) = 0
            XX(1, (Sy - Pmax) * 2 + 5) = X / 2 - Ans1
            YY(1, (Sy - Pmax) * 2 + 5) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            Bibun = 0
            XX(2, 0) = 0
            YY(2, 0) = 0
            XX(2, 1) = Y / 2
            YY(2, 1) = 0
            ' Side 2 opens with Rc(1) from half of Y and reads S from the +2-shifted third block.
            Zahyou_Keisan2((Y / 2), S(Kaishi_3 + 2 + Sepa - Kaishi_1), Rc(1), 0, 0, 0)
            XX(2, 2) = Y / 2
            YY(2, 2) = 0
            XX(2, 3) = Y / 2 - Ans1
            YY(2, 3) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            Pmax = Kaishi_3 + 2 + Sepa - Kaishi_1
            For Sy = Pmax To Owari_3 + 1 + Sepa - Kaishi_1
                Zahyou_Keisan2(S(Sy), S(Sy + 1), X_s, -Bibun, 0, 0)
                XX(2, (Sy - Pmax) * 2 + 4) = Y / 2
                YY(2, (Sy - Pmax) * 2 + 4) = 0
                XX(2, (Sy - Pmax) * 2 + 5) = Y / 2 - Ans1
                YY(2, (Sy - Pmax) * 2 + 5) = Ans2
                Area = Area + Ans4
                Bibun = Ans3
            Next
            Zahyou_Keisan2(S(Sy), X / 2, Rc(2), -Bibun, 0, 0)
            XX(2, (Sy - Pmax) * 2 + 4) = Y / 2
            YY(2, (Sy - Pmax) * 2 + 4) = 0
            XX(2, (Sy - Pmax) * 2 + 5) = Y / 2 - Ans1
            YY(2, (Sy - Pmax) * 2 + 5) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            Bibun = 0
            XX(3, 0) = 0
            YY(3, 0) = 0
            XX(3, 1) = X / 2
            YY(3, 1) = 0
            ' Side 3 opens with Rc(2) from half of X; its closing call uses Rc(3), which also
            ' opened side 0.
            Zahyou_Keisan2(X / 2, S(Kaishi_4 + 3 + Sepa - Kaishi_1), Rc(2), 0, 0, 0)
            XX(3, 2) = X / 2
            YY(3, 2) = 0
            XX(3, 3) = X / 2 - Ans1
            YY(3, 3) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            Pmax = Kaishi_4 + 3 + Sepa - Kaishi_1
            For Sy = Pmax To Owari_4 + 2 + Sepa - Kaishi_1
                Zahyou_Keisan2(S(Sy), S(Sy + 1), X_s, -Bibun, 0, 0)
                XX(3, (Sy - Pmax) * 2 + 4) = X / 2
                YY(3, (Sy - Pmax) * 2 + 4) = 0
                XX(3, (Sy - Pmax) * 2 + 5) = X / 2 - Ans1
                YY(3, (Sy - Pmax) * 2 + 5) = Ans2
                Area = Area + Ans4
                Bibun = Ans3
            Next
            Zahyou_Keisan2(S(Sy), Y / 2, Rc(3), -Bibun, 0, 0)
            XX(3, (Sy - Pmax) * 2 + 4) = X / 2
            YY(3, (Sy - Pmax) * 2 + 4) = 0
            XX(3, (Sy - Pmax) * 2 + 5) = X / 2 - Ans1
            YY(3, (Sy - Pmax) * 2 + 5) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
        Else
            ' Non-wrapping case: each quarter's S block begins at Sy−Kaishi_1, plus 0, 1, 2 or 3
            ' for the repeated boundaries.
            For Sy = Kaishi_1 To Owari_1
                XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
                YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
                YyL = YyL - Kaku
                Ua = XxL * Cos(YyL)
                Va = XxL * Sin(YyL)
                ' With the no-angle example (corner 98.4, 98.4, depth 150; circle radius 49),
                ' S(0)=S(6)≈186.1 and S(3)≈175.0, since the 45° point is nearest the corner.
                S(Sy - Kaishi_1) = Sqrt((Tatexy - Ua) ^ 2 + (Tpy - Va) ^ 2 + (Hight + Dakou / 2 * Sin(Sy * Seti) * Sin(CR)) ^ 2)
            Next
            For Sy = Kaishi_2 To Owari_2

                XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
                YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
                If Sy * Seti > PI Then
                    YyL = PI + (PI - YyL)
                End If
                YyL = YyL - Kaku
                Ua = XxL * Cos(YyL)
                Va = XxL * Sin(YyL)
                ' For Sepa=24 with quarters of six divisions, this quarter fills S(7..13), the
                ' third S(14..20) and the fourth S(21..27).
                S(Sy - Kaishi_1 + 1) = Sqrt((Tatexyhd + Ua) ^ 2 + (Tpy - Va) ^ 2 + (Hight + Dakou / 2 * Sin(Sy * Seti) * Sin(CR)) ^ 2)
            Next
            For Sy = Kaishi_3 To Owari_3
                XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
                YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
                If Sy * Seti > PI Then
                    YyL = PI + (PI - YyL)
                End If
                YyL = YyL - Kaku
                Ua = XxL * Cos(YyL)
                Va = XxL * Sin(YyL)
                S(Sy - Kaishi_1 + 2) = Sqrt((Tatexyhd + Ua) ^ 2 + (Tpxy + Va) ^ 2 + (Hight + Dakou / 2 * Sin(Sy * Seti) * Sin(CR)) ^ 2)
            Next
            For Sy = Kaishi_4 To Owari_4
                XxL = Sqrt((Dakou / 2 * Cos(Sy * Seti)) ^ 2 + (Dakou / 2 * Sin(Sy * Seti) * Cos(CR)) ^ 2)
                YyL = Acos(Dakou / 2 * Cos(Sy * Seti) / XxL)
                ' Indices past one full turn (Sy·Seti>2π) have their angle raised by 2π instead of
                ' being mirrored.
                If Sy * Seti > PI And Sy * Seti <= PI * 2 Then
                    YyL = PI + (PI - YyL)
                ElseIf Sy * Seti > PI * 2 Then
                    YyL = PI * 2 + YyL
                End If
                YyL = YyL - Kaku
                Ua = XxL * Cos(YyL)
                Va = XxL * Sin(YyL)
                S(Sy - Kaishi_1 + 3) = Sqrt((Tatexy - Ua) ^ 2 + (Tpxy + Va) ^ 2 + (Hight + Dakou / 2 * Sin(Sy * Seti) * Sin(CR)) ^ 2)
            Next
            XX(0, 0) = 0
            YY(0, 0) = 0
            XX(0, 1) = Y / 2
            YY(0, 1) = 0
            Zahyou_Keisan2((Y / 2), S(0), Rc(3), 0, 0, 0)

            XX(0, 2) = Y / 2
            YY(0, 2) = 0
            XX(0, 3) = Y / 2 - Ans1
            YY(0, 3) = Ans2
            Area = Ans4
            Bibun = Ans3
            ' The range is written as Kaishi_1−Kaishi_1 so it mirrors the S offsets; it always
            ' starts at 0. For six divisions it runs 0..5 and leaves Sy=6 for the closing call.
            For Sy = Kaishi_1 - Kaishi_1 To Owari_1 - Kaishi_1 - 1

                Zahyou_Keisan2(S(Sy), S(Sy + 1), X_s, -Bibun, 0, 0)
                XX(0, Sy * 2 + 4) = Y / 2
                YY(0, Sy * 2 + 4) = 0
                XX(0, Sy * 2 + 5) = Y / 2 - Ans1
                YY(0, Sy * 2 + 5) = Ans2
                Area = Area + Ans4
                Bibun = Ans3
            Next
            ' For six divisions per quarter, every side's fan fills XX indices 0..17.
            Zahyou_Keisan2(S(Sy), X / 2, Rc(0), -Bibun, 0, 0)
            XX(0, Sy * 2 + 4) = Y / 2
            YY(0, Sy * 2 + 4) = 0
            XX(0, Sy * 2 + 5) = Y / 2 - Ans1
            YY(0, Sy * 2 + 5) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            Bibun = 0
            XX(1, 0) = 0
            YY(1, 0) = 0
            XX(1, 1) = X / 2
            YY(1, 1) = 0
            Zahyou_Keisan2((X / 2), S(Kaishi_2 + 1 - Kaishi_1), Rc(0), 0, 0, 0)
            XX(1, 2) = X / 2
            YY(1, 2) = 0
            XX(1, 3) = X / 2 - Ans1
            YY(1, 3) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            ' For the example, Pmax=7, the loop runs 7..12, and the closing call reads S(13).
            Pmax = Kaishi_2 + 1 - Kaishi_1
            For Sy = Pmax To Owari_2 - Kaishi_1
                Zahyou_Keisan2(S(Sy), S(Sy + 1), X_s, -Bibun, 0, 0)
                XX(1, (Sy - Pmax) * 2 + 4) = X / 2
                YY(1, (Sy - Pmax) * 2 + 4) = 0
                XX(1, (Sy - Pmax) * 2 + 5) = X / 2 - Ans1
                YY(1, (Sy - Pmax) * 2 + 5) = Ans2
                Area = Area + Ans4
                Bibun = Ans3
            Next
            Zahyou_Keisan2(S(Sy), Y / 2, Rc(1), -Bibun, 0, 0)
            XX(1, (Sy - Pmax) * 2 + 4) = X / 2
            YY(1, (Sy - Pmax) * 2 + 4) = 0
            XX(1, (Sy - Pmax) * 2 + 5) = X / 2 - Ans1
            YY(1, (Sy - Pmax) * 2 + 5) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            Bibun = 0
            XX(2, 0) = 0
            YY(2, 0) = 0
            XX(2, 1) = Y / 2
            YY(2, 1) = 0
            Zahyou_Keisan2((Y / 2), S(Kaishi_3 + 2 - Kaishi_1), Rc(1), 0, 0, 0)
            XX(2, 2) = Y / 2
            YY(2, 2) = 0
            XX(2, 3) = Y / 2 - Ans1
            YY(2, 3) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            Pmax = Kaishi_3 + 2 - Kaishi_1
            ' The +1 in the end value accounts for the one extra repeated boundary in this block:
            ' the loop runs 14..19 and closes on S(20).
            For Sy = Pmax To Owari_3 + 1 - Kaishi_1
                Zahyou_Keisan2(S(Sy), S(Sy + 1), X_s, -Bibun, 0, 0)
                XX(2, (Sy - Pmax) * 2 + 4) = Y / 2
                YY(2, (Sy - Pmax) * 2 + 4) = 0
                XX(2, (Sy - Pmax) * 2 + 5) = Y / 2 - Ans1
                YY(2, (Sy - Pmax) * 2 + 5) = Ans2
                Area = Area + Ans4
                Bibun = Ans3
            Next
            Zahyou_Keisan2(S(Sy), X / 2, Rc(2), -Bibun, 0, 0)
            XX(2, (Sy - Pmax) * 2 + 4) = Y / 2
            YY(2, (Sy - Pmax) * 2 + 4) = 0
            XX(2, (Sy - Pmax) * 2 + 5) = Y / 2 - Ans1
            YY(2, (Sy - Pmax) * 2 + 5) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            Bibun = 0
            XX(3, 0) = 0
            YY(3, 0) = 0
            XX(3, 1) = X / 2
            YY(3, 1) = 0
            Zahyou_Keisan2(X / 2, S(Kaishi_4 + 3 - Kaishi_1), Rc(2), 0, 0, 0)
            XX(3, 2) = X / 2
            YY(3, 2) = 0
            XX(3, 3) = X / 2 - Ans1
            YY(3, 3) = Ans2
            Area = Area + Ans4
            Bibun = Ans3
            Pmax = Kaishi_4 + 3 - Kaishi_1
            ' End value +2, as above: the loop runs 21..26 and closes on S(27).
            For Sy = Pmax To Owari_4 + 2 - Kaishi_1
                Zahyou_Keisan2(S(Sy), S(Sy + 1), X_s, -Bibun, 0, 0)
                XX(3, (Sy - Pmax) * 2 + 4) = X / 2
                YY(3, (Sy - Pmax) * 2 + 4) = 0
                XX(3, (Sy - Pmax) * 2 + 5) = X / 2 - Ans1
                YY(3, (Sy - Pmax) * 2 + 5) = Ans2
                Area = Area + Ans4
                Bibun = Ans3
            Next

            Zahyou_Keisan2(S(Sy), Y / 2, Rc(3), -Bibun, 0, 0)
            XX(3, (Sy - Pmax) * 2 + 4) = X / 2
            YY(3, (Sy - Pmax) * 2 + 4) = 0
            XX(3, (Sy - Pmax) * 2 + 5) = X / 2 - Ans1
            YY(3, (Sy - Pmax) * 2 + 5) = Ans2
            Area = Area + Ans4
            Bibun = Ans3

        End If

        ' Called only once Area holds the full sum; the report below prints Weigth.
        WeigthCalc()

        ' Side 0 is copied into segments in its own frame. Segment 0 runs from the origin to the
        ' first apex and segment 1 from the origin to the pivot.
        X1(0, 0) = XX(0, 0) : Y1(0, 0) = YY(0, 0) : X2(0, 0) = XX(0, 3) : Y2(0, 0) = YY(0, 3)
        X1(0, 1) = XX(0, 0) : Y1(0, 1) = YY(0, 0) : X2(0, 1) = XX(0, 1) : Y2(0, 1) = YY(0, 1)
        If Kaishi_1 > Owari_1 Then
            ' For each step m, segment m+1 runs from the pivot to the apex at m+1, and segment m+2
            ' joins that apex to the previous one at m−1. Six divisions give m=2..16 and segments
            ' up to 18.
            For m = 2 To (Owari_1 + Sepa - Kaishi_1 + 1) * 2 + 2 Step 2
                X1(0, m + 1) = XX(0, m) : Y1(0, m + 1) = YY(0, m)
                X2(0, m + 1) = XX(0, m + 1) : Y2(0, m + 1) = YY(0, m + 1)
                X1(0, m + 2) = XX(0, m + 1) : Y1(0, m + 2) = YY(0, m + 1)
                X2(0, m + 2) = XX(0, m - 1) : Y2(0, m + 2) = YY(0, m - 1)
            Next

        Else
            For m = 2 To (Owari_1 - Kaishi_1 + 1) * 2 + 2 Step 2
                X1(0, m + 1) = XX(0, m) : Y1(0, m + 1) = YY(0, m)
                X2(0, m + 1) = XX(0, m + 1) : Y2(0, m + 1) = YY(0, m + 1)

                X1(0, m + 2) = XX(0, m + 1) : Y1(0, m + 2) = YY(0, m + 1)
                X2(0, m + 2) = XX(0, m - 1) : Y2(0, m + 2) = YY(0, m - 1)
            Next
        End If
        ' On exit m is one past the last step (18 in the example), so X1(0,m) is the last apex.
        ' That apex becomes the anchor XNe/YNe where side 1 is attached.
        XNe = X1(0, m) : YNe = Y1(0, m)
        Xa11 = X1(0, m - 1) : Ya11 = Y1(0, m - 1) : Xa21 = X2(0, m - 1) : Ya21 = Y2(0, m - 1)
        ' RotationAng reads the last radial segment of side 0 from the Xa/Ya globals. Rotation
        ' then transforms the Xa/Ya pairs set for side 1 in place, and the results are read back
        ' and offset by XNe/YNe.
        RotationAng()
        Xa11 = XX(1, 0) : Ya11 = YY(1, 0) : Xa21 = XX(1, 3) : Ya21 = YY(1, 3)
        Xa12 = XX(1, 0) : Ya12 = YY(1, 0) : Xa22 = XX(1, 1) : Ya22 = YY(1, 1)
        Rotation()
        X2(1, 1) = Xa22 + XNe : Y2(1, 1) = Ya22 + YNe
        ' Each fan point of side 1 goes through Rotation in pairs and is placed relative to the
        ' anchor. Segment numbering matches side 0.
        For m = 2 To (Owari_2 - Kaishi_2 + 1) * 2 + 2 Step 2
            Xa11 = XX(1, m - 0) : Ya11 = YY(1, m - 0) : Xa21 = XX(1, m + 1) : Ya21 = YY(1, m + 1)
            Xa12 = XX(1, m + 1) : Ya12 = YY(1, m + 1) : Xa22 = XX(1, m - 1) : Ya22 = YY(1, m - 1)
            Rotation()
            X1(1, m + 1) = Xa11 + XNe : Y1(1, m + 1) = Ya11 + YNe : X2(1, m + 1) = Xa21 + XNe : Y2(1, m + 1) = Ya21 + YNe
            X1(1, m + 2) = Xa12 + XNe : Y1(1, m + 2) = Ya12 + YNe : X2(1, m + 2) = Xa22 + XNe : Y2(1, m + 2) = Ya22 + YNe
        Next
        ' The anchor must be taken from the segment arrays just finished, before the next side's
        ' Xa/Ya values are set up.
        XNe = X1(1, m) : YNe = Y1(1, m)  'IMPORTANT
        Xa11 = X1(1, m - 1) : Ya11 = Y1(1, m - 1) : Xa21 = X2(1, m - 1) : Ya21 = Y2(1, m - 1)
        RotationAng()
        Xa11 = XX(2, 0) : Ya11 = YY(2, 0) : Xa21 = XX(2, 3) : Ya21 = YY(2, 3)
        Xa12 = XX(2, 0) : Ya12 = YY(2, 0) : Xa22 = XX(2, 1) : Ya22 = YY(2, 1)
        Rotation()
        X1(2, 0) = Xa11 + XNe : Y1(2, 0) = Ya11 + YNe : X2(2, 0) = Xa21 + XNe : Y2(2, 0) = Ya21 + YNe
        X1(2, 1) = Xa12 + XNe : Y1(2, 1) = Ya12 + YNe : X2(2, 1) = Xa22 + XNe : Y2(2, 1) = Ya22 + YNe
        For m = 2 To (Owari_3 - Kaishi_3 + 1) * 2 + 2 Step 2
            Xa11 = XX(2, m - 0) : Ya11 = YY(2, m - 0) : Xa21 = XX(2, m + 1) : Ya21 = YY(2, m + 1)
            Xa12 = XX(2, m + 1) : Ya12 = YY(2, m + 1) : Xa22 = XX(2, m - 1) : Ya22 = YY(2, m - 1)
            Rotation()
            X1(2, m + 1) = Xa11 + XNe : Y1(2, m + 1) = Ya11 + YNe : X2(2, m + 1) = Xa21 + XNe : Y2(2, m + 1) = Ya21 + YNe
            X1(2, m + 2) = Xa12 + XNe : Y1(2, m + 2) = Ya12 + YNe : X2(2, m + 2) = Xa22 + XNe : Y2(2, m + 2) = Ya22 + YNe
        Next

        ' Same hand-off as above, now from side 2 to side 3.
        XNe = X1(2, m) : YNe = Y1(2, m)  'IMPORTANT
        Xa11 = X1(2, m - 1) : Ya11 = Y1(2, m - 1) : Xa21 = X2(2, m - 1) : Ya21 = Y2(2, m - 1)
        RotationAng()
        Xa11 = XX(3, 0) : Ya11 = YY(3, 0) : Xa21 = XX(3, 3) : Ya21 = YY(3, 3)
        Xa12 = XX(3, 0) : Ya12 = YY(3, 0) : Xa22 = XX(3, 1) : Ya22 = YY(3, 1)
        Rotation()
        X1(3, 0) = Xa11 + XNe : Y1(3, 0) = Ya11 + YNe : X2(3, 0) = Xa21 + XNe : Y2(3, 0) = Ya21 + YNe
        X1(3, 1) = Xa12 + XNe : Y1(3, 1) = Ya12 + YNe : X2(3, 1) = Xa22 + XNe : Y2(3, 1) = Ya22 + YNe
        For m = 2 To (Owari_4 - Kaishi_4 + 1) * 2 + 2 Step 2
            Xa11 = XX(3, m - 0) : Ya11 = YY(3, m - 0) : Xa21 = XX(3, m + 1) : Ya21 = YY(3, m + 1)
            Xa12 = XX(3, m + 1) : Ya12 = YY(3, m + 1) : Xa22 = XX(3, m - 1) : Ya22 = YY(3, m - 1)
            Rotation()
            X1(3, m + 1) = Xa11 + XNe : Y1(3, m + 1) = Ya11 + YNe : X2(3, m + 1) = Xa21 + XNe : Y2(3, m + 1) = Ya21 + YNe
            X1(3, m + 2) = Xa12 + XNe : Y1(3, m + 2) = Ya12 + YNe : X2(3, m + 2) = Xa22 + XNe : Y2(3, m + 2) = Ya22 + YNe
        Next

        ' Called only after all four sides are placed and before the bounding box is measured.
        Setuzokuhoseip()
        ' The box scans every index 0..DC+2 of all four sides, including unused zero entries, so
        ' the origin always lies inside it.
        XMAX = 0.0 : YMAX = 0.0
        XMIN = 2000 : YMIN = 1000
        For Flag = 0 To 3
            For m = 0 To DC + 2
                If X1(Flag, m) > XMAX Then
                    XMAX = X1(Flag, m)
                End If

                If Y1(Flag, m) > YMAX Then
                    YMAX = Y1(Flag, m)
                End If
                If X1(Flag, m) < XMIN Then
                    XMIN = X1(Flag, m)
                End If

                If Y1(Flag, m) < YMIN Then
                    YMIN = Y1(Flag, m)
                End If

                If X2(Flag, m) > XMAX Then
                    XMAX = X2(Flag, m)
                End If
                If Y2(Flag, m) > YMAX Then
                    YMAX = Y2(Flag, m)
                End If
                If X2(Flag, m) < XMIN Then
                    XMIN = X2(Flag, m)
                End If
                If Y2(Flag, m) < YMIN Then
                    YMIN = Y2(Flag, m)
                End If
            Next
        Next
        ' Shifts everything so the smallest x and y become 0.
        For Flag = 0 To 3
            For m = 0 To DC + 2
                X1(Flag, m) = X1(Flag, m) - XMIN
                Y1(Flag, m) = Y1(Flag, m) - YMIN
                X2(Flag, m) = X2(Flag, m) - XMIN
                Y2(Flag, m) = Y2(Flag, m) - YMIN

            Next

        Next
        ' Adds a 4 mm margin and sets Red to the larger extent over 100. Example: 380×250 becomes
        ' 384×254, so Red=3.84.
        LENGXX = XMAX - XMIN
        WIDEXX = YMAX - YMIN
        LENGXX = LENGXX + 4
        WIDEXX = WIDEXX + 4
        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If
        ' Counters for the preview: no arcs, and DC+2 segment rows per side.
        ArcCount = 0
        PicCount = 3
        LineCount = DC + 2

        ' A zero total is treated as failure: error 6 goes to the handler, so neither file is
        ' written and CC keeps its earlier value.
        If Area = 0 Then
            Err.Number = 6
            GoTo Err_Renamed
        End If
        ' BANKIN.TMP is the human-readable report. File number 1 is reused below for SAVE.TMP, so
        ' this file must be closed first.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　角丸_3 展開データ（変心可）　＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.角幅  mm                 X1= " & TxtX1.Text)
        PrintLine(1, TAB(20), "2.角幅  mm                 X2= " & TxtX2.Text)
        PrintLine(1, TAB(20), "3.角幅  mm                 Y1= " & TxtY1.Text)
        PrintLine(1, TAB(20), "4.角幅  mm                 Y2= " & TxtY2.Text)
        ' Print without a line end, so the 外径/内径 tag lands on the D line.
        Print(1, TAB(20), "5.口径  mm                  D= " & TxtD.Text)
        If RadioButton1.Checked Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "6.高さ  mm                  H= " & TxtH.Text)
        PrintLine(1, TAB(20), "7.角度  °                 C1= " & TxtC1.Text)
        PrintLine(1, TAB(20), "8.角度  °                 C2= " & TxtC2.Text)
        PrintLine(1, TAB(20), "9.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "10.板厚                     T= " & TxtT.Text)
        ' Area is divided by 100 for the cm² label and Weigth by 1000 for the kg label.
        PrintLine(1, TAB(20), "・展開面積  cm2          Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・展開角幅                  X= " & Format(X, "####0.0"))
        PrintLine(1, TAB(20), "・展開角幅                  Y= " & Format(Y, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm           L= " & Format(X_s, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), "・稜線長さ")
        PrintLine(1, TAB(20), " No. x (mm)")
        ' Lists every S length 0..Sepa+3, one line each: 28 lines for Sepa=24, repeated boundary
        ' entries included.
        For Sy = 0 To Sepa + 3
            Print(1, TAB(20), Format(Sy, "##0"))
            PrintLine(1, TAB(50), Format(S(Sy), "####0.0"))
        Next

        FileClose(1)
        Print_C()

        ' CC=1 unlocks the DXF export in Button3.
        CC = 1
        ' SAVE.TMP holds the form name, then index/value pairs. The 10 before the two radio flags
        ' and the indices 0..9 before each box text match the Cases of the Activated handler that
        ' write those values back.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FKakuma3")
        PrintLine(1, 1)
        PrintLine(1, 10)
        If RadioButton1.Checked Then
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
        PrintLine(1, TxtC1.Text)
        PrintLine(1, 7)
        PrintLine(1, TxtC2.Text)
        PrintLine(1, 8)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 9)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub

' Shared by all failures above; focus returns to the first input.
Err_Renamed:
        Err_Message(Err.Number)
        TxtX1.Focus()

    End Sub
    ''' <summary>
    ''' Loads the help picture from the manual folder under Path, and seeds the division count and
    ''' thickness with the defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub FKakuma3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/kakuma3.gif")

        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub
    ''' <summary>
    ''' Each label click hands its box to Calc: Index is the box's TabIndex and Cald its text. The
    ''' Activated handler puts the result back when the form regains focus.
    ''' </summary>
    Private Sub Label1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label1.Click
        Index = TxtX1.TabIndex
        Cald = TxtX1.Text
        Calc()

    End Sub
    Private Sub Label2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label2.Click
        Index = TxtX2.TabIndex
        Cald = TxtX2.Text
        Calc()
    End Sub
    Private Sub Label3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label3.Click
        Index = TxtY1.TabIndex
        Cald = TxtY1.Text
        Calc()

    End Sub
    Private Sub Label11_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label11.Click
        Index = TxtY2.TabIndex
        Cald = TxtY2.Text
        Calc()
    End Sub
    Private Sub Label10_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label10.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Calc()
    End Sub
    Private Sub Label6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label6.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Calc()
    End Sub
    Private Sub Label12_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label12.Click
        Index = TxtC1.TabIndex
        Cald = TxtC1.Text
        Calc()
    End Sub
    Private Sub Label5_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label5.Click
        Index = TxtC2.TabIndex
        Cald = TxtC2.Text
        Calc()
    End Sub
    Private Sub Label7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Calc()

    End Sub
    Private Sub Label4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Calc()

    End Sub


    ''' <summary>
    ''' Exports the computed pattern as DXF. Layer 0-0 draws each side's segments and records each
    ''' solid line's slope and intercept. Layer 0-1 draws a polyline through the intersections of
    ''' those lines.
    ''' </summary>
    Private Sub Button3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button3.Click

        Dim Flag2 As Byte
        Dim m As Short

        On Error GoTo Err_Renamed

        ' Export needs DOut_Check to set Flagp, and CC≠0 from a 計算 run after the last preview,
        ' because the preview replaces X1..Y2.
        DOut_Check()
        If Flagp = 0 Then
            Exit Sub
        ElseIf CC = 0 Then
            CalCheck()
            Exit Sub
        End If
        ' Ac/Bc and HXX/HYY have Sepa/2+3 slots per side; with quarters of Sepa/4 divisions only
        ' 0..Sepa/4+3 are used (0..9 for Sepa=24).
        ReDim Ac(3, Sepa / 2 + 3)
        ReDim Bc(3, Sepa / 2 + 3)

        ReDim HXX(3, Sepa / 2 + 3)
        ReDim HYY(3, Sepa / 2 + 3)
        Start()
        II = 0
        DXF_Kaishi()
        Layer = "0-0"
        For Flag2 = 0 To 3
            ' DC is reset per side to (divisions+2)·2, e.g. 16 for six divisions, so the loop
            ' below ends at the same m that Button1's layout loop reached. This also overwrites
            ' the global DC set by 計算.
            If Flag2 = 0 Then
                If Kaishi_1 > Owari_1 Then
                    DC = ((Owari_1 + (Sepa - Kaishi_1) + 2) * 2)
                Else
                    DC = ((Owari_1 - Kaishi_1 + 2) * 2) 'X(0)
                End If
            ElseIf Flag2 = 1 Then
                DC = ((Owari_2 - Kaishi_2 + 2) * 2) 'X(1)
            ElseIf Flag2 = 2 Then
                DC = ((Owari_3 - Kaishi_3 + 2) * 2) 'X(2)
            ElseIf Flag2 = 3 Then
                DC = ((Owari_4 - Kaishi_4 + 2) * 2) 'X(3)
            End If
            ' Segment 0 (origin to first apex) is stored in the last slot, Sepa/4+3.
            X1t = X2(Flag2, 0) : Y1t = Y2(Flag2, 0) : X2t = X1(Flag2, 0) : Y2t = Y1(Flag2, 0)
            DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            DXF_Katamuki(X1t, Y1t, X2t, Y2t)
            Ac(Flag2, (Sepa / 4 + 3)) = Aconst
            Bc(Flag2, (Sepa / 4 + 3)) = Bconst
            ' Segment 1 (origin to pivot) is stored in slot 0.
            X1t = X1(Flag2, 1) : Y1t = Y1(Flag2, 1) : X2t = X2(Flag2, 1) : Y2t = Y2(Flag2, 1)
            DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            DXF_Katamuki(X1t, Y1t, X2t, Y2t)
            Ac(Flag2, 0) = Aconst
            Bc(Flag2, 0) = Bconst
            ' The radial segments m+1 are dashed except the last one. The outline segments m+2
            ' from m=4 on are solid, and their slopes go to slots Sepa/4−m/2+4: for Sepa=24 and
            ' m=4..16, slots 8 down to 2.
            For m = 2 To DC Step 2
                X1t = X1(Flag2, m + 1) : Y1t = Y1(Flag2, m + 1) : X2t = X2(Flag2, m + 1) : Y2t = Y2(Flag2, m + 1)
                If Not m = 0 And Not m = DC Then
                    DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
                Else
                    DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    DXF_Katamuki(X1t, Y1t, X2t, Y2t)
                    ' In VB, True is −1, so when m=DC the slot is DC−(DC−1)=1. Example: DC=16
                    ' stores the last radial line in slot 1.
                    Ac(Flag2, (m + (m = DC) * (DC - 1))) = Aconst
                    Bc(Flag2, (m + (m = DC) * (DC - 1))) = Bconst
                End If
                If Not m <= 2 Then
                    X1t = X1(Flag2, m + 2) : Y1t = Y1(Flag2, m + 2) : X2t = X2(Flag2, m + 2) : Y2t = Y2(Flag2, m + 2)
                    DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    DXF_Katamuki(X1t, Y1t, X2t, Y2t)
                    Ac(Flag2, Sepa / 4 - m / 2 + 4) = Aconst
                    Bc(Flag2, Sepa / 4 - m / 2 + 4) = Bconst
                End If
            Next
        Next
        ' The slots now run round each side in order, 0 = base, 1 = last radial, 2..Sepa/4+2 =
        ' outline from last to first, Sepa/4+3 = first edge. So neighbouring slots are
        ' neighbouring lines.
        Layer = "0-1"
        For Flag2 = 0 To 3
            ' Solves Ac·x+Bc equal for two lines, which gives their crossing point. Point 0 is
            ' where the base line meets the first edge.
            HXX(Flag2, 0) = (Bc(Flag2, 0) - Bc(Flag2, (Sepa / 4 + 3))) / (Ac(Flag2, (Sepa / 4 + 3)) - Ac(Flag2, 0))
            HYY(Flag2, 0) = Ac(Flag2, 0) * HXX(Flag2, 0) + Bc(Flag2, 0)
            For m = 0 To (Sepa / 4 + 2)
                ' Point m+1 is where lines m and m+1 cross. When the slopes are equal the
                ' comparison is −1, so the denominator becomes +0.00000001 instead of 0. Example:
                ' slopes 0.5 and 0.5.
                HXX(Flag2, m + 1) = (Bc(Flag2, m + 1) - Bc(Flag2, m)) / (Ac(Flag2, m) - Ac(Flag2, m + 1) - (Ac(Flag2, m) - Ac(Flag2, m + 1) = 0) * 0.00000001)
                HYY(Flag2, m + 1) = Ac(Flag2, m + 1) * HXX(Flag2, m + 1) + Bc(Flag2, m + 1)
            Next
            If Flag2 < 3 Then
                HXX(Flag2, 3) = (Bc(Flag2, 3) - Bc(Flag2 + 1, (Sepa / 4 + 2))) / (Ac(Flag2 + 1, (Sepa / 4 + 2)) - Ac(Flag2, 3) - (Ac(Flag2 + 1, (Sepa / 4 + 2)) - Ac(Flag2, 3) = 0) * 0.00000001)
                HYY(Flag2, 3) = Ac(Flag2, 3) * HXX(Flag2, 3) + Bc(Flag2, 3)
            End If
            ' Each later side takes the previous side's shared point as its last point, so the
            ' joint is drawn from one value.
            If Not Flag2 = 0 Then
                HXX(Flag2, (Sepa / 4 + 3)) = HXX(Flag2 - 1, 3)
                HYY(Flag2, (Sepa / 4 + 3)) = HYY(Flag2 - 1, 3)
            End If
            For m = 0 To (Sepa / 4 + 2)
                ' For sides 0..2, the edge from point 2 to point 3 is left out, because point 3
                ' now belongs to the joint with the next side.
                If Not (m = 2 And Flag2 < 3) Then
                    DXF_Line_p(Layer, HXX(Flag2, m), HYY(Flag2, m), HXX(Flag2, m + 1), HYY(Flag2, m + 1))
                End If
            Next
            ' Only side 0 closes its outline back to point 0.
            If Flag2 = 0 Then
                DXF_Line_p(Layer, HXX(Flag2, (Sepa / 4 + 3)), HYY(Flag2, (Sepa / 4 + 3)), HXX(Flag2, 0), HYY(Flag2, 0))
            End If
        Next
        ' The DXF file is finished and written out only after all four sides of both layers.
        DXF_End()
        DXFKakidashi()
        Exit Sub

Err_Renamed:
        Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' An entry, empty or not, whose Scheck is 0 after TxtS_Check is rejected. Focus stays in the box and
    ''' the default TxtSg is restored.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtS.LostFocus
        ' Go_Calc works on the shared Atai, and the box takes back whatever it leaves there. Every
        ' LostFocus handler below follows this pattern.
        Atai = TxtS.Text
        Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        TxtS_Check()
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub
    Private Sub TxtC1_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtC1.LostFocus
        Atai = TxtC1.Text
        Go_Calc()
        TxtC1.Text = Atai
    End Sub
    Private Sub TxtC2_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtC2.LostFocus
        Atai = TxtC2.Text
        Go_Calc()
        TxtC2.Text = Atai
    End Sub
    Private Sub TxtD_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Go_Calc()
        TxtD.Text = Atai
    End Sub
    Private Sub TxtH_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text
        Go_Calc()
        TxtH.Text = Atai
    End Sub
    Private Sub TxtT_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Go_Calc()
        TxtT.Text = Atai
    End Sub
    Private Sub TxtX1_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtX1.LostFocus
        Atai = TxtX1.Text
        Go_Calc()
        TxtX1.Text = Atai
    End Sub
    Private Sub TxtX2_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtX2.LostFocus
        Atai = TxtX2.Text
        Go_Calc()
        TxtX2.Text = Atai
    End Sub
    Private Sub TxtY1_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtY1.LostFocus
        Atai = TxtY1.Text
        Go_Calc()
        TxtY1.Text = Atai
    End Sub
    Private Sub TxtY2_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtY2.LostFocus
        Atai = TxtY2.Text
        Go_Calc()
        TxtY2.Text = Atai
    End Sub

    ''' <summary>
    ''' MFlag picks the hint text that Go_Massage puts in Massage: 9 for the form, 2 for most
    ''' inputs, 3 for X1 and Y1, 1 for labels, 5 for the picture.
    ''' </summary>
    Private Sub FKakuma3_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        MFlag = 9
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtC1.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtC2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtC2.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtH_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtS_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtT_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtX1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtX1.MouseMove
        MFlag = 3
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtX2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtX2.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtY1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtY1.MouseMove
        MFlag = 3
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtY2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtY2.MouseMove
        MFlag = 2
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label3_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label4_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label5_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label5.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label6_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label7_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label10_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label11_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label11.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label12_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Builds a plain preview from the typed values with no thickness correction. It draws the
    ''' rectangle (X1+X2)×(Y1+Y2), the circle as an ellipse centred at (X1, Y1), and lines from each
    ''' corner to the ellipse. X1..Y2 are replaced by one 16-segment row, which is why the caller
    ''' clears CC.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim Xj, Yj, X2T, Y2T, Hjoug, L, Stx, r1, r2, jxs, jxh, jys, jyh, jhmax, jvmax, Cak, Cb As Double
        Dim m As Short
        ' Fk.Hide and Fk.Show bracket the rebuild, so the arrays change while Fk is hidden.
        Fk.Hide()
        Hight = Val(TxtH.Text)
        ' X1 and Y1 place the circle centre; X2 and Y2 are the rest of each width beyond it.
        Xj = Val(TxtX1.Text)        'フォームシート長さ
        Yj = Val(TxtY1.Text)        'フォームシート幅
        X2T = Val(TxtX2.Text)       'フォームシート幅下
        Y2T = Val(TxtY2.Text)       'フォームシート幅下
        D = Val(TxtD.Text)      '径

        Cak = Val(TxtC1.Text) * PI / 180                          '角度（ラジアン）
        Cb = Val(TxtC2.Text) * PI / 180
        ReDim X1(0, 15)
        ReDim X2(0, 15)
        ReDim Y1(0, 15)
        ReDim Y2(0, 15)

        ' VB names are case-insensitive, so Xa here and xa below are one array.
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        Red = 1

        ' jxs/jxh and jys/jyh are the circle's edges on each axis, and jhmax/jvmax the rectangle's
        ' far edges. Example: X1=100, X2=100, D=100 gives 50, 150 and 200.
        jxs = Xj - D / 2
        jxh = Xj + D / 2
        jhmax = Xj + X2T

        jys = Yj - D / 2
        jyh = Yj + D / 2
        jvmax = Yj + Y2T

        ' A circle tilted by C1 projects as an ellipse whose short axis is D·cos(C1).
        Hjoug = D * Cos(Cak)
        ' Stx is the total horizontal extent: the farther of the circle edge and the rectangle
        ' edge, plus any overhang past 0. Example above: Stx=200. L is found the same way for y.
        If jhmax > jxh Then
            If jxs < 0 Then
                Stx = -jxs + jhmax
            Else
                Stx = jhmax
            End If
        Else
            If jxs < 0 Then
                Stx = -jxs + jxh
            Else
                Stx = jxh
            End If
        End If
        If jvmax > jyh Then
            If jys < 0 Then
                L = -jys + jvmax
            Else
                L = jvmax
            End If
        Else
            If jys < 0 Then
                L = -jys + jyh
            Else
                L = jyh
            End If
        End If
        ' The larger extent over 250 gives the scale; 200 by 200 gives Red=0.8. With H=0, Red
        ' stays 1.
        If Not Hight = 0 Then
            If Not Stx <= L Then
                Red = Stx / 250
            Else
                Red = L / 250
            End If
        End If
        ' The ellipse is turned by −C2 degrees.
        Kaiten = -Val(TxtC2.Text)
        ' r1 and r2 are the angle and distance from the centre to the corner of the ellipse's
        ' bounding box. With no tilt or turn, r1=45° and r2=D/2·√2, so xa(0)=X1−D/2.
        r1 = Atan(D / 2 * Cos(Cak) / (D / 2))
        r2 = Sqrt((D / 2) ^ 2 + (D / 2 * Cos(Cak)) ^ 2)
        xa(0) = Xj - r2 * Cos(r1 - Cb)
        ya(0) = Yj - r2 * Sin(r1 - Cb)

        W(0) = D
        H(0) = Hjoug

        Startangle(0) = 0
        Sweepangle(0) = 360

        ' Segments 0..3 are the rectangle's four sides.
        X1(0, 0) = 0 : Y1(0, 0) = 0
        X2(0, 0) = Xj + X2T : Y2(0, 0) = 0
        X1(0, 1) = 0 : Y1(0, 1) = Yj + Y2T
        X2(0, 1) = Xj + X2T : Y2(0, 1) = Yj + Y2T
        X1(0, 2) = 0 : Y1(0, 2) = 0
        X2(0, 2) = 0 : Y2(0, 2) = Yj + Y2T
        X1(0, 3) = Xj + X2T : Y1(0, 3) = 0
        X2(0, 3) = Xj + X2T : Y2(0, 3) = Yj + Y2T
        ' Segments 4..11 join the corners to the ends of the ellipse axes turned by C2. The
        ' short-axis ends are ±D·cos(C1)/2 along (sin C2, cos C2), and the long-axis ends ±D/2
        ' along (cos C2, −sin C2).
        X1(0, 4) = 0 : Y1(0, 4) = 0
        X2(0, 4) = Xj - Hjoug / 2 * Sin(Cb) : Y2(0, 4) = Yj - Hjoug / 2 * Cos(Cb)
        X1(0, 5) = 0 : Y1(0, 5) = 0
        X2(0, 5) = Xj - D / 2 * Cos(Cb) : Y2(0, 5) = Yj + D / 2 * Sin(Cb)
        X1(0, 6) = 0 : Y1(0, 6) = Yj + Y2T
        X2(0, 6) = Xj + Hjoug / 2 * Sin(Cb) : Y2(0, 6) = Yj + Hjoug / 2 * Cos(Cb)
        X1(0, 7) = 0 : Y1(0, 7) = Yj + Y2T
        X2(0, 7) = Xj - D / 2 * Cos(Cb) : Y2(0, 7) = Yj + D / 2 * Sin(Cb)
        X1(0, 8) = Xj + X2T : Y1(0, 8) = 0
        X2(0, 8) = Xj - Hjoug / 2 * Sin(Cb) : Y2(0, 8) = Yj - Hjoug / 2 * Cos(Cb)


        X1(0, 9) = Xj + X2T : Y1(0, 9) = 0
        X2(0, 9) = Xj + D / 2 * Cos(Cb) : Y2(0, 9) = Yj - D / 2 * Sin(Cb)
        X1(0, 10) = Xj + X2T : Y1(0, 10) = Yj + Y2T
        X2(0, 10) = Xj + Hjoug / 2 * Sin(Cb) : Y2(0, 10) = Yj + Hjoug / 2 * Cos(Cb)
        X1(0, 11) = Xj + X2T : Y1(0, 11) = Yj + Y2T
        X2(0, 11) = Xj + D / 2 * Cos(Cb) : Y2(0, 11) = Yj - D / 2 * Sin(Cb)

        ' Segments 12 and 13 are centre lines through (X1, Y1), running to the farther of the
        ' circle edge and the rectangle edge.
        X1(0, 12) = 0 : Y1(0, 12) = Yj
        If D / 2 > X2T Then
            X2(0, 12) = Xj + D / 2
        Else
            X2(0, 12) = Xj + X2T
        End If

        Y2(0, 12) = Yj
        X1(0, 13) = Xj : Y1(0, 13) = 0

        If D / 2 > Y2T Then
            X2(0, 13) = Xj : Y2(0, 13) = Yj + D / 2
        Else
            X2(0, 13) = Xj : Y2(0, 13) = Yj + Y2T
        End If
        ' Segments 14 and 15 are the ellipse's two axes, copied from the axis-end points above.
        X1(0, 14) = X2(0, 4) : Y1(0, 14) = Y2(0, 4)
        X2(0, 14) = X2(0, 10) : Y2(0, 14) = Y2(0, 10)
        X1(0, 15) = X2(0, 7) : Y1(0, 15) = Y2(0, 7)
        X2(0, 15) = X2(0, 11) : Y2(0, 15) = Y2(0, 11)
        ' If the circle reaches past 0, every segment and the ellipse are shifted by that
        ' overhang. Example: X1=30, D=100 gives jxs=−20, so all x values gain 20.
        If jxs < 0 Then
            For m = 0 To 15

                X1(0, m) = X1(0, m) - jxs
                X2(0, m) = X2(0, m) - jxs
            Next
            xa(0) = xa(0) - jxs
        End If
        If jys < 0 Then
            For m = 0 To 15
                Y1(0, m) = Y1(0, m) - jys
                Y2(0, m) = Y2(0, m) - jys
            Next
            ya(0) = ya(0) - jys
        End If

        ' Counters for the preview: no arcs and no pictures, with line and dot counts set for the
        ' 16 segments built here.
        ArcCount = 0 : DotCountr = 0
        PicCount = 0
        LineCount = 11 : DotCounts = 15
        Fk.Show()

    End Sub

    ''' <summary>
    ''' Shows the outline preview from the current inputs.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub
    Private Sub PictureBox1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
