''' <summary>
''' Form that takes seven dimensions (A, B, C, D, H, M, N) and a thickness, adjusts them for the
''' thickness, and lays out a flat pattern of 11 points and 17 segments in shared module-level
''' arrays, which it then reports, saves and exports as DXF. Button1 must run first: it fills XX/YY,
''' the segment arrays and the edge lengths, writes BANKIN.TMP and SAVE.TMP, and sets CC to 1, while
''' Button3 returns through CalCheck while CC is 0 and otherwise exports those same XX/YY points.
''' Label clicks hand a box's text to Calc through the shared Index and Cald, and Activated writes
''' Cald back into the box that Index names. LostFocus handlers pass box text through Atai and
''' Go_Calc, mouse moves set MFlag for Go_Massage, and the picture click builds a preview of the
''' entered shape in KEIJYOU.
''' </summary>
Public Class FKakuer

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Any runtime error jumps to ErrorHandler, which reports Err.Number and puts focus back on
        ' TxtA.
        On Error GoTo ErrorHandler
        ' Resizing clears the shared arrays, so no points or segments from an earlier run survive;
        ' 11 points (0..10) and 17 segments (0..16) are the exact sizes filled below.
        ReDim Ac(0, 10), Bc(0, 10), HXX(0, 10), HYY(0, 10), XX(0, 10), YY(0, 10)
        ReDim X1(0, 16), Y1(0, 16), X2(0, 16), Y2(0, 16)
        Area = 0
        Dim XA_ As Double, XB As Double, XC As Double, XD As Double
        Dim YA_ As Double, YC As Double
        Dim I As Short
        Dim XO As Double
        Dim XXX As Double
        Dim YYY As Double
        Dim Long_(9) As Double
        ' A single zero-sized arc entry is set up, but ArcCount is set to 0 further down.
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)

        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        Thick = Val(TxtT.Text)

        ' The two options shift the entered sizes in opposite directions: with option 1 each size
        ' A..D loses 1.6*T and M, N gain 0.8*T; otherwise A..D gain 0.4*T and M, N lose 0.2*T. For
        ' example, with T = 1 and A = 300 the working value is 298.4 or 300.4.
        If RadioButton1.Checked Then
            XA_ = Val(TxtA.Text) - 0.8 * 2 * Thick
            XB = Val(TxtB.Text) - 0.8 * 2 * Thick
            XC = Val(TxtC.Text) - 0.8 * 2 * Thick
            XD = Val(TxtD.Text) - 0.8 * 2 * Thick
            Hight = Val(TxtH.Text)
            YA_ = Val(TxtM.Text) + 0.8 * Thick
            YC = Val(TxtN.Text) + 0.8 * Thick
        Else
            XA_ = Val(TxtA.Text) + 0.2 * 2 * Thick
            XB = Val(TxtB.Text) + 0.2 * 2 * Thick
            XC = Val(TxtC.Text) + 0.2 * 2 * Thick
            XD = Val(TxtD.Text) + 0.2 * 2 * Thick
            Hight = Val(TxtH.Text)
            YA_ = Val(TxtM.Text) - 0.2 * Thick
            YC = Val(TxtN.Text) - 0.2 * Thick
        End If

        ' Each Long_ entry is a 3D distance: the height H combined with two horizontal offsets
        ' built from the adjusted sizes. Even indices and odd indices are paired up in the layout
        ' loop below, and Long_(8) repeats the formula of Long_(0).
        Long_(0) = Math.Sqrt(Math.Pow(Hight, 2) + _
                   (Math.Pow(YA_, 2) + Math.Pow(XD + YC - XB, 2)))
        Long_(2) = Math.Sqrt(Math.Pow(Hight, 2) + _
                   (Math.Pow(YA_ + XC - XA_, 2) + Math.Pow(XD + YC - XB, 2)))
        Long_(4) = Math.Sqrt(Math.Pow(Hight, 2) + _
                   (Math.Pow(YA_ + XC - XA_, 2) + Math.Pow(YC, 2)))
        Long_(6) = Math.Sqrt(Math.Pow(Hight, 2) + _
                   (Math.Pow(YA_, 2) + Math.Pow(YC, 2)))

        Long_(1) = Math.Sqrt(Math.Pow(Hight, 2) + _
                   (Math.Pow(YA_ + XC, 2) + Math.Pow(XD + YC - XB, 2)))
        Long_(3) = Math.Sqrt(Math.Pow(Hight, 2) + _
                   (Math.Pow(YA_ + XC - XA_, 2) + Math.Pow(XB - YC, 2)))
        Long_(5) = Math.Sqrt(Math.Pow(Hight, 2) + _
                   (Math.Pow(XA_ - YA_, 2) + Math.Pow(YC, 2)))
        Long_(7) = Math.Sqrt(Math.Pow(Hight, 2) + _
                 (Math.Pow(XD + YC, 2) + Math.Pow(YA_, 2)))

        Long_(8) = Math.Sqrt(Math.Pow(Hight, 2) + _
                   (Math.Pow(YA_, 2) + Math.Pow(XD + YC - XB, 2)))

        XX(0, 0) = 0
        YY(0, 0) = 0

        XX(0, 1) = Long_(0)
        YY(0, 1) = 0

        ' Point 2 is placed at the origin, the same place as point 0. Ans1/Ans2 become point 3,
        ' Ans4 starts the Area total, and Ans3 is carried in XXX into the next call.
        Zahyou_Keisan2(Long_(0), Long_(1), XC, 0, 0, 0)
        XX(0, 2) = 0
        YY(0, 2) = 0

        XX(0, 3) = Ans1
        YY(0, 3) = Ans2
        Area = Ans4
        XXX = Ans3


        For I = 1 To 8 Step 2
            ' Passes 1 and 5 use the adjusted A and D; passes 3 and 7 use B and C.
            Select Case I
                Case 1, 5
                    XO = XA_
                    YYY = XD
                Case 3, 7
                    XO = XB
                    YYY = XC
            End Select
            Zahyou_Keisan1(Long_(I), Long_(I + 1), XO, XXX, XX(0, I + 2), YY(0, I + 2))
            XX(0, I + 3) = Ans1
            YY(0, I + 3) = Ans2
            Area = Area + Ans4
            XXX = Ans3
            If I <> 7 Then
                Zahyou_Keisan2(Long_(I + 1), Long_(I + 2), YYY, XXX, XX(0, I + 3), YY(0, I + 3))
                XX(0, I + 4) = Ans1
                YY(0, I + 4) = Ans2
                Area = Area + Ans4
                XXX = Ans3
            End If
        Next I

        'WEIGHT CALCULATION
        Call WeigthCalc()

        ' Point 0 is the origin, so the minimum can never stay at the 2000/1000 seeds and the
        ' maximum is at least 0.
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000
        For I = 0 To 10
            If XX(0, I) > XMAX Then
                XMAX = XX(0, I)
            End If
            If YY(0, I) > YMAX Then
                YMAX = YY(0, I)
            End If
            If XX(0, I) < XMIN Then
                XMIN = XX(0, I)
            End If
            If YY(0, I) < YMIN Then
                YMIN = YY(0, I)
            End If
        Next I
        ' The extents include a 5-unit margin, and the shift below moves the lowest point to 5 on
        ' each axis.
        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5
        For I = 0 To 10
            XX(0, I) = XX(0, I) - XMIN + 5
            YY(0, I) = YY(0, I) - YMIN + 5
        Next I
        REDX = LENGXX / 100
        REDY = WIDEXX / 100

        ' The scale Red is the larger extent divided by 100. For example, extents of 805 by 405
        ' give REDX 8.05 and REDY 4.05, so Red = 8.05.
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        ' The segment list joins points 0-1, 2-3 and 1-3, then two segments per loop pass.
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

        For I = 1 To 8 Step 2
            X1(0, I + 2) = XX(0, I + 2)
            Y1(0, I + 2) = YY(0, I + 2)
            X2(0, I + 2) = XX(0, I + 3)
            Y2(0, I + 2) = YY(0, I + 3)
            X1(0, I + 3) = XX(0, I + 1)
            Y1(0, I + 3) = YY(0, I + 1)
            X2(0, I + 3) = XX(0, I + 3)
            Y2(0, I + 3) = YY(0, I + 3)

            If I <> 7 Then
                X1(0, 8 + I + 2) = XX(0, I + 3)
                Y1(0, 8 + I + 2) = YY(0, I + 3)
                X2(0, 8 + I + 2) = XX(0, I + 4)
                Y2(0, 8 + I + 2) = YY(0, I + 4)
                X1(0, 8 + I + 3) = XX(0, I + 2)
                Y1(0, 8 + I + 3) = YY(0, I + 2)
                X2(0, 8 + I + 3) = XX(0, I + 4)
                Y2(0, 8 + I + 3) = YY(0, I + 4)
            End If
        Next I

        ArcCount = 0
        PicCount = 0
        ' LineCount is the last segment index, 16, not the number of segments.
        LineCount = 16

        'ERR.CHK
        If Area = 0 Then
            Err.Number = 6
        Else

            'PRINT OUT
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊　角エルボ展開データ　＊＊")
            PrintLine(1)
            PrintLine(1, TAB(20), "1.口径  mm                  A= " & TxtA.Text)
            PrintLine(1, TAB(20), "2.口径  mm                  B= " & TxtB.Text)
            PrintLine(1, TAB(20), "3.口径  mm                  C= " & TxtC.Text)
            PrintLine(1, TAB(20), "4.口径  mm                  D= " & TxtD.Text)
            PrintLine(1, TAB(20), "5.高さ  mm                  H= " & TxtH.Text)
            PrintLine(1, TAB(20), "6.ズレ  mm                  M= " & TxtM.Text)
            PrintLine(1, TAB(20), "7.ズレ　mm          　　    N= " & TxtN.Text)
            ' Area is divided by 100 for the cm2 column, and Weigth (set by WeigthCalc) is divided
            ' by 1000 for the kg column.
            PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & _
                               Format(Area / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & _
                                Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1)
            PrintLine(1, TAB(20), "・稜線長さ")
            PrintLine(1, TAB(20), " No. L (mm)")
            ' Prints the nine edge lengths Long_(0) to Long_(8), each with its index.
            For I = 0 To 8
                Print(1, TAB(20), Format(I, "##0"))
                PrintLine(1, TAB(50), Format(Long_(I), "####0.0"))
            Next I
            FileClose(1)
            Call Print_C()
            ' CC = 1 is the flag Button3 checks before it will export.
            CC = 1

            'SAVE
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
            ' Each value is written after its index number, and the indices 0 to 7 match the Case
            ' numbers in FKakuer_Activated that select TxtA to TxtT. The two option flags are
            ' written first as the pair 1,0 or 0,1.
            PrintLine(1, "FKakuer")
            PrintLine(1, 1)
            PrintLine(1, 8)
            If RadioButton1.Checked Then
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
            PrintLine(1, TxtC.Text)
            PrintLine(1, 3)
            PrintLine(1, TxtD.Text)
            PrintLine(1, 4)
            PrintLine(1, TxtH.Text)
            PrintLine(1, 5)
            PrintLine(1, TxtM.Text)
            PrintLine(1, 6)
            PrintLine(1, TxtN.Text)
            PrintLine(1, 7)
            PrintLine(1, TxtT.Text)
            FileClose(1)
            File_S = 1
            Exit Sub
        End If
ErrorHandler:
        Call Err_Message(Err.Number)
        TxtA.Focus()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        On Error GoTo ErrorHandler
        ' DOut_Check must leave Flagp nonzero, or the export stops here.
        Call DOut_Check()
        If Flagp = 0 Then
            Exit Sub
        End If

        ' CC is 0 until Button1 has finished, so XX/YY would otherwise hold no computed points.
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If


        Call Start()

        II = 0
        Call DXF_Kaishi()
        Dim I As Short
        Layer = "0-0"
        ' Each solid edge is drawn and then passed to a slope routine, whose Aconst and Bconst are
        ' stored in Ac/Bc. The code below treats them as y = Ac*x + Bc.
        DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Ac(0, 0) = Aconst
        Bc(0, 0) = Bconst

        DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))
        DXF_Line(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        DXF_Katamuki_2(XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Ac(0, 1) = Aconst
        Bc(0, 1) = Bconst

        For I = 1 To 8 Step 2
            If I <> 7 Then
                DXF_Line_d(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
            Else
                DXF_Line(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
                DXF_Katamuki_2(XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
                Ac(0, 5) = Aconst
                Bc(0, 5) = Bconst
            End If
            DXF_Line(Layer, XX(0, I + 1), YY(0, I + 1), XX(0, I + 3), YY(0, I + 3))
            DXF_Katamuki_1(XX(0, I + 1), YY(0, I + 1), XX(0, I + 3), YY(0, I + 3))
            Ac(0, 9 - Int(I / 2)) = Aconst
            Bc(0, 9 - Int(I / 2)) = Bconst
            If I < 6 Then
                DXF_Line_d(Layer, XX(0, I + 3), YY(0, I + 3), XX(0, I + 4), YY(0, I + 4))
                DXF_Line(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 4), YY(0, I + 4))
                DXF_Katamuki_2(XX(0, I + 2), YY(0, I + 2), XX(0, I + 4), YY(0, I + 4))
                Ac(0, Int(I / 2 + 2)) = Aconst
                Bc(0, Int(I / 2 + 2)) = Bconst
            End If
        Next I

        HXX(0, 0) = (Bc(0, 0) - Bc(0, 9)) / (Ac(0, 9) - Ac(0, 0))
        HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)
        For I = 0 To 8
            ' In VB the comparison gives True = -1 in arithmetic. When two slopes are equal, the
            ' denominator becomes 0 - (-1)*1e-8 = 1e-8 instead of zero, and otherwise the added
            ' term is 0. Parallel lines therefore give a very large x instead of a division by
            ' zero.
            HXX(0, I + 1) = (Bc(0, I + 1) - Bc(0, I)) / (Ac(0, I) - Ac(0, I + 1) - _
                            (Ac(0, I) - Ac(0, I + 1) = 0) * 0.00000001#)
            HYY(0, I + 1) = Ac(0, I + 1) * HXX(0, I + 1) + Bc(0, I + 1)
        Next I

        ' The ten corners HXX/HYY are joined in order, and the last line below closes the loop
        ' back to corner 0.
        For I = 0 To 8
            DXF_Line_p(Layer, HXX(0, I), HYY(0, I), HXX(0, I + 1), HYY(0, I + 1))
        Next I

        DXF_Line_p(Layer, HXX(0, 9), HYY(0, 9), HXX(0, 0), HYY(0, 0))

        Call DXF_End()

        Call DXFKakidashi()

        Exit Sub
ErrorHandler:
        Call Err_Message(Err.Number)
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' The label handlers pass the box's TabIndex as Index, so each box's TabIndex must equal
        ' its Case number in FKakuer_Activated for the value from Calc to come back into the same
        ' box.
        Index = TxtA.TabIndex
        Cald = TxtA.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtB.TabIndex
        Cald = TxtB.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label11.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtM.TabIndex
        Cald = TxtM.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtN.TabIndex
        Cald = TxtN.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    Private Sub FKakuer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The image path is built from the shared Path and is relative to it.
        PictureBox1.Image = Image.FromFile(Path & "manual/kakuer.gif")
        TxtT.Text = TxtTg
    End Sub

    Private Sub FKakuer_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' When the form is activated again, Cald is written into the box that Index selects. Case
        ' 8 sets the option buttons from Cald and Caldr.
        Select Case Index
            Case 0
                TxtA.Text = Cald
                TxtA.Focus()
            Case 1
                TxtB.Text = Cald
                TxtB.Focus()
            Case 2
                TxtC.Text = Cald
                TxtC.Focus()
            Case 3
                TxtD.Text = Cald
                TxtD.Focus()
            Case 4
                TxtH.Text = Cald
                TxtH.Focus()
            Case 5
                TxtM.Text = Cald
                TxtM.Focus()
            Case 6
                TxtN.Text = Cald
                TxtN.Focus()
            Case 7
                TxtT.Text = Cald
                TxtT.Focus()
            Case 8
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select
        ' Index 99 matches no case, so later activations leave every box unchanged until a label
        ' click sets Index again.
        Cald = "0"
        Index = 99
    End Sub

    Private Sub TxtA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtA.LostFocus
        ' The text goes through the shared Atai, and whatever Go_Calc leaves in Atai replaces the
        ' box text.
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

    Private Sub TxtM_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtM.LostFocus
        Atai = TxtM.Text
        Call Go_Calc()
        TxtM.Text = Atai
    End Sub

    Private Sub TxtN_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtN.LostFocus
        Atai = TxtN.Text
        Call Go_Calc()
        TxtN.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub FKakuer_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MFlag picks the message Go_Massage puts in Massage: 9 for the form, 2 for input boxes, 1
        ' for labels and 5 for the picture.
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

    Private Sub TxtN_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtN.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtM_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtM.MouseMove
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

    ''' <summary>
    ''' Builds an 8-segment preview from the raw entered sizes without the thickness adjustment,
    ''' placing it between hiding and showing Fk.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide()

        Dim ML As Double, MS As Double

        Hight = Val(TxtH.Text)
        A = Val(TxtA.Text)
        B = Val(TxtB.Text)
        C = Val(TxtC.Text)
        D = Val(TxtD.Text)
        ML = Val(TxtM.Text)
        MS = Val(TxtN.Text)
        ReDim X1(0, 7), X2(0, 7), Y1(0, 7), Y2(0, 7)
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Dim Rr As Double, Ra As Double, Rb As Double, Ex As Double
        Red = 1
        ' Ra is the larger of M+C and A, and Rb is the larger of D+N and B. When H is 0 both stay
        ' 0, so Red and Rr become 0 as well.
        If Hight <> 0 Then
            If ML + C > A Then
                Ra = ML + C
            Else
                Ra = A
            End If
        End If
        If Hight <> 0 Then
            If D + MS > B Then
                Rb = D + MS
            Else
                Rb = B
            End If
        End If
        ' Example: A=300, C=200, M=50 gives Ra=300, and B=400, D=300, N=50 gives Rb=400. Then
        ' Red=3.5, Rr=437.5 and Ex=(Ra-Rb)/2=-50.
        Red = (Ra + Rb) / 200
        Rr = Red * 125
        Kaiten = 0
        Ex = Ra - (Ra + Rb) / 2


        Xa(0) = 0
        Ya(0) = 0
        W(0) = 100
        H(0) = 100
        Startangle(0) = 0
        Sweepangle(0) = 0

        ' Segments 0 to 3 form the first shape: a top edge of length C at y=2*Rr, a bottom edge of
        ' length A at y=2*Rr-H, and two sides joining their ends. With the example above, the top
        ' starts at x=137.5 and the bottom at 87.5.
        X1(0, 0) = Rr - Ra + ML + Ex
        Y1(0, 0) = 2 * Rr
        X2(0, 0) = X1(0, 0) + C
        Y2(0, 0) = 2 * Rr
        X1(0, 1) = Rr - Ra + Ex
        Y1(0, 1) = 2 * Rr - Hight
        X2(0, 1) = X1(0, 1) + A
        Y2(0, 1) = Y1(0, 1)
        X1(0, 2) = X1(0, 0)
        Y1(0, 2) = Y1(0, 0)
        X2(0, 2) = X1(0, 1)
        Y2(0, 2) = Y1(0, 1)
        X1(0, 3) = X2(0, 0)
        Y1(0, 3) = Y2(0, 0)
        X2(0, 3) = X2(0, 1)
        Y2(0, 3) = Y2(0, 1)
        ' Segments 4 to 7 form the second shape, aligned to the right at x=2*Rr. The bottom B ends
        ' at 2*Rr and the top D ends N short of it, so in the example the top spans 525 to 825 and
        ' the bottom 475 to 875.
        X1(0, 4) = 2 * Rr - MS - D
        Y1(0, 4) = 2 * Rr
        X2(0, 4) = X1(0, 4) + D
        Y2(0, 4) = 2 * Rr
        X1(0, 5) = 2 * Rr - B
        Y1(0, 5) = 2 * Rr - Hight
        X2(0, 5) = X1(0, 5) + B
        Y2(0, 5) = Y1(0, 5)
        X1(0, 6) = X1(0, 4)
        Y1(0, 6) = Y1(0, 4)
        X2(0, 6) = X1(0, 5)
        Y2(0, 6) = Y1(0, 5)
        X1(0, 7) = X2(0, 4)
        Y1(0, 7) = Y2(0, 4)
        X2(0, 7) = X2(0, 5)
        Y2(0, 7) = Y2(0, 5)

        ArcCount = 0
        PicCount = 0
        ' LineCount is again the last index used, 7.
        LineCount = 7
        Fk.Show()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

End Class
