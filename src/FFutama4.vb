' Turns seven text-box dimensions into the flat pattern of a plate piece that joins an A×B
' rectangle to a circle of diameter D, whose centre sits X/2 off to the side at height H, split
' into S divisions with plate thickness t. Button1_Click builds two 3D point rings and derives
' edge and ridge lengths from them. It unfolds four triangle-fan panels into Module1.XX/YY, chains
' them around shared points into line segments X1/Y1/X2/Y2, and writes a report to BANKIN.TMP and
' the inputs to SAVE.TMP. Button3_Click needs that finished result (Module1.CC = 1) and turns the
' segments into DXF lines plus an outline built from line intersections. Label clicks and
' FFutama4_Activated pass a box's text through Calc and back by Index, while PictureBox1_Click
' builds a preview that reuses the same shared Module1 arrays.
Imports System.Math
Public Class FFutama4
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Runs the whole pattern calculation in one pass, and every stage reads arrays filled by the
    ''' stages before it, so the steps cannot be reordered. It ends by setting Module1.CC and File_S
    ''' to 1, which Button3_Click relies on. Any runtime error, including the forced one for a NaN
    ''' area, lands in display_error, is reported through Err_Message, and puts focus on TxtD.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo display_error
        Module1.Area = 0
        ' Sepa drives every array size and loop bound. The quarter indices Sepa/4, Sepa/2 and
        ' Sepa*3/4 are whole numbers only when Sepa is a multiple of 4; with Sepa = 8 they are 2,
        ' 4 and 6.
        Module1.Sepa = CShort(Val(TxtS.Text))
        Dim ChangeF1, ChangeF2 As Short
        Dim Conshita, Conshitt As Double
        Dim Leng As Double
        ' Length holds 3D edge lengths between the two rings. Index 2i joins top point i to bottom
        ' point i, and index 2i+1 joins top point i to bottom point i+1, so slots 0..2*Sepa cover
        ' every edge.
        Dim Length(Module1.Sepa * 2) As Double
        ' LengthX/LengthY hold the unfolded strip points up to index 2*Sepa+2; later the low and
        ' high ends are overwritten with edge crossing points.
        Dim LengthX(CInt(Module1.Sepa * 2.5 + 4)) As Double
        Dim LengthY(CInt(Module1.Sepa * 2.5 + 4)) As Double
        ' LENGTHr first holds plan (XY-only) lengths laid out like Length, then is reused for the
        ' Sepa+4 ridge plan lengths.
        Dim LENGTHr(Module1.Sepa * 2 + 1) As Double
        Dim Shita(Module1.Sepa * 2) As Double
        Dim ANGLES(Module1.Sepa * 2) As Double
        Dim ConshitaT(Module1.Sepa * 2) As Double
        ' Length2 (used at 1..Sepa) and Length3 (0..Sepa+3) are the division lengths and ridge
        ' lengths that the four panels are built from and that the report prints.
        Dim Length2(Module1.Sepa) As Double
        Dim Length3(Module1.Sepa + 3) As Double
        ' Sized here for the quarter count; Button3_Click redims Ac, Bc, HXX and HYY again before
        ' it uses them.
        ReDim Module1.Ac(3, CInt(Module1.Sepa / 4 + 2))
        ReDim Module1.Bc(3, CInt(Module1.Sepa / 4 + 2))
        ReDim Module1.HXX(3, CInt(Module1.Sepa / 4 + 2))
        ReDim Module1.HYY(3, CInt(Module1.Sepa / 4 + 2))
        ' Row 0 of Xza/Yza/Zza is the top ring and row 1 the bottom ring. Column Sepa repeats
        ' column 0 because the angle there is 2π, which closes each ring.
        ReDim Module1.Xza(1, Module1.Sepa + 1)
        ReDim Module1.Yza(1, Module1.Sepa + 1)
        ReDim Module1.Zza(1, Module1.Sepa + 1)
        ' XX/YY hold the four flattened panels, one row per panel, as fan points in the order the
        ' triangles are laid out.
        ReDim Module1.XX(3, Module1.Sepa)
        ReDim Module1.YY(3, Module1.Sepa)
        ' The arc arrays get one placeholder entry each; ArcCount is set to 0 further down.
        ReDim Module1.Xa(0)        '中心座標用変数
        ReDim Module1.Ya(0)        '中心座標用変数
        ReDim Module1.W(0)        '幅用変数
        ReDim Module1.H(0)        '高さ用変数
        ReDim Module1.Startangle(0)        '開始角変数
        ReDim Module1.Sweepangle(0)        '掃引角変数
        Module1.Xa(0) = 0: Module1.Ya(0) = 0
        Module1.W(0) = 10: Module1.H(0) = 10
        Module1.Startangle(0) = 0.0#
        Module1.Sweepangle(0) = 0.0#

        Dim bkr As Double
        Module1.Thick = Val(TxtT.Text)
        Module1.Hight = Val(TxtH.Text)
        bkr = Val(TxtD.Text)
        ' RadioButton1 shrinks the sizes by thickness and RadioButton2 enlarges them, and the
        ' report labels the two cases differently. Example with t = 2, A = 500, D = 300:
        ' RadioButton1 gives A = 498.4 and D = 298, while RadioButton2 gives A = 500.4 and D =
        ' 302.
        If RadioButton1.Checked = True Then
            Module1.A = Val(TxtA.Text) - Module1.Thick * 0.8
            Module1.B = Val(TxtB.Text) - Module1.Thick * 0.8
            bkr = bkr - Module1.Thick
        Else
            Module1.A = Val(TxtA.Text) + Module1.Thick * 0.2
            Module1.B = Val(TxtB.Text) + Module1.Thick * 0.2
            bkr = bkr + Module1.Thick
        End If
        Dim Mk, mb As Double
        Dim Ck As Double
        Dim CN, CI As Double
        ' Mk is the diagonal of the A×B rectangle, so the top ring is the circle through its
        ' corners; A = 300 and B = 400 give Mk = 500.
        Mk = Sqrt(Module1.A ^ 2 + Module1.B ^ 2) '横中心幅長
        ' CN and CI are the arc lengths of one division on the top circle (diameter Mk) and on the
        ' bottom circle (diameter bkr); bkr = 300 and Sepa = 12 give CI ≈ 78.54.
        CN = Mk * PI / Module1.Sepa
        CI = bkr * PI / Module1.Sepa
        ' Ck is the X offset of the bottom circle's centre, and mb is the angle of one division.
        Ck = Val(TxtX.Text) / 2
        mb = 2 * PI / Module1.Sepa
        ' DC is the number of points in one panel, Sepa/2 + 4, so Sepa = 8 gives 8. It bounds the
        ' segment loops and sizes X1..Y2 to DC*4+2.
        Module1.DC = (Module1.Sepa / 4 + 2) * 2
        ReDim Module1.X1(3, CInt(Module1.DC * 4 + 2))
        ReDim Module1.Y1(3, CInt(Module1.DC * 4 + 2))
        ReDim Module1.X2(3, CInt(Module1.DC * 4 + 2))
        ReDim Module1.Y2(3, CInt(Module1.DC * 4 + 2))

        ' The top ring is a circle of radius Mk/2 around (0, 0, Hight), tilted about the Y axis by
        ' the factors Hight/L and Ck/L, where L = Sqrt(Hight² + Ck²). This puts the circle in the
        ' plane at right angles to the line from (0, 0, Hight) to the bottom centre (Ck, 0, 0).
        ' Hight = 400 and Ck = 300 give L = 500 and factors 0.8 and 0.6.
        For ChangeF1 = 0 To Module1.Sepa
            Module1.Xza(0, ChangeF1) = Mk / 2 * Cos(mb * ChangeF1) * (Module1.Hight / Sqrt(Module1.Hight ^ 2 + Ck ^ 2))
            Module1.Yza(0, ChangeF1) = Mk / 2 * Sin(mb * ChangeF1)
            Module1.Zza(0, ChangeF1) = (Module1.Hight + Mk / 2 * Cos(mb * ChangeF1) * (Ck / Sqrt(Module1.Hight ^ 2 + Ck ^ 2)))
        Next
        ' The bottom ring is a circle of radius bkr/2 around (Ck, 0) in the plane Z = 0.
        For ChangeF1 = 0 To Module1.Sepa
            Module1.Xza(1, ChangeF1) = bkr / 2 * Cos(mb * ChangeF1) + Ck
            Module1.Yza(1, ChangeF1) = bkr / 2 * Sin(mb * ChangeF1)
            Module1.Zza(1, ChangeF1) = 0
        Next
        ' These are plan lengths only. The last ring point has no i+1 partner, so its odd slot is
        ' skipped.
        For ChangeF1 = 0 To Module1.Sepa
            LENGTHr((ChangeF1) * 2) = Sqrt((Module1.Xza(1, ChangeF1) - Module1.Xza(0, ChangeF1)) ^ 2 + (Module1.Yza(1, ChangeF1) - Module1.Yza(0, ChangeF1)) ^ 2)
            If ChangeF1 < Module1.Sepa Then
                LENGTHr((ChangeF1) * 2 + 1) = Sqrt((Module1.Xza(1, ChangeF1 + 1) - Module1.Xza(0, ChangeF1)) ^ 2 + (Module1.Yza(1, ChangeF1 + 1) - Module1.Yza(0, ChangeF1)) ^ 2)
            End If
        Next
        ' Each plan length is combined with the top point's height, and bottom points sit at Z =
        ' 0, so the result is the true 3D edge length.
        For ChangeF1 = 0 To Module1.Sepa
            Length((ChangeF1) * 2) = Sqrt((LENGTHr((ChangeF1) * 2) ^ 2 + Module1.Zza(0, ChangeF1) ^ 2))
            If ChangeF1 < Module1.Sepa Then
                Length(ChangeF1 * 2 + 1) = Sqrt((LENGTHr(ChangeF1 * 2 + 1) ^ 2 + Module1.Zza(0, ChangeF1) ^ 2))
            End If
        Next
        ' For edges 0..Sepa/4 (even slots, step 2), each plan length is scaled by the share of its
        ' X travel that lies between the top point and X = Ck. Sepa = 8 visits slots 0, 2 and 4,
        ' which are edges 0, 1 and 2.
        For ChangeF1 = 0 To Module1.Sepa / 2 Step 2
            Shita(ChangeF1) = LENGTHr(ChangeF1) / (Module1.Xza(1, ChangeF1 / 2) - Module1.Xza(0, ChangeF1 / 2)) * (Ck - Module1.Xza(0, ChangeF1 / 2))
        Next
        ' The same Length/LENGTHr ratio turns that plan distance into a 3D one, so Shita(2k) is
        ' the true length along edge k from its top point to where it crosses X = Ck. This must
        ' run before LENGTHr is overwritten below.
        For ChangeF1 = 0 To Module1.Sepa / 2 Step 2
            Shita(ChangeF1) = Shita(ChangeF1) / LENGTHr(ChangeF1) * Length(ChangeF1)
        Next
        For ChangeF1 = 0 To Module1.Sepa
            ' ConshitaT(i) is the Y value where the plan line from top point i to bottom point i
            ' reaches X = Ck, found by linear interpolation.
            ConshitaT(ChangeF1) = Module1.Yza(0, ChangeF1) + (Module1.Yza(1, ChangeF1) - Module1.Yza(0, ChangeF1)) / (Module1.Xza(1, ChangeF1) - Module1.Xza(0, ChangeF1)) * (Ck - Module1.Xza(0, ChangeF1))
        Next
        '稜線
        For ChangeF1 = Module1.Sepa / 4 To Module1.Sepa / 2
            ' Ridge plan lengths reuse LENGTHr, and each quarter of the circle is measured to the
            ' rectangle corner in its own quadrant, at (±A/2·Hight/L, ±B/2). Quarters 2 and 3
            ' measure from the bottom point, while quarters 1 and 4 measure from (Ck, ConshitaT).
            ' The slot offsets +0, +1, +2 and +3 per quarter give each quarter-boundary point two
            ' slots, so the Sepa+4 entries fill indices 0..Sepa+3.
            LENGTHr(ChangeF1 + 1) = Sqrt((Module1.Xza(1, ChangeF1) + Module1.A / 2 * (Module1.Hight / Sqrt(Module1.Hight ^ 2 + Ck ^ 2))) ^ 2 + (Module1.Yza(1, ChangeF1) - Module1.B / 2) ^ 2)
        Next
        For ChangeF1 = Module1.Sepa / 2 To Module1.Sepa * 3 / 4
            LENGTHr(ChangeF1 + 2) = Sqrt((Module1.Xza(1, ChangeF1) + Module1.A / 2 * (Module1.Hight / Sqrt(Module1.Hight ^ 2 + Ck ^ 2))) ^ 2 + (Module1.Yza(1, ChangeF1) + Module1.B / 2) ^ 2)
        Next
        For ChangeF1 = 0 To Module1.Sepa / 4
            LENGTHr(ChangeF1) = Sqrt((Ck - Module1.A / 2 * (Module1.Hight / Sqrt(Module1.Hight ^ 2 + Ck ^ 2))) ^ 2 + (ConshitaT(ChangeF1) - Module1.B / 2) ^ 2)
        Next
        ' Quarter 4 pairs with the corner at Y = −B/2 and takes slots Sepa*3/4+3..Sepa+3.
        For ChangeF1 = Module1.Sepa * 3 / 4 To Module1.Sepa
            LENGTHr(ChangeF1 + 3) = Sqrt((Ck - Module1.A / 2 * (Module1.Hight / Sqrt(Module1.Hight ^ 2 + Ck ^ 2))) ^ 2 + (ConshitaT(ChangeF1) + Module1.B / 2) ^ 2)
        Next
        '裾平面
        For ChangeF1 = 0 To Module1.Sepa / 4
            ' ANGLES(i) is the height of edge i where it crosses X = Ck, interpolated up from Z =
            ' 0 at the bottom point. Only quarters 1 and 4 are filled, so entries strictly between
            ' Sepa/4 and Sepa*3/4 keep their initial 0.
            ANGLES(ChangeF1) = Module1.Zza(0, ChangeF1) / (Module1.Xza(1, ChangeF1) - Module1.Xza(0, ChangeF1)) * (Module1.Xza(1, ChangeF1) - Ck)
        Next
        For ChangeF1 = Module1.Sepa * 3 / 4 To Module1.Sepa
            ANGLES(ChangeF1) = Module1.Zza(0, ChangeF1) / (Module1.Xza(1, ChangeF1) - Module1.Xza(0, ChangeF1)) * (Module1.Xza(1, ChangeF1) - Ck)
        Next
        For ChangeF1 = 0 To Module1.Sepa / 4
            ' The height difference between the corner and the edge point is combined with the
            ' ridge plan length into a 3D ridge length. Corners on the +X side sit at Hight +
            ' A/2·Ck/L and those on the −X side at Hight − A/2·Ck/L; Hight = 400, Ck = 300 and A =
            ' 200 give 460 and 340.
            Length3(ChangeF1) = Module1.Hight + Module1.A / 2 * (Ck / Sqrt(Module1.Hight ^ 2 + Ck ^ 2)) - ANGLES(ChangeF1)
            Length3(ChangeF1) = Sqrt(LENGTHr(ChangeF1) ^ 2 + Length3(ChangeF1) ^ 2)
        Next
        For ChangeF1 = Module1.Sepa / 4 To Module1.Sepa / 2
            Length3(ChangeF1 + 1) = Module1.Hight - Module1.A / 2 * (Ck / Sqrt(Module1.Hight ^ 2 + Ck ^ 2)) - ANGLES(ChangeF1)
            Length3(ChangeF1 + 1) = Sqrt(LENGTHr(ChangeF1 + 1) ^ 2 + Length3(ChangeF1 + 1) ^ 2)
        Next
        For ChangeF1 = Module1.Sepa / 2 To Module1.Sepa * 3 / 4
            Length3(ChangeF1 + 2) = Module1.Hight - Module1.A / 2 * (Ck / Sqrt(Module1.Hight ^ 2 + Ck ^ 2)) - ANGLES(ChangeF1)
            Length3(ChangeF1 + 2) = Sqrt(LENGTHr(ChangeF1 + 2) ^ 2 + Length3(ChangeF1 + 2) ^ 2)
        Next
        For ChangeF1 = Module1.Sepa * 3 / 4 To Module1.Sepa
            Length3(ChangeF1 + 3) = Module1.Hight + Module1.A / 2 * (Ck / Sqrt(Module1.Hight ^ 2 + Ck ^ 2)) - ANGLES(ChangeF1)
            Length3(ChangeF1 + 3) = Sqrt(LENGTHr(ChangeF1 + 3) ^ 2 + Length3(ChangeF1 + 3) ^ 2)
        Next
        ' Reverses Length3(0..Sepa/2+1) in place by swapping from both ends; Sepa = 8 swaps 0↔5,
        ' 1↔4 and 2↔3.
        For ChangeF1 = 0 To Module1.Sepa / 4
            Leng = Length3(ChangeF1)
            Length3(ChangeF1) = Length3(Module1.Sepa / 2 + 1 - ChangeF1)
            Length3(Module1.Sepa / 2 + 1 - ChangeF1) = Leng
        Next
        ' Reverses the second block, Length3(Sepa/2+2..Sepa+3), the same way; Sepa = 8 swaps 6↔11,
        ' 7↔10 and 8↔9.
        For ChangeF1 = Module1.Sepa / 2 + 2 To Module1.Sepa * 3 / 4 + 2
            Leng = Length3(ChangeF1)
            Length3(ChangeF1) = Length3(Module1.Sepa + 3 + Module1.Sepa / 2 + 2 - ChangeF1)
            Length3(Module1.Sepa + 3 + Module1.Sepa / 2 + 2 - ChangeF1) = Leng
        Next
        ' Unfolds the strip between the rings. Edge 0 is laid along the X axis from (0, 0) to
        ' (Length(0), 0), and point 2 repeats the origin so the next triangle can start from it.
        LengthX(0) = 0
        LengthY(0) = 0
        LengthX(1) = Length(0)
        LengthY(1) = 0
        ' After each Zahyou_Keisan call the code takes the new point from Ans1/Ans2 and the
        ' triangle area from Ans4, and carries Ans3 forward as the angle for the next call.
        Call Zahyou_Keisan2(Length(0), Length(1), CI, 0, 0, 0)
        LengthX(2) = 0
        LengthY(2) = 0
        LengthX(3) = Ans1
        LengthY(3) = Ans2
        Module1.Area = Ans4
        Conshita = Ans3
        '展開長
        For ChangeF1 = 1 To Module1.Sepa * 2 Step 2
            ' Each pass adds two triangles: one closed by CN on the top circle through
            ' Zahyou_Keisan1, and one closed by CI on the bottom circle through Zahyou_Keisan2.
            ' Each starts from the point just placed.
            Call Zahyou_Keisan1(Length(ChangeF1), Length(ChangeF1 + 1), CN, Conshita, LengthX(ChangeF1 + 2), LengthY(ChangeF1 + 2))
            LengthX(ChangeF1 + 3) = Ans1
            LengthY(ChangeF1 + 3) = Ans2
            Module1.Area = Module1.Area + Ans4
            Conshita = Ans3
            ' The last pass has no Length(2*Sepa+1), so its bottom-circle triangle is skipped.
            If ChangeF1 < Module1.Sepa * 2 - 1 Then
                Call Zahyou_Keisan2(Length(ChangeF1 + 1), Length(ChangeF1 + 2), CI, Conshita, LengthX(ChangeF1 + 3), LengthY(ChangeF1 + 3))
                LengthX(ChangeF1 + 4) = Ans1
                LengthY(ChangeF1 + 4) = Ans2
                Module1.Area = Module1.Area + Ans4
                Conshita = Ans3
            End If
        Next
        ' LengthX/LengthY are now overwritten with crossing points, and point 0 sits Shita(0)
        ' along the first edge on the X axis.
        LengthX(0) = Shita(0)
        LengthY(0) = 0
        ' For edges 1..Sepa/4, the point moves from strip point 2i+2 toward point 2i+1 by the
        ' fraction Shita(2i)/Length(2i). Each write at index i lies below the indices 2i+1 and
        ' 2i+2 that this and later passes read.
        For ChangeF1 = 1 To Module1.Sepa / 4
            LengthX(ChangeF1) = LengthX(ChangeF1 * 2 + 2) + (LengthX(ChangeF1 * 2 + 1) - LengthX(ChangeF1 * 2 + 2)) / Length(ChangeF1 * 2) * Shita(ChangeF1 * 2)
            LengthY(ChangeF1) = LengthY(ChangeF1 * 2 + 2) + (LengthY(ChangeF1 * 2 + 1) - LengthY(ChangeF1 * 2 + 2)) / Length(ChangeF1 * 2) * Shita(ChangeF1 * 2)
        Next
        ' CC serves here as a counter from 0 upward, so edge Sepa−k reuses Shita(2k). The rings
        ' are mirror images across Y = 0 (sin changes sign, cos does not), so mirrored edges cross
        ' X = Ck at the same distance. CC is set to 1 only when the run finishes.
        Module1.CC = 0
        For ChangeF1 = Module1.Sepa To Module1.Sepa * 3 / 4 Step -1
            LengthX(ChangeF1) = LengthX(ChangeF1 * 2 + 2) + (LengthX(ChangeF1 * 2 + 1) - LengthX(ChangeF1 * 2 + 2)) / Length(ChangeF1 * 2) * Shita(Module1.CC * 2)
            LengthY(ChangeF1) = LengthY(ChangeF1 * 2 + 2) + (LengthY(ChangeF1 * 2 + 1) - LengthY(ChangeF1 * 2 + 2)) / Length(ChangeF1 * 2) * Shita(Module1.CC * 2)
            Module1.CC = Module1.CC + 1
        Next
        ' Quarter 1 division lengths are the straight distances between consecutive crossing
        ' points, stored at indices 1..Sepa/4.
        For ChangeF1 = 0 To Module1.Sepa / 4 - 1
            Length2(ChangeF1 + 1) = Sqrt((LengthX(ChangeF1 + 1) - LengthX(ChangeF1)) ^ 2 + (LengthY(ChangeF1 + 1) - LengthY(ChangeF1)) ^ 2)
        Next
        ' Indices Sepa/4+1..Sepa*3/4+1 first take the bottom arc length CI, and the next loop
        ' overwrites the last of them. With Sepa = 8, indices 3..6 keep CI while 1, 2, 7 and 8 are
        ' chords.
        For ChangeF1 = Module1.Sepa / 4 To Module1.Sepa * 3 / 4
            Length2(ChangeF1 + 1) = CI
        Next
        ' Quarter 4 chords are written walking down from Sepa. This must run after the CI fill
        ' because it overwrites index Sepa*3/4+1.
        For ChangeF1 = Module1.Sepa To Module1.Sepa * 3 / 4 + 1 Step -1
            Length2(ChangeF1) = Sqrt((LengthX(ChangeF1 - 1) - LengthX(ChangeF1)) ^ 2 + (LengthY(ChangeF1 - 1) - LengthY(ChangeF1)) ^ 2)
        Next
        ' Reverses Length2(1..Sepa/2) and then Length2(Sepa/2+1..Sepa), the same way Length3 was
        ' reversed; Sepa = 8 swaps 1↔4 and 2↔3, then 5↔8 and 6↔7.
        For ChangeF1 = 1 To Module1.Sepa / 4
            Leng = Length2(ChangeF1)
            Length2(ChangeF1) = Length2(Module1.Sepa / 2 + 1 - ChangeF1)
            Length2(Module1.Sepa / 2 + 1 - ChangeF1) = Leng
        Next
        For ChangeF1 = Module1.Sepa / 2 + 1 To Module1.Sepa * 3 / 4
            Leng = Length2(ChangeF1)
            Length2(ChangeF1) = Length2(Module1.Sepa + Module1.Sepa / 2 + 1 - ChangeF1)
            Length2(Module1.Sepa + Module1.Sepa / 2 + 1 - ChangeF1) = Leng
        Next
        ' Panel 0 is a fan around the point (B, 0), with its base running from the origin to (B,
        ' 0). Every even index from 2 on repeats (B, 0), and each odd index from 3 on is a rim
        ' point at (B − Ans1, Ans2), mirrored in X.
        Module1.XX(0, 0) = 0
        Module1.YY(0, 0) = 0
        Module1.XX(0, 1) = Module1.B
        Module1.YY(0, 1) = 0
        ' The first triangle pairs the wrap-around ridge Length3(Sepa+3) with Length3(0). Area
        ' restarts from this triangle, so only the four panels make up the reported area.
        Call Zahyou_Keisan2(Module1.B, Length3(0), Length3(Module1.Sepa + 3), 0, 0, 0)
        Module1.XX(0, 2) = Module1.B
        Module1.YY(0, 2) = 0
        Module1.XX(0, 3) = Module1.B - Ans1
        Module1.YY(0, 3) = Ans2
        Module1.Area = Ans4
        Conshita = Ans3
        For ChangeF1 = 0 To Module1.Sepa / 4 - 1
            ' Each rim triangle takes two neighbouring ridges and the division length between
            ' them, with the previous angle negated. There are Sepa/4 triangles per panel, so the
            ' last index written is Sepa/2+3.
            Call Zahyou_Keisan2(Length3(ChangeF1), Length3(ChangeF1 + 1), Length2(ChangeF1 + 1), -Conshita, 0, 0)
            Module1.XX(0, ChangeF1 * 2 + 4) = Module1.B
            Module1.YY(0, ChangeF1 * 2 + 4) = 0
            Module1.XX(0, ChangeF1 * 2 + 5) = Module1.B - Ans1
            Module1.YY(0, ChangeF1 * 2 + 5) = Ans2
            Module1.Area = Module1.Area + Ans4
            Conshita = Ans3
        Next
        Conshita = 0
        Module1.XX(1, 0) = 0
        Module1.YY(1, 0) = 0
        ' Panels 1 and 3 use A as their base width, while panels 0 and 2 use B.
        Module1.XX(1, 1) = Module1.A
        Module1.YY(1, 1) = 0
        Call Zahyou_Keisan2(Module1.A, Length3(Module1.Sepa / 4 + 1), Length3(Module1.Sepa / 4), 0, 0, 0)
        Module1.XX(1, 2) = Module1.A
        Module1.YY(1, 2) = 0
        Module1.XX(1, 3) = Module1.A - Ans1
        Module1.YY(1, 3) = Ans2
        Module1.Area = Module1.Area + Ans4
        Conshita = Ans3
        ' ChangeF2 is the first ridge slot of this panel's fan, so (ChangeF1 − ChangeF2)*2 + 4
        ' restarts the point indices at 4.
        ChangeF2 = (Module1.Sepa / 4 + 1)
        For ChangeF1 = ChangeF2 To Module1.Sepa / 2
            ' Length2 is read with offsets +1, 0, −1 and −2 in panels 0 to 3, which skips the
            ' doubled quarter-boundary slots of Length3.
            Call Zahyou_Keisan2(Length3(ChangeF1), Length3(ChangeF1 + 1), Length2(ChangeF1), -Conshita, 0, 0)
            Module1.XX(1, (ChangeF1 - ChangeF2) * 2 + 4) = Module1.A
            Module1.YY(1, (ChangeF1 - ChangeF2) * 2 + 4) = 0
            Module1.XX(1, (ChangeF1 - ChangeF2) * 2 + 5) = Module1.A - Ans1
            Module1.YY(1, (ChangeF1 - ChangeF2) * 2 + 5) = Ans2
            Module1.Area = Module1.Area + Ans4
            Conshita = Ans3
        Next
        Conshita = 0
        Module1.XX(2, 0) = 0
        Module1.YY(2, 0) = 0
        Module1.XX(2, 1) = Module1.B
        Module1.YY(2, 1) = 0
        Call Zahyou_Keisan2(Module1.B, Length3(Module1.Sepa / 2 + 2), Length3(Module1.Sepa / 2 + 1), 0, 0, 0)
        Module1.XX(2, 2) = Module1.B
        Module1.YY(2, 2) = 0
        Module1.XX(2, 3) = Module1.B - Ans1
        Module1.YY(2, 3) = Ans2
        Module1.Area = Module1.Area + Ans4
        Conshita = Ans3
        ChangeF2 = (Module1.Sepa / 2 + 2)
        For ChangeF1 = ChangeF2 To Module1.Sepa * 3 / 4 + 1
            Call Zahyou_Keisan2(Length3(ChangeF1), Length3(ChangeF1 + 1), Length2(ChangeF1 - 1), -Conshita, 0, 0)
            Module1.XX(2, (ChangeF1 - ChangeF2) * 2 + 4) = Module1.B
            Module1.YY(2, (ChangeF1 - ChangeF2) * 2 + 4) = 0
            Module1.XX(2, (ChangeF1 - ChangeF2) * 2 + 5) = Module1.B - Ans1
            Module1.YY(2, (ChangeF1 - ChangeF2) * 2 + 5) = Ans2
            Module1.Area = Module1.Area + Ans4
            Conshita = Ans3
        Next

        Conshita = 0
        Module1.XX(3, 0) = 0
        Module1.YY(3, 0) = 0
        Module1.XX(3, 1) = Module1.A
        Module1.YY(3, 1) = 0
        Call Zahyou_Keisan2(Module1.A, Length3(Module1.Sepa * 3 / 4 + 3), Length3(Module1.Sepa * 3 / 4 + 2), 0, 0, 0)
        Module1.XX(3, 2) = Module1.A
        Module1.YY(3, 2) = 0
        Module1.XX(3, 3) = Module1.A - Ans1
        Module1.YY(3, 3) = Ans2
        Module1.Area = Module1.Area + Ans4
        Conshita = Ans3
        ChangeF2 = (Module1.Sepa * 3 / 4 + 3)
        For ChangeF1 = ChangeF2 To Module1.Sepa + 2
            Call Zahyou_Keisan2(Length3(ChangeF1), Length3(ChangeF1 + 1), Length2(ChangeF1 - 2), -Conshita, 0, 0)
            Module1.XX(3, (ChangeF1 - ChangeF2) * 2 + 4) = Module1.A
            Module1.YY(3, (ChangeF1 - ChangeF2) * 2 + 4) = 0
            Module1.XX(3, (ChangeF1 - ChangeF2) * 2 + 5) = Module1.A - Ans1
            Module1.YY(3, (ChangeF1 - ChangeF2) * 2 + 5) = Ans2
            Module1.Area = Module1.Area + Ans4
            Conshita = Ans3
        Next
        '2010年　重量計算
        Call WeigthCalc()
        'PIC①座標算出
        Dim ii As Short
        Dim Conc As Short
        ' Panel 0 becomes line segments, and WeigthCalc has already run on the final Area. Segment
        ' 0 joins the origin to the first rim point, and odd segment ii+1 joins XX(ii) to
        ' XX(ii+1): first the base, then the lines from the fan point. Even segment ii+2, for ii >
        ' 0, joins neighbouring rim points, and segment 2 is never written.
        X1(0, 0) = CSng(XX(0, 0))
        Y1(0, 0) = CSng(YY(0, 0))
        X2(0, 0) = CSng(XX(0, 3))
        Y2(0, 0) = CSng(YY(0, 3))
        For ii = 0 To DC - 1 Step 2
            X1(0, ii + 1) = CSng(XX(0, ii))
            Y1(0, ii + 1) = CSng(YY(0, ii))
            X2(0, ii + 1) = CSng(XX(0, ii + 1))
            Y2(0, ii + 1) = CSng(YY(0, ii + 1))
            If ii > 0 Then
                X1(0, ii + 2) = CSng(XX(0, ii + 1))
                Y1(0, ii + 2) = CSng(YY(0, ii + 1))
                X2(0, ii + 2) = CSng(XX(0, ii - 1))
                Y2(0, ii + 2) = CSng(YY(0, ii - 1))
            End If
        Next
        ' The pivot for attaching panel 1 is the start of segment 3, which is XX(0, 2), the fan
        ' point (B, 0). After the loop ii equals DC, so ii − 1 is segment DC − 1, the last line
        ' from the fan point; DC = 8 gives segment 7.
        XNe = X1(0, 3)       ' 回転中心座標 x軸 = x1
        YNe = Y1(0, 3)       ' 回転中心座標 y軸 = y1
        Xa11 = X1(0, ii - 1)       ' 回転点座標 x軸 = x1
        Ya11 = Y1(0, ii - 1)       ' 回転点座標 y軸 = y1
        Xa21 = X2(0, ii - 1)         ' 回転点座標 x軸 = x2
        Ya21 = Y2(0, ii - 1)         ' 回転点座標 y軸 = y2
        '第1四半円用 回転角算出
        Call RotationAng()    ' サブルーチン
        ' Conshitt keeps the CNe that RotationAng produced for panel 0's last line. The value for
        ' panel 1's first edge is then subtracted from it, so CNe becomes the difference between
        ' the two angles.
        Conshitt = CNe
        'PIC②座標算出
        '新座標算出
        Xa11 = XX(1, 0)          ' 回転点座標 x軸 = x1
        Ya11 = YY(1, 0)          ' 回転点座標 y軸 = y1
        Xa21 = XX(1, 3)           ' 回転点座標 x軸 = x2
        Ya21 = YY(1, 3)           ' 回転点座標 y軸 = y2
        Call RotationAng()    ' サブルーチン
        CNe = Conshitt - CNe
        ' 回転点座標
        Xa11 = XX(1, 0)          ' 回転点座標 x軸 = x1
        Ya11 = YY(1, 0)          ' 回転点座標 y軸 = y1
        Xa21 = XX(1, 3)           ' 回転点座標 x軸 = x2
        Ya21 = YY(1, 3)           ' 回転点座標 y軸 = y2
        Call Rotation()       ' サブルーチン
        '// 回転処理
        X1(1, 0) = CSng(Xa11 + XNe)
        Y1(1, 0) = CSng(Ya11 + YNe)
        X2(1, 0) = CSng(Xa21 + XNe)
        Y2(1, 0) = CSng(Ya21 + YNe)
        ' Every point of panel 1 is turned the same way and shifted by the pivot (XNe, YNe),
        ' giving the same segment layout as panel 0. The rim chord goes through the second set,
        ' Xa12..Ya22.
        For ii = 0 To DC - 1 Step 2
            '// 回転点座標
            Xa11 = XX(1, ii)
            Ya11 = YY(1, ii)
            Xa21 = XX(1, ii + 1)
            Ya21 = YY(1, ii + 1)
            Call Rotation()
            '// 回転処理
            X1(1, ii + 1) = CSng(Xa11 + XNe)
            Y1(1, ii + 1) = CSng(Ya11 + YNe)
            X2(1, ii + 1) = CSng(Xa21 + XNe)
            Y2(1, ii + 1) = CSng(Ya21 + YNe)
            If ii > 0 Then
                '// 回転点座標
                Xa12 = XX(1, ii + 1)
                Ya12 = YY(1, ii + 1)
                Xa22 = XX(1, ii - 1)
                Ya22 = YY(1, ii - 1)
                Call Rotation()
                '// 回転処理
                X1(1, ii + 2) = CSng(Xa12 + XNe)
                Y1(1, ii + 2) = CSng(Ya12 + YNe)
                X2(1, ii + 2) = CSng(Xa22 + XNe)
                Y2(1, ii + 2) = CSng(Ya22 + YNe)
            End If
        Next
        ' Panel 2 pivots on the start of segment 3 of the already placed panel 1, and its angle
        ' reference is panel 1's last line from the fan point. Panel 3 repeats these steps against
        ' panel 2.
        XNe = CSng(X1(1, 3))       ' 回転中心座標 x軸 = x1
        YNe = CSng(Y1(1, 3))       ' 回転中心座標 y軸 = y1
        Xa11 = X1(1, ii - 1)       ' 回転点座標 x軸 = x1
        Ya11 = Y1(1, ii - 1)       ' 回転点座標 y軸 = y1
        Xa21 = X2(1, ii - 1)         ' 回転点座標 x軸 = x2
        Ya21 = Y2(1, ii - 1)         ' 回転点座標 y軸 = y2
        '第1四半円用 回転角算出
        Call RotationAng()    ' サブルーチン
        Conshitt = CNe
        'PIC③座標算出
        Xa11 = XX(2, 0)          ' 回転点座標 x軸 = x1
        Ya11 = YY(2, 0)          ' 回転点座標 y軸 = y1
        Xa21 = XX(2, 3)          ' 回転点座標 x軸 = x2
        Ya21 = YY(2, 3)          ' 回転点座標 y軸 = y2
        Call RotationAng()    ' サブルーチン
        CNe = Conshitt - CNe
        '// 回転点座標
        Xa11 = XX(2, 0)
        Ya11 = YY(2, 0)
        Xa21 = XX(2, 3)
        Ya21 = YY(2, 3)
        Call Rotation()
        '// 回転処理
        X1(2, 0) = CSng(Xa11 + XNe)
        Y1(2, 0) = CSng(Ya11 + YNe)
        X2(2, 0) = CSng(Xa21 + XNe)
        Y2(2, 0) = CSng(Ya21 + YNe)
        For ii = 0 To DC - 1 Step 2
            '// 回転点座標
            Xa11 = XX(2, ii)
            Ya11 = YY(2, ii)
            Xa21 = XX(2, ii + 1)
            Ya21 = YY(2, ii + 1)
            Call Rotation()
            '// 回転処理
            X1(2, ii + 1) = CSng(Xa11 + XNe)
            Y1(2, ii + 1) = CSng(Ya11 + YNe)
            X2(2, ii + 1) = CSng(Xa21 + XNe)
            Y2(2, ii + 1) = CSng(Ya21 + YNe)
            If ii > 0 Then
                '// 回転点座標
                Xa12 = XX(2, ii + 1)
                Ya12 = YY(2, ii + 1)
                Xa22 = XX(2, ii - 1)
                Ya22 = YY(2, ii - 1)
                Call Rotation()
                '// 回転処理
                X1(2, ii + 2) = CSng(Xa12 + XNe)
                Y1(2, ii + 2) = CSng(Ya12 + YNe)
                X2(2, ii + 2) = CSng(Xa22 + XNe)
                Y2(2, ii + 2) = CSng(Ya22 + YNe)
            End If
        Next
        XNe = CSng(X1(2, 3))       ' 回転中心座標 x軸 = x1
        YNe = CSng(Y1(2, 3))       ' 回転中心座標 y軸 = y1
        Xa11 = X1(2, ii - 1)       ' 回転点座標 x軸 = x1
        Ya11 = Y1(2, ii - 1)       ' 回転点座標 y軸 = y1
        Xa21 = X2(2, ii - 1)         ' 回転点座標 x軸 = x2
        Ya21 = Y2(2, ii - 1)         ' 回転点座標 y軸 = y2
        Call RotationAng()
        Conshitt = CNe
        'PIC④座標算出
        Xa11 = XX(3, 0)          ' 回転点座標 x軸 = x1
        Ya11 = YY(3, 0)          ' 回転点座標 y軸 = y1
        Xa21 = XX(3, 3)          ' 回転点座標 x軸 = x2
        Ya21 = YY(3, 3)          ' 回転点座標 y軸 = y2
        Call RotationAng()    ' サブルーチン
        CNe = Conshitt - CNe
        ' 回転点座標
        Xa11 = XX(3, 0)
        Ya11 = YY(3, 0)
        Xa21 = XX(3, 3)
        Ya21 = YY(3, 3)
        Call Rotation()
        ' 回転処理
        X1(3, 0) = CSng(Xa11 + XNe)
        Y1(3, 0) = CSng(Ya11 + YNe)
        X2(3, 0) = CSng(Xa21 + XNe)
        Y2(3, 0) = CSng(Ya21 + YNe)
        For ii = 0 To DC - 1 Step 2
            ' 回転点座標
            Xa11 = XX(3, ii)
            Ya11 = YY(3, ii)
            Xa21 = XX(3, ii + 1)
            Ya21 = YY(3, ii + 1)
            Call Rotation()
            '// 回転処理
            X1(3, ii + 1) = CSng(Xa11 + XNe)
            Y1(3, ii + 1) = CSng(Ya11 + YNe)
            X2(3, ii + 1) = CSng(Xa21 + XNe)
            Y2(3, ii + 1) = CSng(Ya21 + YNe)
            If ii > 0 Then
                ' 回転点座標
                Xa12 = XX(3, ii + 1)
                Ya12 = YY(3, ii + 1)
                Xa22 = XX(3, ii - 1)
                Ya22 = YY(3, ii - 1)
                Call Rotation()
                ' 回転処理
                X1(3, ii + 2) = CSng(Xa12 + XNe)
                Y1(3, ii + 2) = CSng(Ya12 + YNe)
                X2(3, ii + 2) = CSng(Xa22 + XNe)
                Y2(3, ii + 2) = CSng(Ya22 + YNe)
            End If
        Next
        '/////////////////////////  初期化
        XMAX = 0
        ' The box starts with max 0 and min 2000 (X) or 1000 (Y), so it always reaches at least 0
        ' on the max side and at most those values on the min side. The scan runs to DC+2, and
        ' indices DC+1 and DC+2 are not written after the ReDim, so they stay 0.
        YMAX = 0
        XMIN = 2000
        YMIN = 1000
        For Conc = 0 To 3
            For ii = 0 To DC + 2
                '/*					最大、最小を求める	*/
                If X1(Conc, ii) > XMAX Then XMAX = X1(Conc, ii)
                If Y1(Conc, ii) > YMAX Then YMAX = Y1(Conc, ii)
                If X1(Conc, ii) < XMIN Then XMIN = X1(Conc, ii)
                If Y1(Conc, ii) < YMIN Then YMIN = Y1(Conc, ii)
                If X2(Conc, ii) > XMAX Then XMAX = X2(Conc, ii)
                If Y2(Conc, ii) > YMAX Then YMAX = Y2(Conc, ii)
                If X2(Conc, ii) < XMIN Then XMIN = X2(Conc, ii)
                If Y2(Conc, ii) < YMIN Then YMIN = Y2(Conc, ii)
            Next ii
        Next Conc
        '/*	オフセット処理  */
        For Conc = 0 To 3
            ' Shifts every segment so the smallest X and Y become 0.
            For ii = 0 To DC + 2
                X1(Conc, ii) = CSng(X1(Conc, ii) - XMIN)
                Y1(Conc, ii) = CSng(Y1(Conc, ii) - YMIN)
                X2(Conc, ii) = CSng(X2(Conc, ii) - XMIN)
                Y2(Conc, ii) = CSng(Y2(Conc, ii) - YMIN)
            Next ii
        Next Conc
        '//X方向の長さ
        LENGXX = XMAX - XMIN
        '//Y方向の長さ
        WIDEXX = YMAX - YMIN
        '//図面の余白
        LENGXX = LENGXX + 4.0#
        WIDEXX = WIDEXX + 4.0#
        ' Red is the larger margined extent over 100; extents of 996 × 496 become 1000 × 500,
        ' giving Red = 10.
        If LENGXX > WIDEXX Then
            Red = LENGXX / 100
        Else
            Red = WIDEXX / 100
        End If
        '/////////////////////////  回転処理　終了
        '///////////////////////////////////////////////////////////////////////////////////////

        ArcCount = 0        '円弧変数初期化
        ' PicCount is 3, and LineCount matches the upper bound DC*4+2 of the X1..Y2 arrays.
        PicCount = 3        'ピクチャカウント変数初期化
        LineCount = DC * 4 + 2        'ライン変数初期化
        ' NaN can come from a 0/0 in the divisions above. Error
        ' number 6 is the overflow error that Err_Message reports.
        If Double.IsNaN(Area) Then
            Err.Number = 6
            GoTo display_error
        End If
        ' The report goes to BANKIN.TMP under Pathf. File number 1 is reused for SAVE.TMP
        ' afterwards, so FileClose must come first.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊＊　二又角_2 展開データ　＊＊＊")
        PrintLine(1)
        PrintLine(1, TAB(20), "1.口径  mm                  A= " + TxtA.Text)
        ' Print adds no line end, so the RadioButton text that follows finishes the B line.
        Print(1, TAB(20), "1.口径  mm                  B= " + TxtB.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径  mm                  D= " + TxtD.Text)
        PrintLine(1, TAB(20), "3.高さ  mm                  H= " + TxtH.Text)
        PrintLine(1, TAB(20), "4.中心距離  mm              X= " + TxtX.Text)
        PrintLine(1, TAB(20), "5.口径分割数  　　          S= " + TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " + TxtT.Text)
        ' Area is divided by 100 and Weigth by 1000 to match the cm² and kg labels.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " + Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " + Format(Weigth / 1000, "####0.##") + "(" + MateN + ")")
        PrintLine(1, TAB(20), "・分割円弧長さ")
        PrintLine(1, TAB(20), " No. L (mm)")
        ' Division lengths print as 1..Sepa and ridge lengths as 0..Sepa+3, both in their reversed
        ' order.
        For ChangeF1 = 1 To Module1.Sepa
            Print(1, TAB(20), Format(ChangeF1, "##0"))
            PrintLine(1, TAB(50), Format(Length2(ChangeF1), "####0.0"))
        Next
        PrintLine(1)
        PrintLine(1, TAB(20), "・稜線長さ")
        PrintLine(1, TAB(20), " No. x (mm)")
        For ChangeF1 = 0 To Module1.Sepa + 3
            Print(1, TAB(20), Format(ChangeF1, "##0"))
            PrintLine(1, TAB(50), Format(Length3(ChangeF1), "####0.0"))
        Next
        FileClose(1)
        Call Print_C()
        ' CC = 1 marks a finished calculation for Button3_Click.
        Module1.CC = 1
        ' SAVE.TMP holds the form name, two header numbers, the radio states as 1/0, then seven
        ' index–text pairs. The indices 0..6 are the same ones FFutama4_Activated maps to TxtA,
        ' TxtB, TxtD, TxtH, TxtX, TxtS and TxtT.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FFutama4")
        PrintLine(1, 1)
        PrintLine(1, 7)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)
        PrintLine(1, TxtA.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtB.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtD.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtH.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtX.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        ' File_S = 1 is set only after both files are written.
        File_S = 1
        Exit Sub
' Reached from any runtime error above or from the NaN check; focus goes to TxtD.
display_error:
        Call Err_Message(Err.Number)
        TxtD.Focus()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Writes the DXF drawing from the segments Button1_Click placed in X1..Y2. It stops when
    ''' DOut_Check leaves Flagp at 0, and calls CalCheck instead when CC is 0.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo display_error
        Call DOut_Check()
        If Flagp = 0 Then
            Exit Sub
        End If
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        ' Ac/Bc keep one line per segment index up to Sepa/2+4, and HXX/HYY hold Sepa+6 outline
        ' points.
        ReDim Ac(3, CInt(Module1.Sepa / 2 + 4)) '--１／２＊Angleb+4
        ReDim Bc(3, CInt(Module1.Sepa / 2 + 4)) '--１／２＊Angleb+4
        ReDim HXX(0, Module1.Sepa + 5) ' Angleb+5
        ReDim HYY(0, Module1.Sepa + 5) ' Angleb+5
        Call Start()
        II = 0
        Call DXF_Kaishi()

        Layer = "0-0"
        Dim Conc, Länge, ChangeF1 As Short
        ' For each panel, segments 0, 1 and 3 are drawn, segment 2 is skipped, and then segments
        ' 5..Sepa/2+4 follow. The kept line constants go into Ac/Bc and are used below as y = Ac·x
        ' + Bc.
        For Conc = 0 To 3
            X1t = X1(Conc, 0)
            Y1t = Y1(Conc, 0)
            X2t = X2(Conc, 0)
            Y2t = Y2(Conc, 0)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            ' Segment 0 goes through DXF_Katamuki_1 and the kept later segments through
            ' DXF_Katamuki_2, and the code reads each result from Aconst/Bconst.
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
            Ac(Conc, 0) = Aconst
            Bc(Conc, 0) = Bconst
            X1t = X1(Conc, 1)
            Y1t = Y1(Conc, 1)
            X2t = X2(Conc, 1)
            Y2t = Y2(Conc, 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            Ac(Conc, 1) = Aconst
            Bc(Conc, 1) = Bconst
            X1t = X1(Conc, 3)
            Y1t = Y1(Conc, 3)
            X2t = X2(Conc, 3)
            Y2t = Y2(Conc, 3)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            For Länge = 5 To Module1.Sepa / 2 + 4
                X1t = X1(Conc, Länge)
                Y1t = Y1(Conc, Länge)
                X2t = X2(Conc, Länge)
                Y2t = Y2(Conc, Länge)
                ' Even segments (rim chords) and the last fan line, Sepa/2+3, are drawn with
                ' DXF_Line and keep their constants. The other odd segments go through DXF_Line_d
                ' and keep none; Sepa = 8 keeps 6, 7 and 8.
                If Länge Mod 2 = 0 Or Länge = Module1.Sepa / 2 + 3 Then
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
                    Ac(Conc, Länge) = Aconst
                    Bc(Conc, Länge) = Bconst
                Else
                    Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
                End If
            Next Länge
        Next Conc
        Layer = "0-1"
        ' Each outline corner is the intersection of two kept lines: x = (Bc1 − Bc2) / (Ac2 − Ac1)
        ' and y = Ac·x + Bc. Slot 0 meets panel 0's segments 0 and 1, and slots 1..3 meet segment
        ' 1 of neighbouring panels.
        HXX(0, 0) = (Bc(0, 0) - Bc(0, 1)) / (Ac(0, 1) - Ac(0, 0))
        HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)
        For ChangeF1 = 0 To 2
            HXX(0, ChangeF1 + 1) = (Bc(ChangeF1 + 1, 1) - Bc(ChangeF1, 1)) / (Ac(ChangeF1, 1) - Ac(ChangeF1 + 1, 1))
            HYY(0, ChangeF1 + 1) = Ac(ChangeF1 + 1, 1) * HXX(0, ChangeF1 + 1) + Bc(ChangeF1 + 1, 1)
        Next ChangeF1
        ' After the loop ChangeF1 is 3, so these lines fill slots 4 and 5. They meet panel 3's
        ' segment 1 with its last fan line, and that line with its last rim chord.
        HXX(0, ChangeF1 + 1) = (Bc(3, CInt(Module1.Sepa / 2 + 3)) - Bc(3, 1)) / (Ac(3, 1) - Ac(3, CInt(Module1.Sepa / 2 + 3)))
        HYY(0, ChangeF1 + 1) = Ac(3, CInt(Module1.Sepa / 2 + 3)) * HXX(0, ChangeF1 + 1) + Bc(3, CInt(Module1.Sepa / 2 + 3))
        HXX(0, ChangeF1 + 2) = (Bc(3, CInt(Module1.Sepa / 2 + 4)) - Bc(3, CInt(Module1.Sepa / 2 + 3))) / (Ac(3, CInt(Module1.Sepa / 2 + 3)) - Ac(3, CInt(Module1.Sepa / 2 + 4)))
        HYY(0, ChangeF1 + 2) = Ac(3, CInt(Module1.Sepa / 2 + 4)) * HXX(0, ChangeF1 + 2) + Bc(3, CInt(Module1.Sepa / 2 + 4))
        ' From slot 6 the outline walks panels 3 down to 0, meeting consecutive rim chords Conc
        ' and Conc−2 inside each panel. Between panels the inner loop leaves Conc at 6, so the
        ' current panel's segment 6 meets the previous panel's segment Sepa/2+4.
        Länge = 6
        For ChangeF1 = 3 To 0 Step -1
            For Conc = (Module1.Sepa / 2 + 4) To 8 Step -2
                ' A True comparison is −1, so a zero denominator gets 1e-8 added instead of
                ' dividing by zero.
                HXX(0, Länge) = (Bc(ChangeF1, Conc) - Bc(ChangeF1, Conc - 2)) / (Ac(ChangeF1, Conc - 2) - Ac(ChangeF1, Conc) - (Ac(ChangeF1, Conc - 2) - Ac(ChangeF1, Conc) = 0) * 0.00000001)
                HYY(0, Länge) = Ac(ChangeF1, Conc) * HXX(0, Länge) + Bc(ChangeF1, Conc)
                Länge = Länge + 1
            Next Conc
            If ChangeF1 > 0 Then
                HXX(0, Länge) = (Bc(ChangeF1 - 1, (Module1.Sepa / 2 + 4)) - Bc(ChangeF1, Conc)) / (Ac(ChangeF1, Conc) - Ac(ChangeF1 - 1, (Module1.Sepa / 2 + 4)) - (Ac(ChangeF1, Conc) - Ac(ChangeF1 - 1, (Module1.Sepa / 2 + 4)) = 0) * 0.00000001)
                HYY(0, Länge) = Ac(ChangeF1 - 1, (Module1.Sepa / 2 + 4)) * HXX(0, Länge) + Bc(ChangeF1 - 1, (Module1.Sepa / 2 + 4))
                Länge = Länge + 1
            End If
        Next ChangeF1
        ' The last slot, Sepa+5, closes back to panel 0 by meeting its segment 0 with its segment
        ' 6; Sepa = 8 fills slots 0..13.
        HXX(0, Länge) = (Bc(0, 0) - Bc(0, 6)) / (Ac(0, 6) - Ac(0, 0) - (Ac(0, 6) - Ac(0, 0) = 0) * 0.00000001)
        HYY(0, Länge) = Ac(0, 0) * HXX(0, Länge) + Bc(0, 0)
        ' Draws the outline through slots 0..Sepa+5, then the last call closes it from slot Sepa+5
        ' back to slot 0.
        For Conc = 0 To Module1.Sepa + 4
            Call DXF_Line_p(Layer, HXX(0, Conc), HYY(0, Conc), HXX(0, Conc + 1), HYY(0, Conc + 1))
        Next Conc
        Call DXF_Line_p(Layer, HXX(0, Module1.Sepa + 5), HYY(0, Module1.Sepa + 5), HXX(0, 0), HYY(0, 0))
        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub
display_error:
        Err_Message(Err.Number)
    End Sub


    ''' <summary>
    ''' Loads the reference picture from Path and seeds S and t from TxtSg and TxtTg.
    ''' </summary>
    Private Sub FFutama4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        PictureBox1.Image = Image.FromFile(Path + "manual/futama4.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        ' Each label hands its box's TabIndex and text to Calc through Index and Cald.
        ' FFutama4_Activated later writes Cald back into the box whose TabIndex matches, so the
        ' boxes' TabIndex values must stay 0 to 6 in the order of that Select Case.
        Index = CShort(TxtA.TabIndex)
        Cald = TxtA.Text
        Calc()
    End Sub


    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = CShort(TxtB.TabIndex)
        Cald = TxtB.Text
        Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = CShort(TxtD.TabIndex)
        Cald = TxtD.Text
        Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = CShort(TxtH.TabIndex)
        Cald = TxtH.Text
        Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = CShort(TxtX.TabIndex)
        Cald = TxtX.Text
        Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = CShort(TxtS.TabIndex)
        Cald = TxtS.Text
        Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = CShort(TxtT.TabIndex)
        Cald = TxtT.Text
        Calc()
    End Sub

    Private Sub FFutama4_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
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
            ' Index 7 sets both radio buttons from Cald and Caldr as Booleans.
            Case 7
                RadioButton1.Checked = CBool(Cald)
                RadioButton2.Checked = CBool(Caldr)
        End Select
        ' Cald goes back to "0" and Index to 99, which matches no case, so a later activation
        ' without a new Index changes nothing.
        Cald = "0"
        Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' The text goes through Go_Calc by way of Atai and comes back into the box. The other
        ' LostFocus handlers below do the same without the S check.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' Scheck is read after TxtS_Check; a box with Scheck 0, empty or not, is refocused and reset to
        ' TxtSg.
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

    Private Sub FFutama4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' MFlag picks the help text that Go_Massage puts in Massage: 9 for the form, 2 for the
        ' text boxes, 1 for the labels and 5 for the picture.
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
    ''' <summary>
    ''' Builds a preview sketch instead of the pattern. It fills row 0 of X1..Y2 with 11 segment
    ''' slots and sets the counts, with FK hidden while the arrays are rebuilt and shown again at
    ''' the end.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim MrD As Double
        Dim Diameter_A, Diameter_B As Double
        Dim Point1_X, Point1_Y, Point2_X, Point2_Y, Point3_X, Point3_Y, Point4_X, Point4_Y As Double
        Dim Height, MeshiBH, Kc, Conshita, Centerdistance, Quarterdistance As Double
        FK.Hide()
        Diameter_A = Val(TxtD.Text)        '図面上の口径Ｄ
        Diameter_B = Val(TxtA.Text)        '図面上の口径Ａ
        Height = Val(TxtH.Text)   '    高さ
        Centerdistance = Val(TxtX.Text)   ' 中心距離

        ' Conshita ends as π/2 − atan(X/2 / H), so PI/2 − Conshita below is atan(X/(2H)), the lean
        ' of the line from the origin to (X/2, H). Its cosine is H/Sqrt(H² + (X/2)²).
        Conshita = Atan(Centerdistance / 2 / Height)
        Conshita = PI / 2 - Conshita

        ReDim X1(0, 10)
        ReDim X2(0, 10)
        ReDim Y1(0, 10)
        ReDim Y2(0, 10)
        ReDim Xa(0)        '中心座標用変数
        ReDim Ya(0)        '中心座標用変数
        ReDim W(0)        '幅用変数
        ReDim H(0)        '高さ用変数
        ReDim Startangle(0)        '開始角変数
        ReDim Sweepangle(0)        '掃引角変数
        Module1.Xa(0) = 0
        Module1.Ya(0) = 0
        Module1.W(0) = 100
        Module1.H(0) = 100
        Module1.Startangle(0) = 0.0#
        Module1.Sweepangle(0) = 0.0#
        Red = 1 '縮小倍率
        ' With X = 0, Red stays 1; otherwise Red is the larger of the sketch's width and height
        ' over 200.
        If Centerdistance = 0 Then
            GoTo subkeis_3
        End If
        If ((2 * (((Centerdistance / 2) + (Diameter_B / 2) * Cos(PI / 2 - Conshita)))) > (Height + (Diameter_B / 2) * Sin(PI / 2 - Conshita))) Then
            Red = ((2 * (((Centerdistance / 2) + (Diameter_B / 2) * Cos(PI / 2 - Conshita)))) / 200)
        Else
            Red = ((Height + (Diameter_B / 2) * Sin(PI / 2 - Conshita)) / 200)
        End If
subkeis_3:
        ' Kc = 125·Red is the sketch origin, and every computed point maps to (Kc + x, 2·Kc − y),
        ' which flips Y.
        Kc = (125 * Red)
        Dim Kk As Double
        MeshiBH = (Height / (Centerdistance / 2))
        Kk = 0
        ' A1/B1 and A2/B2 are the slope and intercept of lines y = A·x + B. Since B1 = (D/2)·A1,
        ' the first passes through (−D/2, 0), and B2 = −(D/2)·A2 puts the second through (D/2, 0).
        Module1.A1 = ((Height + (Diameter_B / 2) * Sin(PI / 2 - Conshita)) / ((Diameter_A / 2) + (Centerdistance / 2) - (Diameter_B / 2) * Cos(PI / 2 - Conshita)))
        Module1.B1 = ((Diameter_A / 2) * Module1.A1)
        Module1.A2 = ((Height - (Diameter_B / 2) * Sin(PI / 2 - Conshita)) / ((Centerdistance / 2) - (Diameter_A / 2) + (Diameter_B / 2) * Cos(PI / 2 - Conshita)))
        Module1.B2 = (-(Diameter_A / 2) * Module1.A2)
        ' MrD = −X/(2H) and Quarterdistance = H − (X/2)·MrD make y = MrD·x + Quarterdistance pass
        ' through (X/2, H), at right angles to the line from the origin to that point.
        MrD = -Tan(PI / 2 - Conshita)
        Quarterdistance = Height - Centerdistance / 2 * MrD
        ' The Point*_X values are the negated slopes, used for the mirror-image lines in the
        ' intersections below.
        Point1_X = -MeshiBH
        Point1_Y = Kk
        Point2_X = -Module1.A1
        Point2_Y = Module1.B1
        Point3_X = -Module1.A2
        Point3_Y = Module1.B2
        Point4_X = -MrD
        Point4_Y = Quarterdistance
        ' Intersects y = A1·x + B1 with y = −A1·x + B1, which gives x = 0 and y = B1.
        X1(0, 1) = (Point2_Y - Module1.B1) / (Module1.A1 - Point2_X)
        Y1(0, 1) = Point2_X * X1(0, 1) + Point2_Y
        X2(0, 1) = (Quarterdistance - Module1.B1) / (Module1.A1 - MrD)
        Y2(0, 1) = MrD * X2(0, 1) + Quarterdistance
        X1(0, 1) = (Kc + X1(0, 1))
        Y1(0, 1) = (2 * Kc - Y1(0, 1))
        X2(0, 1) = (Kc + X2(0, 1))
        Y2(0, 1) = (2 * Kc - Y2(0, 1))
        X1(0, 2) = Kc + (Diameter_A / 2)
        Y1(0, 2) = 2 * Kc
        X2(0, 2) = (Quarterdistance - Module1.B2) / (Module1.A2 - MrD)
        Y2(0, 2) = MrD * X2(0, 2) + Quarterdistance
        X2(0, 2) = (Kc + X2(0, 2))
        Y2(0, 2) = (2 * Kc - Y2(0, 2))
        X1(0, 3) = X2(0, 1)
        Y1(0, 3) = Y2(0, 1)
        X2(0, 3) = X2(0, 2)
        Y2(0, 3) = Y2(0, 2)
        X1(0, 4) = (Kc - (Diameter_A / 2))
        Y1(0, 4) = (2 * Kc)
        X2(0, 4) = (Kc + (Diameter_A / 2))
        Y2(0, 4) = (2 * Kc)
        X1(0, 5) = (Point2_Y - Module1.B1) / (Module1.A1 - Point2_X)
        Y1(0, 5) = Point2_X * X1(0, 5) + Point2_Y

        X2(0, 5) = (Point4_Y - Point2_Y) / (Point2_X - Point4_X)
        Y2(0, 5) = Point4_X * X2(0, 5) + Point4_Y
        X1(0, 5) = (Kc + X1(0, 5))
        Y1(0, 5) = (2 * Kc - Y1(0, 5))
        X2(0, 5) = (Kc + X2(0, 5))
        Y2(0, 5) = (2 * Kc - Y2(0, 5))

        X1(0, 6) = (Kc - (Diameter_A / 2))
        Y1(0, 6) = (2 * Kc)
        X2(0, 6) = (Point4_Y - Point3_Y) / (Point3_X - Point4_X)
        Y2(0, 6) = Point4_X * X2(0, 6) + Point4_Y
        X2(0, 6) = (Kc + X2(0, 6))
        Y2(0, 6) = (2 * Kc - Y2(0, 6))

        X1(0, 7) = X2(0, 5)
        Y1(0, 7) = Y2(0, 5)
        X2(0, 7) = X2(0, 6)
        Y2(0, 7) = Y2(0, 6)
        'No８
        X1(0, 8) = (Module1.B1 - Point2_Y) / (Point2_X - Module1.A1)
        Y1(0, 8) = Module1.A1 * X2(0, 8) + Module1.B1
        X1(0, 8) = (Kc + X1(0, 8))
        Y1(0, 8) = (2 * Kc - Y1(0, 8))
        X2(0, 8) = Kc
        Y2(0, 8) = 2 * Kc
        X1(0, 9) = Kc
        Y1(0, 9) = 2 * Kc
        X2(0, 9) = (Quarterdistance - Kk) / (MeshiBH - MrD)
        Y2(0, 9) = MrD * X2(0, 9) + Quarterdistance
        X2(0, 9) = (Kc + X2(0, 9))
        Y2(0, 9) = (2 * Kc - Y2(0, 9))

        X1(0, 10) = Kc
        Y1(0, 10) = 2 * Kc
        X2(0, 10) = (Point4_Y - Point1_Y) / (Point1_X - Point4_X)
        Y2(0, 10) = Point4_X * X2(0, 10) + Point4_Y
        X2(0, 10) = (Kc + X2(0, 10))
        Y2(0, 10) = (2 * Kc - Y2(0, 10))

        ' The sketch has no arcs or pictures, and LineCount and DotCounts are set to 8 and 10 for
        ' FK.
        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 8
        DotCounts = 10
        FK.Show()
    End Sub
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
        CC = 0  ' The preview has taken the pattern's arrays: ﾃﾞｰﾀ出力 waits for the next 計算.
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
