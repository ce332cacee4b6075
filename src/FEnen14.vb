''' <summary>
''' Computes and exports flat patterns for a truncated cone that carries a rounded-rectangle nozzle.
''' Button1_Click turns the text-box inputs into two outlines in the shared LENG and WIDE arrays:
''' row 0 holds the cut-out on the cone's flat sector and row 1 the nozzle's stretch-out. It then
''' derives areas and weights, fills the shared line and arc tables for the preview, and writes
''' BANKIN.TMP and SAVE.TMP. Button3_Click reads the same arrays to emit DXF entities, and hands off
''' to CalCheck while CC is 0, which Button1_Click sets to 1. Label clicks route a box's value to
''' Calc through Index and Cald, FEnen14_Activated writes the result back, and LostFocus handlers
''' pass entries through Go_Calc via Atai.
''' </summary>
Public Class FEnen14
    ''' <summary>
    ''' Set to 1 just before code writes TxtC, so that TxtC_TextChanged leaves CheckBox1 ticked.
    ''' TxtC_TextChanged then puts it back to 0, so a later edit typed by the user unticks the box.
    ''' </summary>
    Friend Flag As Byte

    ''' <summary>
    ''' Loads the picture from the manual folder under the shared path and seeds the division count
    ''' and plate thickness with the defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub FEnen14_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(path + "manual/Enen14.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Runtime errors and the explicit jumps with Err.Number = 6 all end at L1, which reports
        ' through Err_Message and refocuses TxtD1. On that path File_S is not set to 1.
        On Error GoTo L1
        Flag = 0
        Dim i, k As Short
        Dim G, TTT, AAA, BBB, n1, Lr1, Lr2, hh As Double
        Area1 = 0 : Area2 = 0
        ' CShort rounds the typed value and raises an error outside Short range, which lands at
        ' L1. Sepa fixes the point count: Sepa+1 points per half outline and Sepa*2+1 points for
        ' the whole nozzle stretch-out.
        Sepa = CShort(Val(TxtS.Text))
        Dim Ln, aw, L, D, dy, dx, Rr, Gr, nn, Sq, Yk, Stsd, Stcd1, Stcd2, Cx, eee, crz, crw, Lb, Dia, StepSign As Double
        Dim c, ww As Double
        Ln = Val(TxtL.Text)
        ' Every outline array is rebuilt on each run with column indices 0 to Sepa*2, so ReDim
        ' discards the previous run's values.
        ReDim LENG(1, Sepa * 2)
        ReDim WIDE(1, Sepa * 2)
        ReDim Ac(1, Sepa * 2)
        ReDim Bc(1, Sepa * 2)
        ReDim HLENG(1, Sepa * 2)
        ReDim HWIDE(1, Sepa * 2)
        ReDim Xa(1)
        ReDim Ya(1)
        ReDim W(1)
        ReDim H(1)
        ReDim Startangle(1)
        ReDim Sweepangle(1)
        ' Row 0 of the line tables is used as follows: two radial lines at 0 and 1, Sepa outline
        ' segments from index 2, and Sepa more from index Sepa+3. That layout is why each row gets
        ' Sepa*2+5 slots.
        ReDim X1(1, Sepa * 2 + 4)
        ReDim Y1(1, Sepa * 2 + 4)
        ReDim X2(1, Sepa * 2 + 4)
        ReDim Y2(1, Sepa * 2 + 4)
        ReDim LENGXmax(1)
        ReDim LENGXmin(1)
        ReDim WIDEXmax(1)
        ReDim WIDEXmin(1)
        Thick = Val(TxtT.Text)
        Hight = Val(TxtH.Text)
        D = Val(TxtD1.Text)
        L = Val(TxtD2.Text)
        ' Kaku is the wall's half angle from the axis. It is computed from the raw diameters and
        ' height, before the thickness correction below changes them.
        Kaku = Math.Atan((L / 2 - D / 2) / Hight)
        CR = Val(TxtC.Text) * 3.14159265358979 / 180
        ' RadioButton1 shrinks the cone diameters and the nozzle size by amounts tied to Thick,
        ' while the other choice enlarges them. Rr moves by Thick/2 either way, and Hight is
        ' always reduced by Thick*sin(Kaku).
        If RadioButton1.Checked = True Then
            BBB = D - Thick * Math.Cos(Kaku)
            AAA = L - Thick * 2 + Thick * Math.Cos(Kaku)
            Hight = Hight - Thick * Math.Sin(Kaku)
            dy = Val(TxtA.Text) - 2 * Thick * 0.8
            dx = Val(TxtB.Text) - 2 * Thick * 0.8
            Rr = Val(TxtR.Text) - Thick / 2
        Else
            BBB = D + Thick * 2 - Thick * Math.Cos(Kaku)
            AAA = L + Thick * Math.Cos(Kaku)
            Hight = Hight - Thick * Math.Sin(Kaku)
            dy = Val(TxtA.Text) + 2 * Thick * 0.2
            dx = Val(TxtB.Text) + 2 * Thick * 0.2
            Rr = Val(TxtR.Text) + Thick / 2
        End If
        ' Equal diameters would make AAA - BBB zero and divide by zero in Stsd and crz. Taking
        ' 0.0001 off BBB keeps a cylinder computable, and the BBB > AAA - 0.1 test near the end
        ' still treats it as one.
        If BBB = AAA Then BBB = BBB - 0.0001
        ' aw and nn are the straight lengths of the two nozzle sides once both corner radii are
        ' removed. For example, dy=80, dx=50 and Rr=10 give aw=60 and nn=30.
        aw = dy - 2 * Rr
        nn = dx - 2 * Rr
        ' Gr is the circumference at diameter AAA, which must equal the outer arc length of the
        ' flat sector.
        Gr = AAA * 3.14159265358979
        ' Stsd is the axial distance from the apex to the AAA rim, by similar triangles. Ryousen2
        ' and Ryousen1 are the slant distances from the apex to the two rims, which serve as the
        ' sector's outer and inner radii. Example: AAA=200, BBB=100 and Hight=100 give Stsd=200,
        ' Ryousen2=√50000=223.6 and Ryousen1=√12500=111.8.
        Stsd = Hight / (AAA - BBB) * AAA
        Ryousen2 = Math.Sqrt(Math.Pow(Stsd, 2) + Math.Pow(AAA / 2, 2))
        ' Tenkaku is the sector angle in radians, arc length over radius: 628.3/223.6 = 2.81 rad,
        ' about 161°, with the numbers above. Stcd and Lr are the chord and arc lengths at each
        ' radius and are only reported.
        Tenkaku = Gr / Ryousen2
        Stcd2 = Ryousen2 * Math.Sin(Tenkaku / 2) * 2
        Lr2 = Ryousen2 * Tenkaku
        Ryousen1 = Math.Sqrt(Math.Pow(BBB / 2, 2) + Math.Pow((Stsd - Hight), 2))
        Stcd1 = Ryousen1 * Math.Sin(Tenkaku / 2) * 2
        Lr1 = Ryousen1 * Tenkaku
        ' hh is the x coordinate of the sector's outer end point, printed as Xz.
        hh = Ryousen2 * Math.Cos(Tenkaku)
        ' Cx converts an axial distance to a slant distance. The axial distance from the apex to
        ' the nozzle position is Stsd - Hight + h, so h is measured from the BBB end. Example:
        ' h=50 with the numbers above gives 150*223.6/200 = 167.7.
        Cx = (Stsd - Hight + Val(TxtX.Text)) * Ryousen2 / Stsd
        Sq = Sepa / 4
        ' G is the wall half angle recomputed from the corrected diameters, and Yk adds the nozzle
        ' angle CR to it.
        G = Math.Atan((AAA - BBB) / 2 / Hight)
        Yk = G + CR
        ' TTT is the footprint length that nozzle width dx takes along the sloping wall,
        ' dx/sin(Yk). With G=0.464 and C=90°, dx=50 gives 50/0.894 = 55.9.
        TTT = dx / Math.Cos(1.570796326794895 - Yk)
        ' crz is the change in diameter per unit of axial height; it is 1.0 for the example cone.
        crz = (AAA - BBB) / Hight
        crw = Val(TxtX.Text)
        eee = TTT * Math.Cos(G) / 2
        ' Lb is the cone diameter at the footprint's near edge, TTT*cos(G)/2 axially below h.
        ' Every Dia value below grows from Lb by D*crz.
        Lb = BBB + (Val(TxtX.Text) - TTT * Math.Cos(G) / 2) * crz
        ' Cx now marks where the footprint starts on the slant. The test below rejects a footprint
        ' that runs past either rim: 167.7 - 27.95 = 139.75 and 139.75 + 55.9 = 195.65 both fit
        ' between 111.8 and 223.6.
        Cx = Cx - TTT / 2
        If Cx < Ryousen1 Or (Cx + TTT) > Ryousen2 Then
            Temp_Del() : MsgBox("計算エラー。正しいデータを入力して下さい。", MsgBoxStyle.Exclamation)
            TxtD1.Focus()
            Exit Sub
        End If
        ' The half perimeter is filled in five runs, from the A-side centre round to the far
        ' A-side centre. For Sepa=16 the runs fill indices 0–2 (straight), 3–6 (corner), 7–10 (B
        ' side), 11–14 (corner) and 15–16 (straight). The boundaries fall on whole indices only
        ' when Sepa is a multiple of 8.
        For i = 0 To Sepa / 8
            ' When RadioButton3 is not checked, the straight A length is widened by 2*Thick*0.8
            ' before being divided into steps. The report labels the two choices 平板 and 円筒.
            If RadioButton3.Checked = True Then
                n1 = aw / Sq * i
            Else
                n1 = (aw + 2 * Thick * 0.8) / Sq * i
            End If
            ' A is not declared here, so this writes a variable shared outside the method.
            ' Button3_Click and KEIJYOU also overwrite it. Here it is the point's half-width
            ' across the cone axis.
            A = n1
            c = 0
            ' At exactly 90° the nozzle's extra length is the sagitta of the local circle, Dia/2 -
            ' √((Dia/2)² - A²). For example, Dia=200 and A=60 give 100 - 80 = 20.
            If Val(TxtC.Text) = 90 Then
                L = 0
                D = 0
                Dia = Lb + D * crz
                ww = Dia / 2 - Math.Sqrt(Math.Pow((Dia / 2), 2) - Math.Pow(A, 2))
            Else
                L = 0
                D = 0
                Dia = Lb + D * crz
                If TxtC.Text <> "" Then
                    ' For other angles, c is found by walking in 0.001 steps until the gap between
                    ' the nozzle line and the widening cone drops below 0.01. The walk goes upward
                    ' below 90° and downward above it. Resolution is 0.001, and an offset of 5
                    ' takes 5000 passes.
                    If Val(TxtC.Text) < 90 Then StepSign = 1 Else StepSign = -1
                    Do
                        c += 0.001 * StepSign
                    Loop Until Dia / 2 - c * Math.Tan(CR) - _
                            Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2)) < 0.01
                    ' ww turns the axial offset c into a length along the nozzle axis inclined at
                    ' CR.
                    ww = c / Math.Cos(CR)
                Else
                    ' Val("") is 0, so an empty angle box reaches this branch rather than the 90°
                    ' one. It is reported as error 6 through L1.
                    Err.Number = 6
                    GoTo L1
                End If
            End If
            ' On this straight run L and D are 0, so the nozzle length here is just ww.
            L = L + ww

            ' In row 1, LENG is the distance along the nozzle perimeter and WIDE is the nozzle
            ' length at that point.
            LENG(1, i) = n1
            WIDE(1, i) = L
            ' The cut-out point lies at slant radius Cx plus the axial offset D + c converted by
            ' cos(G).
            n1 = Cx + (D + c) / Math.Cos(G)
            ' atan(A/√(r²-A²)) is the angle around the cone axis for half-width A at local radius
            ' r. Scaling it by Tenkaku/2π maps a full turn onto the sector angle, so 90° around
            ' the axis becomes 2.81/4 = 0.70 rad on the flat sector. The polar point becomes x in
            ' LENG(0) and y in WIDE(0).
            L = n1 * Math.Sin(Tenkaku * Math.Atan(A / Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2))) / 6.28318530717958)
            n1 = n1 * Math.Cos(Tenkaku * Math.Atan(A / Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2))) / 6.28318530717958)

            LENG(0, i) = n1
            WIDE(0, i) = L
        Next
        ' First corner: the angle 2π/Sepa*i runs to π/2 over Sepa/4 steps. The perimeter grows by
        ' the arc length, A by Rr*sin, and the offset across the nozzle by Rr*(1-cos).
        For i = 1 To Sepa / 4
            If RadioButton3.Checked = True Then
                n1 = aw / 2 + Rr * 2 * 3.14159265358979 / Sepa * i
                A = aw / 2 + Rr * Math.Sin(6.28318530717958 / Sepa * i)
            Else
                n1 = (aw + 2 * Thick * 0.8) / 2 + Rr * 2 * 3.14159265358979 / Sepa * i
                A = (aw + 2 * Thick * 0.8) / 2 + Rr * Math.Sin(6.28318530717958 / Sepa * i)
            End If
            c = 0
            If Val(TxtC.Text) = 90 Then
                ' L is the extra axial nozzle length that the wall slope adds at this offset,
                ' offset/tan(Yk). D converts the same offset into axial height on the cone, and
                ' the non-90° branch adds L*cos(CR) to it.
                L = Rr * (1 - Math.Cos(6.28318530717958 / Sepa * i)) / Math.Tan(Yk)
                D = Rr * (1 - Math.Cos(6.28318530717958 / Sepa * i)) * Math.Cos(G + 1.570796326794895 - Yk)
                Dia = Lb + D * crz
                ww = Dia / 2 - Math.Sqrt(Math.Pow((Dia / 2), 2) - Math.Pow(A, 2))
            Else
                L = Rr * (1 - Math.Cos(6.28318530717958 / Sepa * i)) / Math.Tan(Yk)
                D = Rr * (1 - Math.Cos(6.28318530717958 / Sepa * i)) * Math.Cos(G + 1.570796326794895 - Yk) + L * Math.Cos(CR)
                Dia = Lb + D * crz
                If TxtC.Text <> "" Then
                    If Val(TxtC.Text) < 90 Then StepSign = 1 Else StepSign = -1
                    Do
                        c += 0.001 * StepSign
                    Loop Until Dia / 2 - c * Math.Tan(CR) - _
                            Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2)) < 0.01
                    ww = c / Math.Cos(CR)
                Else
                    Err.Number = 6
                    GoTo L1
                End If
            End If
            L = L + ww

            LENG(1, i + Sepa / 8) = n1
            WIDE(1, i + Sepa / 8) = L
            n1 = Cx + (D + c) / Math.Cos(G)
            L = n1 * Math.Sin(Tenkaku * Math.Atan(A / Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2))) / 6.28318530717958)
            n1 = n1 * Math.Cos(Tenkaku * Math.Atan(A / Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2))) / 6.28318530717958)

            LENG(0, i + Sepa / 8) = n1
            WIDE(0, i + Sepa / 8) = L
        Next
        ' B side: the half-width stays at dy/2 while the offset runs from Rr to Rr+nn in Sepa/4
        ' equal steps.
        For i = Sepa / 8 + 1 To Sepa * 3 / 8
            If RadioButton3.Checked = True Then
                n1 = aw / 2 + Rr * 3.14159265358979 / 2 + nn / Sq * (i - Sepa / 8)
                A = dy / 2
            Else
                n1 = (aw + 2 * Thick * 0.8) / 2 + Rr * 3.14159265358979 / 2 + (nn + 2 * Thick * 0.8) / Sq * (i - Sepa / 8)
                A = (dy + 2 * Thick * 0.8) / 2
            End If
            c = 0
            If Val(TxtC.Text) = 90 Then
                L = (nn / Sq * (i - Sepa / 8) + Rr) / Math.Tan(Yk)
                D = (nn / Sq * (i - Sepa / 8) + Rr) * Math.Cos(G + 1.570796326794895 - Yk)
                Dia = Lb + D * crz
                ww = Dia / 2 - Math.Sqrt(Math.Pow((Dia / 2), 2) - Math.Pow(A, 2))
            Else
                L = (nn / Sq * (i - Sepa / 8) + Rr) / Math.Tan(Yk)
                D = (nn / Sq * (i - Sepa / 8) + Rr) * Math.Cos(G + 1.570796326794895 - Yk) + L * Math.Cos(CR)
                Dia = Lb + D * crz
                If TxtC.Text <> "" Then
                    If Val(TxtC.Text) < 90 Then StepSign = 1 Else StepSign = -1
                    Do
                        c += 0.001 * StepSign
                    Loop Until Dia / 2 - c * Math.Tan(CR) - _
                            Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2)) < 0.01
                    ww = c / Math.Cos(CR)
                Else
                    Err.Number = 6
                    GoTo L1
                End If
            End If
            L = L + ww

            LENG(1, i + Sepa / 4) = n1
            WIDE(1, i + Sepa / 4) = L
            n1 = Cx + (D + c) / Math.Cos(G)
            L = n1 * Math.Sin(Tenkaku * Math.Atan(A / Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2))) / 6.28318530717958)
            n1 = n1 * Math.Cos(Tenkaku * Math.Atan(A / Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2))) / 6.28318530717958)

            LENG(0, i + Sepa / 4) = n1
            WIDE(0, i + Sepa / 4) = L
        Next
        ' Second corner: the offset continues past nn with Rr*(1+sin), and the half-width shrinks
        ' back with Rr*cos.
        For i = 1 To Sepa / 4
            If RadioButton3.Checked = True Then
                n1 = aw / 2 + 3.14159265358979 * Rr / 2 + nn + 2 * Rr * 3.14159265358979 / Sepa * i
                A = aw / 2 + Rr * Math.Cos(6.28318530717958 / Sepa * i)
            Else
                n1 = (aw + 2 * Thick * 0.8) / 2 + 3.14159265358979 * Rr / 2 + (nn + 2 * Thick * 0.8) + 2 * Rr * 3.14159265358979 / Sepa * i
                A = (aw + 2 * Thick * 0.8) / 2 + Rr * Math.Cos(6.28318530717958 / Sepa * i)
            End If
            c = 0
            If Val(TxtC.Text) = 90 Then
                L = (nn + Rr * (1 + Math.Sin(6.28318530717958 / Sepa * i))) / Math.Tan(Yk)
                D = (nn + Rr * (1 + Math.Sin(6.28318530717958 / Sepa * i))) * Math.Cos(G + 1.570796326794895 - Yk)
                Dia = Lb + D * crz
                ww = Dia / 2 - Math.Sqrt(Math.Pow((Dia / 2), 2) - Math.Pow(A, 2))
            Else
                L = (nn + Rr * (1 + Math.Sin(6.28318530717958 / Sepa * i))) / Math.Tan(Yk)
                D = (nn + Rr * (1 + Math.Sin(6.28318530717958 / Sepa * i))) * Math.Cos(G + 1.570796326794895 - Yk) + L * Math.Cos(CR)
                Dia = Lb + D * crz
                If TxtC.Text <> "" Then
                    If Val(TxtC.Text) < 90 Then StepSign = 1 Else StepSign = -1
                    Do
                        c += 0.001 * StepSign
                    Loop Until Dia / 2 - c * Math.Tan(CR) - _
                            Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2)) < 0.01
                    ww = c / Math.Cos(CR)
                Else
                    Err.Number = 6
                    GoTo L1
                End If
            End If
            L = L + ww

            LENG(1, i + Sepa * 5 / 8) = n1
            WIDE(1, i + Sepa * 5 / 8) = L
            n1 = Cx + (D + c) / Math.Cos(G)
            L = n1 * Math.Sin(Tenkaku * Math.Atan(A / Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2))) / 6.28318530717958)
            n1 = n1 * Math.Cos(Tenkaku * Math.Atan(A / Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2))) / 6.28318530717958)

            LENG(0, i + Sepa * 5 / 8) = n1
            WIDE(0, i + Sepa * 5 / 8) = L
        Next
        ' Far A side: the offset is the full dx and the half-width falls to 0 over Sepa/8 steps,
        ' which ends the half outline at index Sepa.
        For i = Sepa * 3 / 8 + 1 To Sepa / 2
            If RadioButton3.Checked = True Then
                n1 = aw / 2 + nn + Rr * 3.14159265358979 + aw / Sq * (i - Sepa * 3 / 8)
                A = aw / 2 - aw / Sq * (i - Sepa * 3 / 8)
            Else
                n1 = (aw + 2 * Thick * 0.8) / 2 + (nn + 2 * Thick * 0.8) + Rr * 3.14159265358979 + (aw + 2 * Thick * 0.8) / Sq * (i - Sepa * 3 / 8)
                A = (aw + 2 * Thick * 0.8) / 2 - (aw + 2 * Thick * 0.8) / Sq * (i - Sepa * 3 / 8)
            End If
            c = 0
            If Val(TxtC.Text) = 90 Then
                L = dx / Math.Tan(Yk)
                D = dx * Math.Cos(G + 1.570796326794895 - Yk) + L * Math.Cos(CR)
                Dia = Lb + D * crz
                ww = Dia / 2 - Math.Sqrt(Math.Pow((Dia / 2), 2) - Math.Pow(A, 2))
            Else
                L = dx / Math.Tan(Yk)
                D = dx * Math.Cos(G + 1.570796326794895 - Yk) + L * Math.Cos(CR)
                Dia = Lb + D * crz
                If TxtC.Text <> "" Then
                    If Val(TxtC.Text) < 90 Then StepSign = 1 Else StepSign = -1
                    Do
                        c += 0.001 * StepSign
                    Loop Until Dia / 2 - c * Math.Tan(CR) - _
                            Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2)) < 0.01
                    ww = c / Math.Cos(CR)
                Else
                    Err.Number = 6
                    GoTo L1
                End If
            End If
            L = L + ww

            LENG(1, i + Sepa / 2) = n1
            WIDE(1, i + Sepa / 2) = L
            n1 = Cx + (D + c) / Math.Cos(G)
            L = n1 * Math.Sin(Tenkaku * Math.Atan(A / Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2))) / 6.28318530717958)
            n1 = n1 * Math.Cos(Tenkaku * Math.Atan(A / Math.Sqrt(Math.Pow(((Dia + crz * c) / 2), 2) - Math.Pow(A, 2))) / 6.28318530717958)

            LENG(0, i + Sepa / 2) = n1
            WIDE(0, i + Sepa / 2) = L
        Next
        ' The second half of the nozzle is the mirror of the first. Perimeter steps are re-added
        ' in reverse order so LENG keeps increasing, while WIDE and row 0 copy the mirrored index
        ' 2*Sepa - i.
        For i = Sepa + 1 To Sepa * 2
            LENG(1, i) = LENG(1, i - 1) + LENG(1, Sepa * 2 - i + 1) - LENG(1, Sepa * 2 - i)
            WIDE(1, i) = WIDE(1, Sepa * 2 - i)
            LENG(0, i) = LENG(0, Sepa * 2 - i)
            WIDE(0, i) = WIDE(0, Sepa * 2 - i)
        Next
        ' Shifts every nozzle length by one constant so that index 0 ends up at Ln -
        ' dx/(2*tan(Yk)). This must happen before the reversal below, which moves that value to
        ' index Sepa*2.
        c = Ln - dx / 2 / Math.Tan(Yk) - WIDE(1, 0)
        For i = 0 To Sepa * 2
            WIDE(1, i) = WIDE(1, i) + c
        Next
        ' Reverses WIDE(1) in place without touching LENG(1). Each pair i and Sepa*2 - i is
        ' swapped once, and at i=Sepa the element swaps with itself.
        For i = 0 To Sepa * 2 / 2
            c = WIDE(1, i)
            WIDE(1, i) = WIDE(1, Sepa * 2 - i)
            WIDE(1, Sepa * 2 - i) = c
        Next
        ' Trapezoid sum over the half cut-out outline, Δx times mean y, which gives the area
        ' between that outline and the x axis.
        For i = 0 To Sepa - 1
            Area1 = Area1 + (LENG(0, i + 1) - LENG(0, i)) * (WIDE(0, i) + (WIDE(0, i + 1) - WIDE(0, i)) / 2)
        Next
        ' Body area is the annular sector (R2² - R1²)*Tenkaku/2 less twice the half-hole area.
        ' With the example cone the sector alone is 37500*1.405 = 52688 mm².
        Area1 = (Ryousen2 ^ 2 - Ryousen1 ^ 2) * Tenkaku / 2 - Area1 * 2
        Area = Area1
        ' Area is set just before each WeigthCalc call and Weigth is copied right after, which
        ' keeps the body and nozzle results apart in w0 and w1.
        WeigthCalc()
        Dim w0 As Double
        w0 = Weigth
        ' Only the first half of the nozzle stretch-out is summed and then doubled, which relies
        ' on the mirroring done above.
        For i = 0 To Sepa - 1
            Area2 = Area2 + (LENG(1, i + 1) - LENG(1, i)) * (WIDE(1, i) + (WIDE(1, i + 1) - WIDE(1, i)) / 2)
        Next
        Area2 = Area2 * 2
        Area = Area2
        WeigthCalc()
        Dim w1 As Double
        w1 = Weigth
        ' The maxima cover indices 0 to Sepa of both rows and are seeded from index 0.
        For k = 0 To 1
            LENGXmax(k) = LENG(k, 0)
            WIDEXmax(k) = WIDE(k, 0)
            For i = 0 To Sepa
                If LENG(k, i) > LENGXmax(k) Then LENGXmax(k) = LENG(k, i)
                If WIDE(k, i) > WIDEXmax(k) Then WIDEXmax(k) = WIDE(k, i)
            Next
        Next
        ' Red and the extents LENGXX and WIDEXX size the preview, based on the full outer sector.
        Red = Ryousen2 * 2 / 100
        LENGXX = (Ryousen2 - Ryousen1 * Math.Cos(Tenkaku)) * 2
        WIDEXX = Ryousen2 * Math.Sin(Tenkaku) * 2
        ' Two arc boxes: a square of side 2*R2 at the origin, and a square of side 2*R1 offset by
        ' R2-R1, so both circles share the centre (R2, R2).
        Xa(0) = 0
        Ya(0) = 0
        W(0) = Ryousen2 * 2
        H(0) = Ryousen2 * 2
        Startangle(0) = 360 - Tenkaku * 180 / 3.14159265358979
        Sweepangle(0) = 360
        Xa(1) = Ryousen2 - Ryousen1
        Ya(1) = Ryousen2 - Ryousen1
        W(1) = Ryousen1 * 2
        H(1) = Ryousen1 * 2
        Startangle(1) = 360 - Tenkaku * 180 / 3.14159265358979
        Sweepangle(1) = 360

        X1(0, 0) = Ryousen2
        Y1(0, 0) = Ryousen2
        X2(0, 0) = Ryousen2 * 2
        Y2(0, 0) = Ryousen2
        X1(0, 1) = Ryousen2
        Y1(0, 1) = Ryousen2
        X2(0, 1) = Ryousen2 + Ryousen2 * Math.Cos(Tenkaku)
        Y2(0, 1) = Ryousen2 - Ryousen2 * Math.Sin(Tenkaku)
        ' Each cut-out segment is stored twice. The second copy comes from Zahyou_Kaiten, which is
        ' given the segment and Tenkaku and returns its ends in Ans1 to Ans4.
        For i = 0 To Sepa - 1
            X1(0, i + 2) = Ryousen2 + LENG(0, i)
            Y1(0, i + 2) = Y1(0, 0) - WIDE(0, i)
            X2(0, i + 2) = Ryousen2 + LENG(0, i + 1)
            Y2(0, i + 2) = Y1(0, 0) - WIDE(0, i + 1)
            Call Zahyou_Kaiten(LENG(0, i), WIDE(0, i), LENG(0, i + 1), WIDE(0, i + 1), 0, 0, Tenkaku)
            X1(0, i + Sepa + 3) = Ryousen2 + Ans1
            Y1(0, i + Sepa + 3) = Ryousen2 - Ans2
            X2(0, i + Sepa + 3) = Ryousen2 + Ans3
            Y2(0, i + Sepa + 3) = Ryousen2 - Ans4
        Next
        For i = 0 To Sepa - 1
            X1(1, i) = Ryousen2 + LENG(1, i)
            Y1(1, i) = Y1(0, 0) - WIDE(1, i)
            X2(1, i) = Ryousen2 + LENG(1, i + 1)
            Y2(1, i) = Y1(0, 0) - WIDE(1, i + 1)
        Next
        ' After the loop i equals Sepa, so X1(1, i) and Y1(1, Sepa) address the same slot. The
        ' next four entries draw the end line, the centre line, the start line and the base line
        ' of the nozzle pattern.
        X1(1, i) = Ryousen2 + LENG(1, Sepa)
        Y1(1, Sepa) = Y1(0, 0)
        X2(1, i) = Ryousen2 + LENG(1, Sepa)
        Y2(1, Sepa) = Y1(0, 0) - WIDE(1, i)
        X1(1, i + 1) = Ryousen2 + (LENG(1, Sepa) - LENG(1, 0)) / 2
        Y1(1, i + 1) = Y1(0, 0)
        X2(1, i + 1) = Ryousen2 + (LENG(1, Sepa) - LENG(1, 0)) / 2
        Y2(1, i + 1) = Y1(0, 0) - WIDE(1, Int(Sepa / 2))
        X1(1, i + 2) = Ryousen2 + 0
        Y1(1, i + 2) = Y1(0, 0)
        X2(1, i + 2) = Ryousen2 + 0
        Y2(1, i + 2) = Y1(0, 0) - WIDE(1, 0)
        X1(1, i + 3) = Ryousen2 + 0
        Y1(1, i + 3) = Y1(0, 0)
        X2(1, i + 3) = Ryousen2 + LENG(1, Sepa)
        Y2(1, i + 3) = Y1(0, 0)
        ' For a near cylinder the two radial sector lines are copied into row 1 and ArcCount
        ' becomes -1; otherwise ArcCount is 1.
        If BBB > (AAA - 0.1) Then
            X1(1, Sepa + 4) = X1(0, 0)
            Y1(1, Sepa + 4) = Y1(0, 0)
            X2(1, Sepa + 4) = X1(0, 1)
            Y2(1, Sepa + 4) = Y1(0, 1)

            X1(1, Sepa + 5) = X2(0, 0)
            Y1(1, Sepa + 5) = Y2(0, 0)
            X2(1, Sepa + 5) = X2(0, 1)
            Y2(1, Sepa + 5) = Y2(0, 1)

            ArcCount = -1
            PicCount = 1
            LineCount = Sepa * 2 + 3
        Else
            ArcCount = 1
            PicCount = 1
            LineCount = Sepa * 2 + 3

        End If
        ' A negative square-root argument anywhere in the loops turns Area1 into NaN. This check
        ' stops the run before any file is written.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo L1
        End If
        ' BANKIN.TMP receives the inputs, the derived dimensions and both coordinate lists as
        ' tab-aligned text.
        FileOpen(1, Pathf + "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　ﾉｽﾞﾙ付円錐_6展開データ（同芯）　＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.口径     mm              D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径     mm              D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.高さ     mm               H= " & TxtH.Text)
        PrintLine(1, TAB(20), "4.ﾉｽﾞﾙ位置 mm               h= " & TxtX.Text)
        PrintLine(1, TAB(20), "5.ﾉｽﾞﾙ角度 °               C= " & TxtC.Text)
        PrintLine(1, TAB(20), "6.ﾉｽﾞﾙ口径 mm               A= " & TxtA.Text)
        PrintLine(1, TAB(20), "7.ﾉｽﾞﾙ口径 mm               B= " & TxtB.Text)
        PrintLine(1, TAB(20), "8.角丸み半径 mm             R= " & TxtR.Text)
        PrintLine(1, TAB(20), "8.ﾉｽﾞﾙ長さ mm               L= " & TxtL.Text)
        PrintLine(1, TAB(20), "9.口径分割数 mm             S= " & TxtS.Text)
        PrintLine(1, TAB(20), "10.板厚     mm              t= " & TxtT.Text)
        Print(1, TAB(20), "11.型紙用途                  ")
        If RadioButton3.Checked = True Then
            PrintLine(1, "[平板]")
        Else
            PrintLine(1, "[円筒]")
        End If
        ' Areas are divided by 100 to turn mm² into cm², and weights by 1000.
        PrintLine(1, TAB(20), "・本体展開面積 cm2      Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(w0 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・ﾉｽﾞﾙ展開面積 cm2      Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(w1 / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・半径     mm　            R1= " & Format(Ryousen1, "####0.0"))
        PrintLine(1, TAB(20), "・半径     mm　            R2= " & Format(Ryousen2, "####0.0"))
        PrintLine(1, TAB(20), "・展開角　°               EC= " & Format(Tenkaku * 180 / 3.14159265358979, "####0.0"))
        PrintLine(1, TAB(20), "・展開端点_X座標 mm        Xz= " & Format(hh, "####0.0"))
        PrintLine(1, TAB(20), "・弦長さ   mm              L1= " & Format(Stcd1, "####0.0"))
        PrintLine(1, TAB(20), "・弦長さ   mm              L2= " & Format(Stcd2, "####0.0"))
        PrintLine(1, TAB(20), "・円弧長さ mm             LR1= " & Format(Lr1, "####0.0"))
        PrintLine(1, TAB(20), "・円弧長さ mm             LR2= " & Format(Lr2, "####0.0"))
        For k = 0 To 1
            If k = 0 Then
                PrintLine(1, TAB(20), "・本体側展開図Ｘ，Ｙ座標 mm")
                ' The body list prints indices 0 to Sepa and the nozzle list prints 0 to Sepa*2.
                For i = 0 To Sepa
                    Print(1, TAB(20), Str(i))
                    PrintLine(1, TAB(30), Format(LENG(k, i), "####0.0"), TAB(50), Format(WIDE(k, i), "####0.0"))
                Next
            Else
                PrintLine(1, TAB(20), "・ﾉｽﾞﾙ側展開図Ｘ，Ｙ座標 mm")
                For i = 0 To Sepa * 2
                    Print(1, TAB(20), Str(i))
                    PrintLine(1, TAB(30), Format(LENG(k, i), "####0.0"), TAB(50), Format(WIDE(k, i), "####0.0"))
                Next
            End If
        Next
        FileClose(1)
        ' CC = 1 is what later lets Button3_Click draw instead of calling CalCheck.
        Call Print_C()
        CC = 1
        ' SAVE.TMP holds the form name, the values 2 and 11, and the two radio pairs as 1/0 flags.
        ' It then holds index/value pairs 0 to 10 that match the cases in FEnen14_Activated.
        FileOpen(1, Pathf + "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEnen14")
        PrintLine(1, 2)
        PrintLine(1, 11)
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
        PrintLine(1, TxtD1.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtD2.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtH.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtX.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtC.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtA.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtB.Text)
        PrintLine(1, 7)
        PrintLine(1, TxtR.Text)
        PrintLine(1, 8)
        PrintLine(1, TxtL.Text)
        PrintLine(1, 9)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 10)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        'In Case of No Error
        File_S = 1
        Exit Sub

        'In Case of Error
L1:     Err_Message(Err.Number)
        ' Focus returns to the first input after any failure.
        TxtD1.Focus()
    End Sub
    ''' <summary>
    ''' Writes DXF output from the arrays left by Button1_Click. It draws the body layer (cut-out,
    ''' rim arcs and a polyline built by intersecting consecutive segment lines), then the nozzle
    ''' layer with its own polyline and a closing box ToolPass beyond it.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo L0
        Dim i, k As Short
        Call DOut_Check()
        ' DOut_Check leaves Flagp at 0 to cancel the export.
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If
        ' ReDim discards the arc-box values Button1_Click stored in Xa and Ya. The names are
        ' reused here for the ends of the outline segments.
        ReDim Xa(Sepa)
        ReDim Xb(Sepa)
        ReDim Ya(Sepa)
        ReDim Yb(Sepa)

        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"
        For i = 0 To Sepa - 1
            X1t = LENG(0, i)
            Y1t = WIDE(0, i)
            X2t = LENG(0, i + 1)
            Y2t = WIDE(0, i + 1)
            Xa(i) = X1t
            Ya(i) = Y1t
            Xa(i + 1) = X2t
            Ya(i + 1) = Y2t
            ' Every body entity is shifted left by Ryousen1, which puts the apex at (-Ryousen1, 0)
            ' as used by the arcs below.
            Call DXF_Line(Layer, X1t - Ryousen1, Y1t, X2t - Ryousen1, Y2t)
            ' Each DXF_Katamuki call leaves Aconst and Bconst. They are read back below as the
            ' line y = Ac·x + Bc for that segment, at column i+1 so that column 0 can hold the
            ' lead-in line.
            Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            Ac(0, i + 1) = Aconst
            Bc(0, i + 1) = Bconst
            Call Zahyou_Kaiten(LENG(0, i), WIDE(0, i), LENG(0, i + 1), WIDE(0, i + 1), 0, 0, Tenkaku)
            Call DXF_Line(Layer, Ans1 - Ryousen1, Ans2, Ans3 - Ryousen1, Ans4)
            Xb(i) = Ans1
            Yb(i) = Ans2
            Xb(i + 1) = Ans3
            Yb(i + 1) = Ans4
            Call DXF_Katamuki_1(Ans1, Ans2, Ans3, Ans4)
            Ac(1, i + 1) = Aconst
            Bc(1, i + 1) = Bconst
        Next
        ' Columns 0 and Sepa+1 of row 0 hold the lines from the inner rim to the first cut-out
        ' point and from the last point to the outer rim.
        X1t = Ryousen1
        Y1t = 0
        X2t = Xa(0)
        Y2t = Ya(0)
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, 0) = Aconst
        Bc(0, 0) = Bconst
        X1t = Xa(Sepa)
        Y1t = Ya(Sepa)
        X2t = Ryousen2
        Y2t = 0
        Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
        Ac(0, Sepa + 1) = Aconst
        Bc(0, Sepa + 1) = Bconst
        ' This is the x where the circle of radius R1 - ToolPass meets a line ToolPass from the x
        ' axis. For example, R1=111.8 and ToolPass=5 give √(106.8² - 25) = 106.68.
        HLENG(0, 0) = Math.Sqrt(Math.Pow((Ryousen1 - ToolPass), 2) - Math.Pow(ToolPass, 2))
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)
        ' Each corner is the intersection of consecutive lines, x = (Bc₂ - Bc₁)/(Ac₁ - Ac₂),
        ' giving Sepa+1 corners between the two end points.
        For i = 0 To Sepa
            HLENG(0, i + 1) = (Bc(0, i + 1) - Bc(0, i)) / (Ac(0, i) - Ac(0, i + 1))
            HWIDE(0, i + 1) = Ac(0, i) * HLENG(0, i + 1) + Bc(0, i)
        Next
        ' The outer end uses the circle of radius R2 + ToolPass, on the far side of the outer rim.
        HLENG(0, Sepa + 2) = Math.Sqrt(Math.Pow((Ryousen2 + ToolPass), 2) - Math.Pow(ToolPass, 2))
        HWIDE(0, Sepa + 2) = Ac(0, Sepa + 1) * HLENG(0, Sepa + 2) + Bc(0, Sepa + 1)
        ' The same lead-in and lead-out lines for the copy along the second sector edge, whose rim
        ' points lie at angle Tenkaku.
        X1t = Ryousen1 * Math.Cos(Tenkaku)
        Y1t = Ryousen1 * Math.Sin(Tenkaku)
        X2t = Xb(0)
        Y2t = Yb(0)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(1, 0) = Aconst
        Bc(1, 0) = Bconst
        X1t = Xb(Sepa)
        Y1t = Yb(Sepa)
        X2t = Ryousen2 * Math.Cos(Tenkaku)
        Y2t = Ryousen2 * Math.Sin(Tenkaku)
        Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
        Ac(1, Sepa + 1) = Aconst
        Bc(1, Sepa + 1) = Bconst
        ' The line y = tan(T)·x + ToolPass/cos(T) is parallel to the second sector edge and lies
        ' ToolPass from the apex, because |b|/√(1+a²) = ToolPass.
        Acc = Math.Tan(Tenkaku)
        Bcc = ToolPass / Math.Cos(Tenkaku)
        ' Substituting the line into x² + y² = r² gives (1+a²)x² + 2ab·x + b² - r² = 0. When
        ' Tenkaku lies between 90° and 270° the wanted point has negative x, so the minus root is
        ' taken.
        If Tenkaku > 1.570796326794895 And Tenkaku < 4.712388980384685 Then
            HLENG(1, 0) = (-2 * Acc * Bcc - Math.Sqrt(Math.Pow((2 * Acc * Bcc), 2) - _
                                                    4 * (1 + Math.Pow(Acc, 2)) *
                                                    (Math.Pow(Bcc, 2) - Math.Pow((Ryousen1 - ToolPass), 2)))) / _
                                                    (2 * (1 + Math.Pow(Acc, 2)))

        Else
            HLENG(1, 0) = (-2 * Acc * Bcc + Math.Sqrt(Math.Pow((2 * Acc * Bcc), 2) - _
                                                    4 * (1 + Math.Pow(Acc, 2)) *
                                                    (Math.Pow(Bcc, 2) - Math.Pow((Ryousen1 - ToolPass), 2)))) / _
                                                    (2 * (1 + Math.Pow(Acc, 2)))
        End If
        HWIDE(1, 0) = Acc * HLENG(1, 0) + Bcc
        For i = 0 To Sepa
            HLENG(1, i + 1) = (Bc(1, i + 1) - Bc(1, i)) / (Ac(1, i) - Ac(1, i + 1))
            HWIDE(1, i + 1) = Ac(1, i) * HLENG(1, i + 1) + Bc(1, i)
        Next
        If Tenkaku > 1.570796326794895 And Tenkaku < 4.712388980384685 Then
            HLENG(1, Sepa + 2) = (-2 * Acc * Bcc - Math.Sqrt(Math.Pow((2 * Acc * Bcc), 2) - _
                                                    4 * (1 + Math.Pow(Acc, 2)) *
                                                    (Math.Pow(Bcc, 2) - Math.Pow((Ryousen2 + ToolPass), 2)))) / _
                                                    (2 * (1 + Math.Pow(Acc, 2)))
        Else
            HLENG(1, Sepa + 2) = (-2 * Acc * Bcc + Math.Sqrt(Math.Pow((2 * Acc * Bcc), 2) - _
                                                    4 * (1 + Math.Pow(Acc, 2)) *
                                                    (Math.Pow(Bcc, 2) - Math.Pow((Ryousen2 + ToolPass), 2)))) / _
                                                    (2 * (1 + Math.Pow(Acc, 2)))
        End If
        HWIDE(1, Sepa + 2) = Acc * HLENG(1, Sepa + 2) + Bcc
        ' Both polylines run through indices 0 to Sepa+2 and share the Ryousen1 shift with the
        ' outline.
        For k = 0 To 1
            For i = 0 To Sepa + 1
                X1t = HLENG(k, i)
                Y1t = HWIDE(k, i)
                X2t = HLENG(k, i + 1)
                Y2t = HWIDE(k, i + 1)
                Call DXF_Line_p(Layer, X1t - Ryousen1, Y1t, X2t - Ryousen1, Y2t)
            Next
        Next
        ' Inner and outer rim arcs are centred on the shifted apex and run from 0 to the sector
        ' angle in degrees.
        X = -Ryousen1 : Y = 0
        r = Ryousen1 : S = 0 : A = Tenkaku * 180 / 3.14159265358979
        Call DXF_Arc(Layer, X, Y, r, S, A)

        X = -Ryousen1 : Y = 0
        r = Ryousen2 : S = 0 : A = Tenkaku * 180 / 3.14159265358979
        Call DXF_Arc(Layer, X, Y, r, S, A)

        X1t = -Ryousen1
        Y1t = 0
        X2t = Ryousen1 - Ryousen1
        Y2t = 0
        ' The straight edge along x is split at the cut-out: plain from the inner rim to the first
        ' point, DXF_Line_d across the cut-out, and plain again to the outer rim.
        X1t = 0
        Y1t = 0
        X2t = Xa(0) - Ryousen1
        Y2t = Ya(0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = X2t
        Y1t = Y2t
        X2t = Xa(Sepa) - Ryousen1
        Y2t = 0
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = X2t
        Y1t = 0
        X2t = Ryousen2 - Ryousen1
        Y2t = 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        ' The same three-part edge along the second sector edge, using the second copy in Xb and
        ' Yb.
        X1t = -Ryousen1
        Y1t = 0
        X2t = Ryousen1 * Math.Cos(Tenkaku) - Ryousen1
        Y2t = Ryousen1 * Math.Sin(Tenkaku)
        X1t = X2t
        Y1t = Y2t
        X2t = Xb(0) - Ryousen1
        Y2t = Yb(0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = X2t
        Y1t = Y2t
        X2t = Xb(Sepa) - Ryousen1
        Y2t = Yb(Sepa)
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = X2t
        Y1t = Y2t
        X2t = Ryousen2 * Math.Cos(Tenkaku) - Ryousen1
        Y2t = Ryousen2 * Math.Sin(Tenkaku)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Dim ST, ET As Double
        ' Start angles of the offset arcs sit just below the x axis, at -atan(ToolPass/x) of each
        ' end point.
        ST = -Math.Atan(ToolPass / HLENG(0, 0)) * 180 / 3.14159265358979
        ET = -Math.Atan(ToolPass / HLENG(0, Sepa + 2)) * 180 / 3.14159265358979
        X = -Ryousen1 : Y = 0
        r = Ryousen1 - ToolPass
        ' A VB True is -1 here, so subtracting it times 180 adds 180° between 90° and 270°, and
        ' the last term adds 360° beyond 270°. This corrects atan's range: an end point at 161°
        ' has atan about -19°, and -19 + 180 = 161.
        A = Math.Atan(HWIDE(1, 0) / HLENG(1, 0)) * 180 / 3.14159265358979 - (Tenkaku < 4.712388980384685 And Tenkaku > 1.570796326794895) * 180 - (Tenkaku > 4.712388980384685) * 360
        Call DXF_Arc_p(Layer, X, Y, r, ST, A)

        X = -Ryousen1 : Y = 0
        r = Ryousen2 + ToolPass
        A = Math.Atan(HWIDE(1, Sepa + 2) / HLENG(1, Sepa + 2)) * 180 / 3.14159265358979 - (Tenkaku < 4.712388980384685 And Tenkaku > 1.570796326794895) * 180 - (Tenkaku > 4.712388980384685) * 360
        Call DXF_Arc_p(Layer, X, Y, r, ET, A)
        ' When Outp is 0 the body output is ended and DXF_Kaishi2 is called before the nozzle.
        ' Otherwise the nozzle continues in the same output.
        If Outp = 0 Then
            DXF_End()
            II = 1
            Call DXF_Kaishi2()
        End If
        II = 1
        Layer = "0-1"
        For i = 0 To Sepa * 2 - 1
            X1t = LENG(1, i)
            Y1t = WIDE(1, i)
            X2t = LENG(1, i + 1)
            Y2t = WIDE(1, i + 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            ' This reuses row 1 of Ac and Bc, overwriting the body values, so the body section has
            ' to finish first.
            Call DXF_Katamuki_1(LENG(1, i), WIDE(1, i), LENG(1, i + 1), WIDE(1, i + 1))
            Ac(1, i) = Aconst
            Bc(1, i) = Bconst
        Next
        ' A mark at the centre of the stretch-out, halfway along the perimeter.
        X1t = (LENG(1, Sepa * 2) - LENG(1, 0)) / 2
        Y1t = 0
        X2t = (LENG(1, Sepa * 2) - LENG(1, 0)) / 2
        Y2t = WIDE(1, Int(Sepa))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 0
        Y1t = 0
        X2t = 0
        Y2t = WIDE(1, 0)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(1, Sepa * 2)
        Y1t = 0
        X2t = LENG(1, Sepa * 2)
        Y2t = WIDE(1, Sepa * 2)
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 0
        Y1t = 0
        X2t = LENG(1, Sepa * 2)
        Y2t = 0
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        ' These marks sit at multiples of Sepa/8. They are the indices where the straight sides
        ' meet the corner arcs in Button1_Click's layout, mirrored for the second half.
        X1t = LENG(1, Sepa / 8) - LENG(1, 0)
        Y1t = 0
        X2t = LENG(1, Sepa / 8) - LENG(1, 0)
        Y2t = WIDE(1, Int(Sepa / 8))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(1, Sepa * 3 / 8) - LENG(1, 0)
        Y1t = 0
        X2t = LENG(1, Sepa * 3 / 8) - LENG(1, 0)
        Y2t = WIDE(1, Int(Sepa * 3 / 8))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(1, Sepa * 5 / 8) - LENG(1, 0)
        Y1t = 0
        X2t = LENG(1, Sepa * 5 / 8) - LENG(1, 0)
        Y2t = WIDE(1, Int(Sepa * 5 / 8))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(1, Sepa * 7 / 8) - LENG(1, 0)
        Y1t = 0
        X2t = LENG(1, Sepa * 7 / 8) - LENG(1, 0)
        Y2t = WIDE(1, Int(Sepa * 7 / 8))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(1, Sepa * 9 / 8) - LENG(1, 0)
        Y1t = 0
        X2t = LENG(1, Sepa * 9 / 8) - LENG(1, 0)
        Y2t = WIDE(1, Int(Sepa * 9 / 8))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(1, Sepa * 11 / 8) - LENG(1, 0)
        Y1t = 0
        X2t = LENG(1, Sepa * 11 / 8) - LENG(1, 0)
        Y2t = WIDE(1, Int(Sepa * 11 / 8))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(1, Sepa * 13 / 8) - LENG(1, 0)
        Y1t = 0
        X2t = LENG(1, Sepa * 13 / 8) - LENG(1, 0)
        Y2t = WIDE(1, Int(Sepa * 13 / 8))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = LENG(1, Sepa * 15 / 8) - LENG(1, 0)
        Y1t = 0
        X2t = LENG(1, Sepa * 15 / 8) - LENG(1, 0)
        Y2t = WIDE(1, Int(Sepa * 15 / 8))
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        'Offset

        HLENG(1, 0) = -ToolPass
        ' The nozzle polyline starts at x = -ToolPass on the first segment's line.
        HWIDE(1, 0) = Ac(1, 0) * HLENG(1, 0) + Bc(1, 0)
        For i = 0 To Sepa * 2 - 2
            ' Equal slopes or intercepts would leave no single intersection, so the point falls
            ' back to the segment's x at the previous height.
            If Bc(1, i + 1) - Bc(1, i) = 0 Or Ac(1, i) - Ac(1, i + 1) = 0 Then
                HLENG(1, i + 1) = LENG(1, i + 1)
                HWIDE(1, i + 1) = HWIDE(1, i)
            Else
                HLENG(1, i + 1) = (Bc(1, i + 1) - Bc(1, i)) / (Ac(1, i) - Ac(1, i + 1))
                HWIDE(1, i + 1) = Ac(1, i) * HLENG(1, i + 1) + Bc(1, i)
            End If
        Next
        ' The last point sits ToolPass beyond the stretch-out's end on the final segment's line.
        HLENG(1, Sepa * 2) = LENG(1, Sepa * 2) + ToolPass
        HWIDE(1, Sepa * 2) = Ac(1, Sepa * 2 - 1) * HLENG(1, Sepa * 2) + Bc(1, Sepa * 2 - 1)
        For i = 0 To Sepa * 2 - 1
            X1t = HLENG(1, i)
            Y1t = HWIDE(1, i)
            X2t = HLENG(1, i + 1)
            Y2t = HWIDE(1, i + 1)
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next
        ' Two verticals and a base line at -ToolPass close the polyline into a box around the
        ' pattern.
        X1t = -ToolPass
        Y1t = -ToolPass
        X2t = -ToolPass
        Y2t = HWIDE(1, 0)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = HLENG(1, Sepa * 2)
        Y1t = -ToolPass
        X2t = HLENG(1, Sepa * 2)
        Y2t = HWIDE(1, Sepa * 2)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = -ToolPass
        Y1t = -ToolPass
        X2t = HLENG(1, Sepa * 2)
        Y2t = -ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        ' DXFKakidashi runs after the output is ended.
        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub

L0:     Err_Message(Err.Number)
    End Sub

    Private Sub Label1_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Label1.Click
        ' The box's TabIndex and text are passed to Calc. FEnen14_Activated then writes Cald back
        ' by matching Index against literal cases, which only works while the boxes keep TabIndex
        ' values 0 to 10 in that order.
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Label3.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Label4.Click
        Index = TxtX.TabIndex
        Cald = TxtX.Text
        Call Calc()
    End Sub
    Private Sub Label7_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Label7.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Call Calc()
    End Sub
    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Label14.Click
        Index = TxtA.TabIndex
        Cald = TxtA.Text
        Call Calc()
    End Sub
    Private Sub Label12_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Label12.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub
    Private Sub Label13_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Label13.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    Private Sub FEnen14_Activated(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles MyBase.Activated
        ' Cases 11 and 12 restore the two radio pairs from Cald and Caldr.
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
                TxtX.Text = Cald
                TxtX.Focus()
            Case 4
                TxtC.Text = Cald
                TxtC.Focus()
            Case 5
                TxtA.Text = Cald
                TxtA.Focus()
            Case 6
                TxtB.Text = Cald
                TxtB.Focus()
            Case 7
                TxtR.Text = Cald
                TxtR.Focus()
            Case 8
                TxtL.Text = Cald
                TxtL.Focus()
            Case 9
                TxtS.Text = Cald
                TxtS.Focus()
            Case 10
                TxtT.Text = Cald
                TxtT.Focus()
            Case 11
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 12
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
        End Select
        ' Index 99 matches no case, so a later activation without a pending Calc changes nothing.
        Cald = "0"
        Index = 99
    End Sub

    Private Sub CheckBox1_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckStateChanged
        On Error GoTo L0
        ' The angle is atan(H / ((D2 - D1)/2)) truncated to 0.1°. For example, H=100, D1=100 and
        ' D2=200 give 63.43° and then 63.4. Flag is set first so that writing TxtC does not untick
        ' the box.
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Math.Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2)) * 180 / 3.14159265358979 * 10) / 10
            Exit Sub
        End If
        Exit Sub
' On an error the box is unticked so it does not stay on without a computed angle.
L0:     Beep()
        MsgBox("数値を入力してからチェックしてください。", MsgBoxStyle.Exclamation)
        CheckBox1.Checked = False
        TxtD1.Focus()

    End Sub

    Private Sub TxtC_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.GotFocus
        If Index = TxtC.TabIndex Then
            Index = TxtC.TabIndex
        End If
    End Sub

    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles TxtC.LostFocus
        ' The text goes to Go_Calc through the shared Atai, and whatever Go_Calc leaves in Atai is
        ' written back.
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
    End Sub
    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        ' MFlag 2 selects the hint for text boxes, 1 for labels, 4 for the check box, 5 for the
        ' picture and 9 for the form; Go_Massage returns the hint in Massage.
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtC_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC.TextChanged
        ' A change with Flag at 0 comes from outside the automatic angle calculation, so the
        ' automatic angle is switched off.
        If Flag = 0 Then CheckBox1.Checked = False
        Flag = 0
    End Sub

    Private Sub Label15_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles Label15.Click
        Index = TxtL.TabIndex
        Cald = TxtL.Text
        Call Calc()
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Call Go_Calc()
        TxtD1.Text = Atai
    End Sub
    Private Sub TxtD1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD1.TextChanged
        ' While the box is ticked, each change to a diameter or the height recomputes TxtC.
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Math.Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2)) * 180 / 3.14159265358979 * 10) / 10
        End If
    End Sub
    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text
        Call Go_Calc()
        TxtD2.Text = Atai
    End Sub
    Private Sub TxtD2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD2.TextChanged
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Math.Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2)) * 180 / 3.14159265358979 * 10) / 10
        End If
    End Sub

    Private Sub TxtH_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtH.LostFocus
        Atai = TxtH.Text
        Call Go_Calc()
        TxtH.Text = Atai
    End Sub
    Private Sub TxtH_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtH_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtH.TextChanged
        If CheckBox1.Checked = True Then
            Flag = 1
            TxtC.Text = Int(Math.Atan(Val(TxtH.Text) / ((Val(TxtD2.Text) - Val(TxtD1.Text)) / 2)) * 180 / 3.14159265358979 * 10) / 10
        End If
    End Sub
    ''' <summary>
    ''' Handles TxtA.LostFocus despite its name.
    ''' </summary>
    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        Atai = TxtA.Text
        Call Go_Calc()
        TxtA.Text = Atai
    End Sub
    ''' <summary>
    ''' Handles TxtB.LostFocus despite its name.
    ''' </summary>
    Private Sub TxtL_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtB.LostFocus
        Atai = TxtB.Text
        Call Go_Calc()
        TxtB.Text = Atai
    End Sub
    ''' <summary>
    ''' Handles TxtS.LostFocus; TxtS_LostFocus below handles the same event, so both run on each
    ''' focus loss.
    ''' </summary>
    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
    End Sub
    Private Sub TxtX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtX.LostFocus
        Atai = TxtX.Text
        Call Go_Calc()
        TxtX.Text = Atai
    End Sub
    Private Sub FEnen14_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtA.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtL_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtB.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    ''' <summary>
    ''' Handles TxtL.MouseMove despite its name.
    ''' </summary>
    Private Sub TxtS_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    ''' <summary>
    ''' Handles TxtS.MouseMove despite its name.
    ''' </summary>
    Private Sub TxtT_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtX_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtX.MouseMove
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
    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label12_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label12.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label13_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label13.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label14_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label14.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label15_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label15.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub CheckBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckBox1.MouseMove
        MFlag = 4
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    ''' <summary>
    ''' Builds a side-view sketch of the cone and nozzle in row 0 of the shared line tables and
    ''' redisplays Fk.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim An, Bn As Double
        Dim Cr, ss As Double
        Dim A0, C0, AA, BB, xr As Double

        ' Fk is hidden while the shared tables are rebuilt and shown again once they are filled.
        Fk.Hide()
        '　ﾉｽﾞﾙ付き
        Hight = Val(TxtH.Text)
        A0 = Val(TxtD1.Text)
        C0 = Val(TxtD2.Text)
        X = Val(TxtX.Text)
        Cr = Val(TxtC.Text)
        ' Angles within 0.1° of 90 or 0 are replaced by 89.9° and 0.1° in radians, keeping tan(90°
        ' - Cr), tan(Cr) and 1/sin(Cr) finite.
        If Cr > 89.9 And Cr < 90.1 Then
            Cr = 1.5690509975429008#
        ElseIf Cr > -0.1 And Cr < 0.1 Then
            Cr = 0.001745329251994328#
        Else
            Cr = Cr * 3.14159265358979 / 180
        End If
        AA = Val(TxtL.Text)
        BB = Val(TxtB.Text)
        ' Only row 0 with nine lines is allocated, which also discards any preview data from
        ' Button1_Click.
        ReDim X1(0, 8)
        ReDim X2(0, 8)
        ReDim Y1(0, 8)
        ReDim Y2(0, 8)
        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)
        ' A single arc entry with zero sweep.
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100
        Startangle(0) = 0
        Sweepangle(0) = 0
        Red = 1
        ' The scale is the larger of D2 and height over 200, or 1 when the height is 0. xr =
        ' 125*Red places the centre line.
        If Hight <> 0 Then
            If C0 > Hight Then
                Red = C0 / 200
            Else
                Red = Hight / 200
            End If
        End If
        xr = 125 * Red
        ' The two nozzle side lines have slope cot(Cr) and intercepts shifted by ±BB/(2 sin Cr),
        ' which puts them BB/2 either side of the axis through (0, Hight - X). An is perpendicular
        ' to them, and Bn puts the end line AA from that point.
        A1 = Math.Tan(1.570796326794895 - Cr)
        B1 = Hight - X + BB / 2 / Math.Sin(Cr)
        A2 = Math.Tan(1.570796326794895 - Cr)
        B2 = Hight - X - BB / 2 / Math.Sin(Cr)
        An = -Math.Tan(Cr)
        Bn = Hight - X + AA / Math.Cos(Cr)

        ' The cone wall in local coordinates passes through (0, Hight - X), so X is measured from
        ' the D1 edge, matching Button1_Click.
        A = -Hight / ((C0 - A0) / 2)
        B = Hight - X
        ' ss is the cone radius at height X, used to move the local origin onto the wall.
        ss = A0 / 2 + (C0 - A0) / 2 / Hight * X
        X1(0, 0) = xr - C0 / 2
        Y1(0, 0) = 2 * xr
        X2(0, 0) = xr + C0 / 2
        Y2(0, 0) = 2 * xr
        X1(0, 1) = xr - A0 / 2
        Y1(0, 1) = 2 * xr - Hight
        X2(0, 1) = xr + A0 / 2
        Y2(0, 1) = 2 * xr - Hight
        X1(0, 2) = xr - C0 / 2
        Y1(0, 2) = 2 * xr
        X2(0, 2) = xr - A0 / 2
        Y2(0, 2) = 2 * xr - Hight
        X1(0, 3) = xr + C0 / 2
        Y1(0, 3) = 2 * xr
        X2(0, 3) = xr + A0 / 2
        Y2(0, 3) = 2 * xr - Hight
        X1(0, 4) = (B1 - B) / (A - A1)
        Y1(0, 4) = A * X1(0, 4) + B
        X2(0, 4) = (Bn - B1) / (A1 - An)
        Y2(0, 4) = An * X2(0, 4) + Bn
        ' Moves the points by xr + ss and flips y with 2*xr - y, so screen y grows downward.
        X1(0, 4) = xr + ss + X1(0, 4)
        Y1(0, 4) = 2 * xr - Y1(0, 4)
        X2(0, 4) = xr + ss + X2(0, 4)
        Y2(0, 4) = 2 * xr - Y2(0, 4)
        X1(0, 5) = (B2 - B) / (A - A2)
        Y1(0, 5) = A * X1(0, 5) + B
        X2(0, 5) = (Bn - B2) / (A2 - An)
        Y2(0, 5) = An * X2(0, 5) + Bn
        X1(0, 5) = xr + ss + X1(0, 5)
        Y1(0, 5) = 2 * xr - Y1(0, 5)
        X2(0, 5) = xr + ss + X2(0, 5)
        Y2(0, 5) = 2 * xr - Y2(0, 5)
        X1(0, 6) = X2(0, 4)
        Y1(0, 6) = Y2(0, 4)
        X2(0, 6) = X2(0, 5)
        Y2(0, 6) = Y2(0, 5)
        X1(0, 7) = xr
        Y1(0, 7) = 2 * xr
        X2(0, 7) = xr
        Y2(0, 7) = 2 * xr - Hight
        X1(0, 8) = (X1(0, 6) + X2(0, 6)) / 2
        Y1(0, 8) = (Y1(0, 6) + Y2(0, 6)) / 2
        X2(0, 8) = (X1(0, 4) + X1(0, 5)) / 2
        Y2(0, 8) = (Y1(0, 4) + Y1(0, 5)) / 2
        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 6 : DotCounts = 8

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Clicking the picture rebuilds and shows the sketch from the current entries.
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Same Go_Calc round trip as the other boxes, for the thickness box.
    ''' </summary>
    Private Sub TxtT_LostFocus1(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub
    Private Sub TxtT_MouseMove1(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label9.Click
        ' Label9 sends TxtB and Label10 sends TxtR to Calc; they match cases 6 and 7 in
        ' FEnen14_Activated.
        Index = TxtB.TabIndex
        Cald = TxtB.Text
        Call Calc()
    End Sub
    Private Sub Label10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtR.TabIndex
        Cald = TxtR.Text
        Call Calc()
    End Sub
    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtR_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label9_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label9.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        ' Scheck holds the division count for TxtS_Check_Kaku.
        Scheck = Val(TxtS.Text)
        Call TxtS_Check_Kaku()
        ' Scheck is read after TxtS_Check_Kaku, and a zero, an empty box too, restores the
        ' default TxtSg.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

End Class
