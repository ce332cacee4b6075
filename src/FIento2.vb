''' <summary>
''' Unrolls the flat pattern of a transition piece joining two circles: one of diameter D2 lying at
''' height zero, and one of D1 whose centre sits L2 across and L1 up, tilted square to the line
''' joining the centres. Button1 splits both circles into S steps, measures the 2S+1 true lengths
''' between them and lays 2S triangles flat into the shared XX/YY arrays, summing Area. It then
''' writes the BANKIN.TMP report and the SAVE.TMP inputs and sets CC to 1. Button3 goes back through
''' CalCheck while CC is 0; otherwise it draws DXF from those same arrays. Label clicks pass a field
''' to Calc through Index and Cald, Activated writes it back, and clicking the picture draws a side
''' sketch in Fk.
''' </summary>
Public Class FIento2
    '　異形円筒連結───　【 　FIento2  】

    ''------------------------------　異形円筒連結_２　---------------------------
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err_Renamed
        Dim D1, D2, Dd1, Dd2, L, Thet, Dk1, Dk2, L11, L22, Set1 As Double
        Dim I As Short
        Dim AA, BB As Double
        Dim RR1, RR2 As Double

        ' Area is reset because the triangle loop only adds to it; Sepa must be read before the
        ' ReDims, since every array below is sized from it.
        Area = 0
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        Dim Dl1(Sepa * 2 + 1), Dr1(Sepa * 2 + 1) As Double
        ReDim XZa(1, Sepa + 1), YZa(1, Sepa + 1), ZZa(1, Sepa + 1)
        ReDim Ac(0, Sepa * 2 + 1), Bc(0, Sepa * 2 + 1)
        ReDim HXX(0, Sepa * 2 + 2), HYY(0, Sepa * 2 + 2)
        ReDim XX(0, Sepa * 2 + 4), YY(0, Sepa * 2 + 4)
        ReDim X1(0, Sepa * 4 + 5), Y1(0, Sepa * 4 + 5)
        ReDim X2(0, Sepa * 4 + 5), Y2(0, Sepa * 4 + 5)

        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        ' One thickness is taken off an outer diameter or added to an inner one, so both reach the
        ' mid-plate diameter: outer 306 with t=6 gives 300, and inner 294 gives 300 too.
        If RadioButton1.Checked = True Then
            D1 = Val(TxtD1.Text) - Thick
            D2 = Val(TxtD2.Text) - Thick
        Else
            D1 = Val(TxtD1.Text) + Thick
            D2 = Val(TxtD2.Text) + Thick
        End If

        AA = D1 * System.Math.PI / Sepa
        BB = D2 * System.Math.PI / Sepa
        RR1 = System.Math.PI * 2 / Sepa

        ' I=S repeats the angle of I=0, closing the ring. The top circle is centred at (L2, 0, L1)
        ' and tilted about the y-axis: with L1=400 and L2=300 the factors are 0.8 and 0.6, so
        ' point 0 lies at X=300+0.8r, Z=400−0.6r.
        For I = 0 To Sepa
            XZa(0, I) = Val(TxtL2.Text) + D1 / 2 * Math.Cos(RR1 * I) * (Val(TxtL1.Text) / Math.Sqrt((Val(TxtL1.Text)) ^ 2 + (Val(TxtL2.Text)) ^ 2))
            YZa(0, I) = D1 / 2 * Math.Sin(RR1 * I)
            ZZa(0, I) = Val(TxtL1.Text) - D1 / 2 * Math.Cos(RR1 * I) * (Val(TxtL2.Text) / Math.Sqrt((Val(TxtL1.Text)) ^ 2 + (Val(TxtL2.Text)) ^ 2))
        Next I

        ' The bottom circle lies flat at Z=0 around the origin.
        For I = 0 To Sepa
            XZa(1, I) = D2 / 2 * Math.Cos(RR1 * I)
            YZa(1, I) = D2 / 2 * Math.Sin(RR1 * I)
            ZZa(1, I) = 0
        Next I

        For I = 0 To Sepa
            ' Dl1 is only the plan (X,Y) distance; because every bottom point has Z=0, Dr1 below
            ' adds the top point's height to get the true 3D length.
            Dl1(I * 2) = Math.Sqrt((YZa(0, I) - YZa(1, I)) ^ 2 + (XZa(0, I) - XZa(1, I)) ^ 2)
            If I < Sepa Then
                Dl1(I * 2 + 1) = Math.Sqrt((YZa(0, I) - YZa(1, I + 1)) ^ 2 + (XZa(0, I) - XZa(1, I + 1)) ^ 2)
            End If
        Next I

        For I = 0 To Sepa
            Dr1(I * 2) = Math.Sqrt(Dl1(I * 2) ^ 2 + ZZa(0, I) ^ 2)
            If I < Sepa Then
                Dr1(I * 2 + 1) = Math.Sqrt(Dl1(I * 2 + 1) ^ 2 + ZZa(0, I) ^ 2)
            End If
        Next I

        ' The first generator is laid along the x-axis from the origin.
        XX(0, 0) = 0 : YY(0, 0) = 0
        XX(0, 1) = Dr1(0) : YY(0, 1) = 0

        ' Results come back in Ans1–Ans4: Ans1/Ans2 become the next point, Ans3 goes on as Thet
        ' into the next call and Ans4 is added to Area. Each call needs the previous Thet, so the
        ' call order cannot change. Zahyou_Keisan2 is given BB and Zahyou_Keisan1 is given AA.
        Call Zahyou_Keisan2(Dr1(0), Dr1(1), BB, 0, XX(0, 0), YY(0, 0))
        Thet = Ans3
        Area = Ans4
        ' Point 2 repeats the origin, so the second chain of points also starts at point 0.
        XX(0, 2) = 0 : YY(0, 2) = 0
        XX(0, 3) = Ans1 : YY(0, 3) = Ans2

        For I = 1 To Sepa * 2 Step 2
            Call Zahyou_Keisan1(Dr1(I), Dr1(I + 1), AA, Thet, XX(0, I + 2), YY(0, I + 2))
            Thet = Ans3
            Area = Area + Ans4
            XX(0, I + 3) = Ans1 : YY(0, I + 3) = Ans2
            If I < Sepa * 2 - 1 Then
                Call Zahyou_Keisan2(Dr1(I + 1), Dr1(I + 2), BB, Thet, XX(0, I + 3), YY(0, I + 3))
                Thet = Ans3
                Area = Area + Ans4
                XX(0, I + 4) = Ans1 : YY(0, I + 4) = Ans2
            End If
        Next I
        ' WeigthCalc runs only once Area holds the full sum, and before Weigth is printed.
        Call WeigthCalc()

        ' Point 0 is the origin, so these seed values are always replaced by real extremes.
        XMAX = 0 : YMAX = 0 : XMIN = 2000 : YMIN = 1000
        For I = 0 To Sepa * 2 + 2
            If XX(0, I) > XMAX Then XMAX = XX(0, I)
            If YY(0, I) > YMAX Then YMAX = YY(0, I)
            If XX(0, I) < XMIN Then XMIN = XX(0, I)
            If YY(0, I) < YMIN Then YMIN = YY(0, I)
        Next I

        ' Every point is shifted so the smallest X and Y become 5; Red is the larger extent
        ' divided by 100.
        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5

        For I = 0 To Sepa * 2 + 2
            XX(0, I) = XX(0, I) - XMIN + 5
            YY(0, I) = YY(0, I) - YMIN + 5
        Next I

        REDX = LENGXX / 100 : REDY = WIDEXX / 100
        If REDX > REDY Then Red = REDX Else Red = REDY

        ' Slots 0–2 hold the first triangle. In the loop, slot I+2 is the generator I+2→I+3 and
        ' slot I+3 is the edge I+1→I+3. Slots 2S+I+4 and 2S+I+5 hold the next generator I+3→I+4
        ' and the edge I+2→I+4.
        X1(0, 0) = XX(0, 0) : Y1(0, 0) = YY(0, 0) : X2(0, 0) = XX(0, 1) : Y2(0, 0) = YY(0, 1)
        X1(0, 1) = XX(0, 2) : Y1(0, 1) = YY(0, 2) : X2(0, 1) = XX(0, 3) : Y2(0, 1) = YY(0, 3)
        X1(0, 2) = XX(0, 1) : Y1(0, 2) = YY(0, 1) : X2(0, 2) = XX(0, 3) : Y2(0, 2) = YY(0, 3)

        For I = 1 To Sepa * 2 Step 2
            X1(0, I + 2) = XX(0, I + 2) : Y1(0, I + 2) = YY(0, I + 2) : X2(0, I + 2) = XX(0, I + 3) : Y2(0, I + 2) = YY(0, I + 3)
            X1(0, I + 3) = XX(0, I + 1) : Y1(0, I + 3) = YY(0, I + 1) : X2(0, I + 3) = XX(0, I + 3) : Y2(0, I + 3) = YY(0, I + 3)
            ' Dropping the pass at I=2S−1 matches the Zahyou_Keisan2 call that was skipped there.
            If I < Sepa * 2 - 2 Then
                X1(0, Sepa * 2 + I + 4) = XX(0, I + 3) : Y1(0, Sepa * 2 + I + 4) = YY(0, I + 3) : X2(0, Sepa * 2 + I + 4) = XX(0, I + 4) : Y2(0, Sepa * 2 + I + 4) = YY(0, I + 4)
                X1(0, Sepa * 2 + I + 5) = XX(0, I + 2) : Y1(0, Sepa * 2 + I + 5) = YY(0, I + 2) : X2(0, Sepa * 2 + I + 5) = XX(0, I + 4) : Y2(0, Sepa * 2 + I + 5) = YY(0, I + 4)
            End If
        Next I

        ArcCount = 0 : PicCount = 0 : LineCount = Sepa * 4 + 5

        ' A NaN area is sent to the handler as error 6 before any file is opened, so no report or
        ' save is written and CC is left as it was.
        If Double.IsNaN(Area) Then
            Err.Number = 6
            GoTo Err_Renamed
        End If
        'TAB関数はこの空白を移動位置を数えるときに使用する
        'うしろのPRINT#の数を忘れない
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　異径円筒連結_２展開データ　＊＊")
        PrintLine(1)
        ' Print leaves the line open so that the outer or inner note lands after D1.
        Print(1, TAB(20), "1.口径  mm                 D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径  mm                 D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.高さ  mm                 L1= " & TxtL1.Text)
        PrintLine(1, TAB(20), "4.ズレ  mm                 L2= " & TxtL2.Text)
        PrintLine(1, TAB(20), "5.口径分割数          　　  S= " & TxtS.Text)
        PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)
        ' Area is in mm², so dividing by 100 gives cm²; Weigth is divided by 1000 for kg.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・分割円弧長さ mm         DL1= " & Format(AA, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm         DL2= " & Format(BB, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), " No. L (mm)")

        ' All 2S+1 lengths Dr1(0) to Dr1(2S) are listed by index.
        For I = 0 To Sepa * 2
            Print(1, TAB(20), Format(I, "##0"))
            PrintLine(1, TAB(50), Format(Dr1(I), "####0.0"))
        Next I

        FileClose(1)
        Call Print_C()
        ' CC = 1 is what lets Button3 go past its CalCheck exit.
        CC = 1
        ' The layout is the form name, 1, the count 6, the two radio flags, then six index/value
        ' pairs 0–5 for D1, D2, L1, L2, S and t.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FIento2")
        PrintLine(1, 1)
        PrintLine(1, 6)
        If RadioButton1.Checked = True Then
            PrintLine(1, 1) : PrintLine(1, 0)
        Else
            PrintLine(1, 0) : PrintLine(1, 1)
        End If

        PrintLine(1, 0)
        PrintLine(1, TxtD1.Text)
        PrintLine(1, 1)
        PrintLine(1, TxtD2.Text)
        PrintLine(1, 2)
        PrintLine(1, TxtL1.Text)
        PrintLine(1, 3)
        PrintLine(1, TxtL2.Text)
        PrintLine(1, 4)
        PrintLine(1, TxtS.Text)
        PrintLine(1, 5)
        PrintLine(1, TxtT.Text)
        FileClose(1)
        File_S = 1
        Exit Sub '（確認用１）
Err_Renamed:
        Call Err_Message(Err.Number) : TxtD1.Focus()
    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_Renamed
        Dim I As Short
        '------------------------ DXF_データ出力 START---------------------------
        Call DOut_Check()
        ' Output is abandoned when DOut_Check leaves Flagp at 0, or when no calculation has set
        ' CC.
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then Call CalCheck() : Exit Sub


        Call Start()
        II = 0
        Call DXF_Kaishi()
        Layer = "0-0"

        ' Layer 0-0 draws the first and last generators and every boundary edge with DXF_Line, and
        ' the inner generators with DXF_Line_d. After each boundary line, the DXF_Katamuki call's
        ' Aconst/Bconst are stored in Ac/Bc.
        Call DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Call DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Ac(0, 0) = Aconst : Bc(0, 0) = Bconst
        Call DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))
        Call DXF_Line(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Call DXF_Katamuki_2(XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Ac(0, 1) = Aconst : Bc(0, 1) = Bconst

        ' Slots are filled so they run round the outline: slot 0 is the first generator, slots
        ' 1..S are edges 1→3 up to 2S−1→2S+1, slot S+1 is the last generator, and slots 2S+1 down
        ' to S+2 are edges from 2→4 up to 2S→2S+2. For S=4 that is a closed loop of 10 lines.
        For I = 1 To Sepa * 2 Step 2
            If I <> Sepa * 2 - 1 Then
                Call DXF_Line_d(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
            Else
                Call DXF_Line(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
                Call DXF_Katamuki_2(XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
                Ac(0, Sepa + 1) = Aconst : Bc(0, Sepa + 1) = Bconst
            End If
            Call DXF_Line(Layer, XX(0, I + 1), YY(0, I + 1), XX(0, I + 3), YY(0, I + 3))
            Call DXF_Katamuki_1(XX(0, I + 1), YY(0, I + 1), XX(0, I + 3), YY(0, I + 3))
            Ac(0, Sepa * 2 + 1 - Int(I / 2)) = Aconst : Bc(0, Sepa * 2 + 1 - Int(I / 2)) = Bconst
            If I < Sepa * 2 - 2 Then
                Call DXF_Line_d(Layer, XX(0, I + 3), YY(0, I + 3), XX(0, I + 4), YY(0, I + 4))
                Call DXF_Line(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 4), YY(0, I + 4))
                Call DXF_Katamuki_2(XX(0, I + 2), YY(0, I + 2), XX(0, I + 4), YY(0, I + 4))
                Ac(0, Int(I / 2 + 2)) = Aconst : Bc(0, Int(I / 2 + 2)) = Bconst
            End If
        Next I

        Layer = "0-1"

        HXX(0, 0) = (Bc(0, 0) - Bc(0, Sepa * 2 + 1)) / (Ac(0, Sepa * 2 + 1) - Ac(0, 0))
        HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)
        For I = 0 To Sepa * 2
            HXX(0, I + 1) = (Bc(0, I + 1) - Bc(0, I)) / (Ac(0, I) - Ac(0, I + 1))
            HYY(0, I + 1) = Ac(0, I + 1) * HXX(0, I + 1) + Bc(0, I + 1)
        Next I
        ' The 2S+1 segments plus the closing one form a 2S+2-sided outline on layer 0-1.
        For I = 0 To Sepa * 2
            Call DXF_Line_p(Layer, HXX(0, I), HYY(0, I), HXX(0, I + 1), HYY(0, I + 1))
        Next I
        Call DXF_Line_p(Layer, HXX(0, Sepa * 2 + 1), HYY(0, Sepa * 2 + 1), HXX(0, 0), HYY(0, 0))

        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub
Err_Renamed:
        Call Err_Message(Err.Number)
        '------------------------ DXF_データ出力 END-----------------------------
EndP:
    End Sub

    ''' <summary>
    ''' The division count and thickness start from TxtSg and TxtTg.
    ''' </summary>
    Private Sub FIento2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/iento2.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub
    ''' <summary>
    ''' Index records which field was sent to Calc, using that box's TabIndex; Activated uses it to
    ''' return Cald to the same box.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtL1.TabIndex
        Cald = TxtL1.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtL2.TabIndex
        Cald = TxtL2.Text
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
    ''' Whichever field matches Index receives Cald; case 6 instead sets both radio buttons from
    ''' Cald and Caldr.
    ''' </summary>
    Private Sub FIento2_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        Select Case Index
            Case 0
                TxtD1.Text = Cald
                TxtD1.Focus()
            Case 1
                TxtD2.Text = Cald
                TxtD2.Focus()
            Case 2
                TxtL1.Text = Cald
                TxtL1.Focus()
            Case 3
                TxtL2.Text = Cald
                TxtL2.Focus()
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
        ' Clearing Cald and setting Index to 99 means later activations match no case and change
        ' nothing.
        Cald = "0"
        Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' The text goes through Go_Calc by way of Atai and comes back in place.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' An entry that comes out as zero, an empty one too, is replaced with the default TxtSg.
        If Scheck = 0 Then TxtS.Focus() : TxtS.Text = TxtSg
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Call Go_Calc()
        TxtD1.Text = Atai
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text
        Call Go_Calc()
        TxtD2.Text = Atai
    End Sub

    Private Sub TxtL1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL1.LostFocus
        Atai = TxtL1.Text
        Call Go_Calc()
        TxtL1.Text = Atai
    End Sub
    Private Sub TxtL2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtL2.LostFocus
        Atai = TxtL2.Text
        Call Go_Calc()
        TxtL2.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub


    Private Sub FIento2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' MFlag picks the help text shown by Go_Massage: 9 for the form, 2 for input boxes, 1 for
        ' labels, 5 for the picture.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtD1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtL1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL1.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtL2_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtL2.MouseMove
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


    ''' <summary>
    ''' Draws a side view of the piece in Fk from the current entries, as five line slots: bottom
    ''' opening, top opening, the two sides and the line joining the centres.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim D1, D2, L1, L2, WW, HH As Double
        Dim GXX1, GXX2, GYY As Double
        Dim II As Short
        Fk.Hide()
        'D1 .. 上側直径   D2 .. 下側直径   L1 .. 高さ    L2 .. ズレ
        D1 = Val(TxtD1.Text) : D2 = Val(TxtD2.Text) : L1 = Val(TxtL1.Text) : L2 = Val(TxtL2.Text)

        ReDim X1(0, 4), X2(0, 4), Y1(0, 4), Y2(0, 4) '配列数を設定する.
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0 : Ya(0) = 0 : W(0) = 100 : H(0) = 100 : Startangle(0) = 0 : Sweepangle(0) = 0
        Red = 1 '縮小率初期設定
        '............やぐら用上部寸法 KX.... 
        C = Math.Atan(L1 / L2) '上部中心角計算
        ' Red is the larger of the sketch's width and height divided by 200, so the bigger
        ' dimension sets the scale.
        If (D1 * Math.Sin(C) / 2 + L2 + D2 / 2) > (L1 + D1 * Math.Cos(C) / 2) Then
            Red = (D1 * Math.Sin(C) / 2 + L2 + D2 / 2) / 200
        Else
            Red = (L1 + D1 * Math.Cos(C) / 2) / 200
        End If

        '表示寸法決定
        GYY = 125 * Red '上側座標
        ' Slot 0 is the bottom opening at y=2·GYY; slot 1 is the top opening, centred L2 across
        ' and L1 above it and turned by C; slots 2 and 3 join their matching ends; slot 4 runs
        ' from the bottom centre to the top centre.
        X1(0, 0) = 50 + D1 * Math.Sin(C) / 2 + L2 - D2 / 2 : Y1(0, 0) = 2 * GYY : X2(0, 0) = 50 + D1 * Math.Sin(C) / 2 + L2 + D2 / 2 : Y2(0, 0) = 2 * GYY
        X1(0, 1) = 50 : Y1(0, 1) = 2 * GYY - L1 + D1 * Math.Cos(C) / 2 : X2(0, 1) = 50 + D1 * Math.Sin(C) : Y2(0, 1) = 2 * GYY - L1 - D1 * Math.Cos(C) / 2
        X1(0, 2) = X1(0, 0) : Y1(0, 2) = Y1(0, 0) : X2(0, 2) = X1(0, 1) : Y2(0, 2) = Y1(0, 1)
        X1(0, 3) = X2(0, 0) : Y1(0, 3) = Y2(0, 0) : X2(0, 3) = X2(0, 1) : Y2(0, 3) = Y2(0, 1)
        X1(0, 4) = X1(0, 0) + D2 / 2 : Y1(0, 4) = Y1(0, 0) : X2(0, 4) = 50 + D1 * Math.Sin(C) / 2 : Y2(0, 4) = Y2(0, 1) + D1 * Math.Cos(C) / 2

        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 3 : DotCounts = 4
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

End Class
