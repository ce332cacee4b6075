' Turns the bend inputs (end diameters D1 and D2, bend radius, bend angle, number of segments N,
' circumferential divisions S and plate thickness) into flat development data for each segment of
' a segmented bend whose diameter changes from D2 to D1. Button1_Click computes the straight-line
' lengths between the two end circles of every segment and lays them out as a strip of triangles
' in XX/YY. It also writes a text report and a settings file, then sets CC so that Button3_Click
' may turn XX/YY into DXF outlines. Clicking the picture calls KEIJYOU, which rebuilds the shared
' drawing arrays as a side view of the whole bend. Label clicks, Activated and LostFocus pass text
' box values through the shared Index, Cald and Atai values, and the MouseMove handlers choose
' help text through MFlag.
Imports System.Math

Public Class FEbi2

    Private Const Pi As Double = 3.14159265358979

    ''' <summary>
    ''' Computes every segment's development and stores it in shared state that Button3_Click and
    ''' the drawing routines read: N, Sepa, Thick, XX/YY, X1..Y2 and the counts. Val returns 0 for
    ''' text that is not a number.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
'計算ボタン
        On Error GoTo ERR_RTN

        N = Val(TxtN.Text)
        Dim Radius As Double = Val(TxtR.Text)
        ' Converts degrees to radians; it is divided by N below to give the angle of one segment.
        Dim C As Double = Val(TxtC.Text) * Pi / 180
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        Dim D1 As Double = Val(TxtD1.Text)
        Dim D2 As Double = Val(TxtD2.Text)

        ' Sized here but only filled by Button3_Click: 2*Sepa+2 outline lines per segment in
        ' Ac/Bc, and their corner points in HXX/HYY.
        ReDim Ac(N - 1, Sepa * 2 + 1)
        ReDim Bc(N - 1, Sepa * 2 + 1)
        ReDim HXX(N - 1, Sepa * 2 + 2)
        ReDim HYY(N - 1, Sepa * 2 + 2)

        ' A single arc with zero sweep keeps the arc arrays non-empty for this flat layout;
        ' ArcCount is set to 0 further down.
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

        ' With C as the angle of one segment, the tilted end circle is centred at (DX, Hight). For
        ' example, Radius=100, a 90° bend and N=3 give C=30°, DX=100*(1-0.866)=13.4 and Hight=50.
        C = C / N
        Dim DX As Double = Radius * (1 - Cos(C))
        Dim L0 As Double
        Hight = Radius * Sin(C)

        Dim Hoto(,) As Double
        ReDim Hoto(N - 1, Sepa * 2 + 1)
        Dim Arclength() As Double
        ReDim Arclength(Sepa * 2 + 1)
        ReDim Xza(1, Sepa + 1)
        ReDim Yza(1, Sepa + 1)
        ReDim Zza(1, Sepa + 1)
        Dim L1() As Double
        ReDim L1(N - 1)
        Dim L2() As Double
        ReDim L2(N - 1)
        ReDim XX(N - 1, Sepa * 2 + 4)
        ReDim YY(N - 1, Sepa * 2 + 4)
        Dim Areas() As Double
        ReDim Areas(N - 1)
        Dim Weigths() As Double
        ReDim Weigths(N - 1)
        Dim Dj1, Dj2 As Double
        Dim Gaku As Double
        Dim I, J As Short
        For J = 0 To N - 1
            If RadioButton1.Checked = True Then
                ' Diameters step linearly from D2 toward D1, with Dj2 at the segment's start and
                ' Dj1 at its end. For example, D1=200, D2=300 and N=2 give 300/250 for J=0 and
                ' 250/200 for J=1. RadioButton1 subtracts the thickness and the other button adds
                ' it.
                Dj1 = (D2 - (D2 - D1) / N * (J + 1)) - Thick
                Dj2 = (D2 - (D2 - D1) / N * J) - Thick
            Else
                Dj1 = (D2 - (D2 - D1) / N * (J + 1)) + Thick
                Dj2 = (D2 - (D2 - D1) / N * J) + Thick
            End If

            ' L1 and L2 are each end's circumference divided by Sepa. L0 is the angular step, so
            ' point Sepa repeats point 0 and closes the ring.
            L1(J) = Dj1 * Pi / Sepa
            L2(J) = Dj2 * Pi / Sepa
            L0 = (2 * Pi) / Sepa

            For I = 0 To Sepa
                ' Ring 0 is the Dj1 circle, tilted by C and moved to (DX, Hight).
                Xza(0, I) = DX + ((Dj1 / 2) * Cos(L0 * I) * Cos(C))
                Yza(0, I) = Hight - ((Dj1 / 2) * Cos(L0 * I) * Sin(C))
                Zza(0, I) = (Dj1 / 2) * Sin(L0 * I)
            Next
            For I = 0 To Sepa
                ' Ring 1 is the Dj2 circle in the Y=0 plane, centred at the origin.
                Xza(1, I) = (Dj2 / 2) * Cos(L0 * I)
                Yza(1, I) = 0
                Zza(1, I) = (Dj2 / 2) * Sin(L0 * I)
            Next
            For I = 0 To Sepa
                Arclength(I * 2) = Sqrt((Zza(0, I) - Zza(1, I)) ^ 2 + (Xza(0, I) - Xza(1, I)) ^ 2)
                If I < Sepa Then
                    Arclength(I * 2 + 1) = Sqrt((Zza(0, I) - Zza(1, I + 1)) ^ 2 + (Xza(0, I) - Xza(1, I + 1)) ^ 2)
                End If
            Next
            For I = 0 To Sepa
                ' Ring 1 lies at Y=0, so Yza(0,I) is the whole Y difference and Hoto holds the
                ' true 3D length of each line. The odd entries also use the Y of ring-0 point I.
                Hoto(J, I * 2) = Sqrt(Arclength(I * 2) ^ 2 + Yza(0, I) ^ 2)
                If I < Sepa Then
                    Hoto(J, I * 2 + 1) = Sqrt(Arclength(I * 2 + 1) ^ 2 + Yza(0, I) ^ 2)
                End If
            Next
        Next

        For J = 0 To N - 1
            ' Points 0 and 2 are both placed at the origin, and the first line Hoto(J,0) runs
            ' along the X axis to point 1.
            XX(J, 0) = 0
            YY(J, 0) = 0
            XX(J, 1) = Hoto(J, 0)
            YY(J, 1) = 0
            ' The results come back in Ans1..Ans4: Ans1/Ans2 give the new point, Ans3 is the angle
            ' carried into the next call as Gaku, and Ans4 is added to the area. Each value must
            ' be copied out before the next call overwrites it.
            Zahyou_Keisan2(Hoto(J, 0), Hoto(J, 1), L2(J), 0, 0, 0)
            Gaku = Ans3
            Areas(J) = Ans4
            XX(J, 2) = 0
            YY(J, 2) = 0
            XX(J, 3) = Ans1
            YY(J, 3) = Ans2
            For I = 1 To Sepa * 2 Step 2
                Zahyou_Keisan1(Hoto(J, I), Hoto(J, I + 1), L1(J), Gaku, XX(J, I + 2), YY(J, I + 2))
                Gaku = Ans3
                Areas(J) = Areas(J) + Ans4
                XX(J, I + 3) = Ans1
                YY(J, I + 3) = Ans2
                If I < Sepa * 2 - 1 Then
                    Zahyou_Keisan2(Hoto(J, I + 1), Hoto(J, I + 2), L2(J), Gaku, XX(J, I + 3), YY(J, I + 3))
                    Gaku = Ans3
                    Areas(J) = Areas(J) + Ans4
                    XX(J, I + 4) = Ans1
                    YY(J, I + 4) = Ans2
                End If
                ' WeigthCalc reads Area and sets Weigth. It runs on every pass, so the value left
                ' in Weigths(J) is the one for the finished area.
                Area = Areas(J)
                Call WeigthCalc()
                Weigths(J) = Weigth
            Next
        Next

        ' Only segment 0's points set the extents. Every segment is then shifted by the same
        ' amount, which puts segment 0's lowest corner at (5,5).
        XMAX = 0
        YMAX = 0
        XMIN = 2000
        YMIN = 1000
        For I = 0 To Sepa * 2 + 2
            If XX(0, I) > XMAX Then XMAX = XX(0, I)
            If YY(0, I) > YMAX Then YMAX = YY(0, I)
            If XX(0, I) < XMIN Then XMIN = XX(0, I)
            If YY(0, I) < YMIN Then YMIN = YY(0, I)
        Next
        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5

        For J = 0 To N - 1
            For I = 0 To Sepa * 2 + 2
                XX(J, I) = XX(J, I) - XMIN + 5
                YY(J, I) = YY(J, I) - YMIN + 5
            Next
        Next

        ' Each entry k is a line from (X1,Y1) to (X2,Y2), built from the XX/YY points of the same
        ' segment.
        ReDim X1(N - 1, Sepa * 4 + 3)
        ReDim Y1(N - 1, Sepa * 4 + 3)
        ReDim X2(N - 1, Sepa * 4 + 3)
        ReDim Y2(N - 1, Sepa * 4 + 3)

        ' Red is the larger of the two extents divided by 100.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100
        If REDX > REDY Then Red = REDX Else Red = REDY

        For J = 0 To N - 1
            ' Entries 0..2 are the first triangle: points 0-1, 2-3 and 1-3.
            X1(J, 0) = XX(J, 0)
            Y1(J, 0) = YY(J, 0)
            X2(J, 0) = XX(J, 1)
            Y2(J, 0) = YY(J, 1)
            X1(J, 1) = XX(J, 2)
            Y1(J, 1) = YY(J, 2)
            X2(J, 1) = XX(J, 3)
            Y2(J, 1) = YY(J, 3)
            X1(J, 2) = XX(J, 1)
            Y1(J, 2) = YY(J, 1)
            X2(J, 2) = XX(J, 3)
            Y2(J, 2) = YY(J, 3)
            ' Entries I+2 and I+3 join each new odd point I+3 to points I+2 and I+1. The block
            ' from 2*Sepa+3 on joins each even point I+4 to points I+3 and I+2. With Sepa=4, the
            ' first block fills 3..10 and the second fills 11..16.
            For I = 1 To Sepa * 2 Step 2
                X1(J, I + 2) = XX(J, I + 2)
                Y1(J, I + 2) = YY(J, I + 2)
                X2(J, I + 2) = XX(J, I + 3)
                Y2(J, I + 2) = YY(J, I + 3)
                X1(J, I + 3) = XX(J, I + 1)
                Y1(J, I + 3) = YY(J, I + 1)
                X2(J, I + 3) = XX(J, I + 3)
                Y2(J, I + 3) = YY(J, I + 3)
                If I < Sepa * 2 - 1 Then
                    X1(J, Sepa * 2 + I + 2) = XX(J, I + 3)
                    Y1(J, Sepa * 2 + I + 2) = YY(J, I + 3)
                    X2(J, Sepa * 2 + I + 2) = XX(J, I + 4)
                    Y2(J, Sepa * 2 + I + 2) = YY(J, I + 4)
                    X1(J, Sepa * 2 + I + 3) = XX(J, I + 2)
                    Y1(J, Sepa * 2 + I + 3) = YY(J, I + 2)
                    X2(J, Sepa * 2 + I + 3) = XX(J, I + 4)
                    Y2(J, Sepa * 2 + I + 3) = YY(J, I + 4)
                End If
            Next
        Next

        ArcCount = 0
        PicCount = N - 1
        LineCount = Sepa * 4 + 3
        ' A zero area for segment 0 counts as failed input. Err.Number is set to 6, and because
        ' this branch has no Exit Sub, control falls through into ERR_RTN.
        If Areas(0) = 0 Then
            Err.Number = 6
        Else
            ' The report divides area by 100 (mm² to cm²) and weight by 1000 (to kg), and lists
            ' Hoto entries 0..2*Sepa for each segment.
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, Tab(20), "＊＊＊　海老管_R展開データ　＊＊＊")
            PrintLine(1)
            Print(1, Tab(20), "1.口径  mm         　　　　D1= " & TxtD1.Text)
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, Tab(20), "2.口径  mm  　     　　　　D2= " & TxtD2.Text)
            PrintLine(1, Tab(20), "3.曲げ半径  mm        　　　R= " & TxtR.Text)
            PrintLine(1, Tab(20), "4.角度 ゜           　　　　C= " & TxtC.Text)
            PrintLine(1, Tab(20), "5.円筒分割数            　　N= " & TxtN.Text)
            PrintLine(1, Tab(20), "6.円周分割数            　　S= " & TxtS.Text)
            PrintLine(1, Tab(20), "7.板厚 mm         　　　　　t= " & TxtT.Text)
            PrintLine(1)
            For J = 0 To N - 1
                PrintLine(1, Tab(20), "＊展開図_", J + 1)
                PrintLine(1, Tab(20), "・展開面積 cm2       　　Area= " & Format(Areas(J) / 100, "#######0"))
                PrintLine(1, Tab(20), "・部材質量 kg          Weigth= " & Format(Weigths(J) / 1000, "####0.##") & "(" & MateN & ")")
                PrintLine(1, Tab(20), "・分割円弧長さ mm          L1= " & Format(L1(J), "####0.0"))
                PrintLine(1, Tab(20), "・分割円弧長さ mm          L2= " & Format(L2(J), "####0.0"))
                PrintLine(1, Tab(20), " No.", Tab(48), "L (mm)")
                For I = 0 To Sepa * 2
                    Print(1, Tab(20), Format(I, "##0"))
                    PrintLine(1, Tab(48), Format(Hoto(J, I), "####0.0"))
                Next
                PrintLine(1)
            Next
            FileClose(1)
            Print_C()
            ' CC=1 lets Button3_Click export; while it is 0, that handler calls CalCheck and
            ' returns.
            CC = 1
            ' Writes the form name, two counts, each radio pair as 1/0, and then index/value pairs
            ' 0..6 for the seven text boxes. These indices use the same numbering as the Index
            ' cases in FEbi2_Activated (0=D1 … 6=T, 7 and 8 the radio pairs), so keep the two in
            ' step.
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
            PrintLine(1, "FEbi2")
            PrintLine(1, 2)
            PrintLine(1, 7)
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
            PrintLine(1, TxtR.Text)
            PrintLine(1, 3)
            PrintLine(1, TxtC.Text)
            PrintLine(1, 4)
            PrintLine(1, TxtN.Text)
            PrintLine(1, 5)
            PrintLine(1, TxtS.Text)
            PrintLine(1, 6)
            PrintLine(1, TxtT.Text)
            FileClose(1)
            File_S = 1
            Exit Sub
        End If
ERR_RTN:
        ' Reached by any runtime error in the calculation or file writing, and by the Err.Number=6
        ' fall-through above.
        Call Err_Message(Err.Number)
        TxtD1.Focus()
    End Sub

    ''' <summary>
    ''' Writes one closed outline per segment from the XX/YY points of the last Button1_Click. It
    ''' needs CC=1 and a nonzero Flagp from DOut_Check.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
'DXFデータ出力ボタン

        Dim IX As Byte
        Dim J As Byte
        Dim I As Short

        On Error GoTo ERR_RTN
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub

        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        Call Start()

        For II = 0 To N - 1
            ' With Outp=0 each segment gets its own DXF_Kaishi/DXF_End pair. Otherwise one begin
            ' comes before segment 0 and one end comes after the loop.
            If Outp = 0 Or (Outp <> 0 And II = 0) Then
                Call DXF_Kaishi()
            End If

            ' The layer name is built from II\8 and II Mod 8, keeping the last digit of each.
            ' II=10 gives "1-2", and II=83 gives "0-3" because IX=10 loses its first digit.
            IX = Int(II / 8)
            J = II Mod 8
            Layer = Strings.Right(Str(IX), 1) & "-" & Strings.Right(Str(J), 1)

            ' Each outline edge also goes through a Katamuki routine. Its Aconst/Bconst are stored
            ' as the line y = A·x + B, which is how the intersection formula below uses them.
            ' Ac(0) is edge 0-1 and Ac(1) is edge 1-3.
            Call DXF_Line(Layer, XX(II, 0), YY(II, 0), XX(II, 1), YY(II, 1))
            Call DXF_Katamuki_2(XX(II, 0), YY(II, 0), XX(II, 1), YY(II, 1))
            Ac(II, 0) = Aconst
            Bc(II, 0) = Bconst
            Call DXF_Line_d(Layer, XX(II, 2), YY(II, 2), XX(II, 3), YY(II, 3))
            Call DXF_Line(Layer, XX(II, 1), YY(II, 1), XX(II, 3), YY(II, 3))
            Call DXF_Katamuki_2(XX(II, 1), YY(II, 1), XX(II, 3), YY(II, 3))
            Ac(II, 1) = Aconst
            Bc(II, 1) = Bconst
            ' Sepa=4 fills Ac 2..4 with edges 3-5, 5-7, 7-9, Ac(5) with the last edge 9-10, and Ac
            ' 6..9 with edges 8-10 back to 2-4. Since point 2 equals point 0, these lines form a
            ' closed loop.
            For I = 1 To Sepa * 2 Step 2
                If I <> Sepa * 2 - 1 Then
                    Call DXF_Line_d(Layer, XX(II, I + 2), YY(II, I + 2), XX(II, I + 3), YY(II, I + 3))
                Else
                    Call DXF_Line(Layer, XX(II, I + 2), YY(II, I + 2), XX(II, I + 3), YY(II, I + 3))
                    Call DXF_Katamuki_2(XX(II, I + 2), YY(II, I + 2), XX(II, I + 3), YY(II, I + 3))
                    Ac(II, Sepa + 1) = Aconst
                    Bc(II, Sepa + 1) = Bconst
                End If
                Call DXF_Line(Layer, XX(II, I + 1), YY(II, I + 1), XX(II, I + 3), YY(II, I + 3))
                Call DXF_Katamuki_1(XX(II, I + 1), YY(II, I + 1), XX(II, I + 3), YY(II, I + 3))
                Ac(II, Sepa * 2 + 1 - Int(I / 2)) = Aconst
                Bc(II, Sepa * 2 + 1 - Int(I / 2)) = Bconst
                If I < Sepa * 2 - 1 Then
                    Call DXF_Line_d(Layer, XX(II, I + 3), YY(II, I + 3), XX(II, I + 4), YY(II, I + 4))
                    Call DXF_Line(Layer, XX(II, I + 2), YY(II, I + 2), XX(II, I + 4), YY(II, I + 4))
                    Call DXF_Katamuki_2(XX(II, I + 2), YY(II, I + 2), XX(II, I + 4), YY(II, I + 4))
                    Ac(II, Int(I / 2 + 2)) = Aconst
                    Bc(II, Int(I / 2 + 2)) = Bconst
                End If
            Next
            HXX(II, 0) = (Bc(II, 0) - Bc(II, Sepa * 2 + 1)) / (Ac(II, Sepa * 2 + 1) - Ac(II, 0))
            HYY(II, 0) = Ac(II, 0) * HXX(II, 0) + Bc(II, 0)
            For I = 0 To Sepa * 2
                HXX(II, I + 1) = (Bc(II, I + 1) - Bc(II, I)) / (Ac(II, I) - Ac(II, I + 1))
                HYY(II, I + 1) = Ac(II, I + 1) * HXX(II, I + 1) + Bc(II, I + 1)
            Next
            For I = 0 To Sepa * 2
                Call DXF_Line_p(Layer, HXX(II, I), HYY(II, I), HXX(II, I + 1), HYY(II, I + 1))
            Next
            Call DXF_Line_p(Layer, HXX(II, Sepa * 2 + 1), HYY(II, Sepa * 2 + 1), HXX(II, 0), HYY(II, 0))

            If Outp = 0 Then Call DXF_End()
        Next
        If Outp <> 0 Then Call DXF_End()
        ' After the For loop II equals N, so it is stepped back to the last segment index before
        ' DXFKakidashi.
        II = II - 1

        Call DXFKakidashi()
        Exit Sub
ERR_RTN:
        Call Err_Message(Err.Number)
        Exit Sub
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    Private Sub FEbi2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The image comes from the manual folder under Path, and the S and T boxes get their
        ' defaults from TxtSg and TxtTg.
        PictureBox1.Image = System.Drawing.Bitmap.FromFile(Path & "manual/ebi2.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Stores the target box's TabIndex and text, then calls Calc. The value comes back through
        ' FEbi2_Activated. This only lands in the same box while TxtD1..TxtT have TabIndex 0..6 in
        ' the order of its Select Case.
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
        Index = TxtR.TabIndex
        Cald = TxtR.Text
        Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Calc()
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtN.TabIndex
        Cald = TxtN.Text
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

    Private Sub FEbi2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' Writes Cald back into the box chosen by Index. For cases 7 and 8, Cald and Caldr are
        ' converted to Boolean by VB's conversion rules.
        Select Case Index
            Case 0
                TxtD1.Text = Cald
                TxtD1.Focus()
            Case 1
                TxtD2.Text = Cald
                TxtD2.Focus()
            Case 2
                TxtR.Text = Cald
                TxtR.Focus()
            Case 3
                TxtC.Text = Cald
                TxtC.Focus()
            Case 4
                TxtN.Text = Cald
                TxtN.Focus()
            Case 5
                TxtS.Text = Cald
                TxtS.Focus()
            Case 6
                TxtT.Text = Cald
                TxtT.Focus()
            Case 7
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 8
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
        End Select
        ' Index 99 matches no case, so later activations leave the boxes alone until a label click
        ' sets Index again.
        Cald = "0"
        Index = 99
    End Sub

    Private Sub TxtC_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        ' Passes the text through Go_Calc in Atai and writes the result back into the same box.
        ' The other LostFocus handlers do the same.
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
    End Sub

    Private Sub TxtD1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Call Go_Calc()
        TxtD1.Text = Atai
    End Sub

    Private Sub TxtD2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD2.LostFocus
        Atai = TxtD2.Text
        Call Go_Calc()
        TxtD2.Text = Atai
    End Sub

    Private Sub TxtN_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtN.LostFocus
        Atai = TxtN.Text
        Call Go_Calc()
        TxtN.Text = Atai
    End Sub

    Private Sub TxtR_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtR.LostFocus
        Atai = TxtR.Text
        Call Go_Calc()
        TxtR.Text = Atai
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub FEbi2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MFlag chooses the help text Go_Massage puts in Massage: 9 for the form, 2 for text
        ' boxes, 1 for labels and 5 for the picture.
        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtC_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC.MouseMove
        MFlag = 2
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

    Private Sub TxtN_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtN.MouseMove
        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub TxtR_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtR.MouseMove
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

    Private Sub Label10_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label10.MouseMove
        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    ''' <summary>
    ''' Builds a side view of the whole bend into the shared drawing arrays: an inner arc, an outer
    ''' arc, the centreline arc, two end lines and N dividing lines. It replaces the X1..Y2 and arc
    ''' arrays that Button1_Click filled, but leaves XX/YY, which Button3_Click uses, untouched.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide()
        Dim Pic As Integer
        Dim D1 As Double = Val(TxtD1.Text)
        Dim D2 As Double = Val(TxtD2.Text)
        ' r and C are shared, while N below is a local Integer, so the N used by the other
        ' handlers keeps its value.
        r = Val(TxtR.Text)
        C = Val(TxtC.Text) * Pi / 180
        Dim N As Integer = Val(TxtN.Text)

        ReDim X1(0, N + 1)
        ReDim X2(0, N + 1)
        ReDim Y1(0, N + 1)
        ReDim Y2(0, N + 1)

        ReDim Xa(2)
        ReDim Ya(2)
        ReDim W(2)
        ReDim H(2)
        ReDim Startangle(2)
        ReDim Sweepangle(2)

        Dim X2r As Double
        Dim Rx As Double = r - D1 / 2
        Dim Rx2 As Double = r - D2 / 2
        Dim H0 As Double
        Dim X0 As Double = Rx * Cos(C)
        Dim X1r As Double
        Dim Y0 As Double = Rx * Sin(C)
        X1r = Rx2
        Dim Y1r As Double = 0
        ' Both radii become the larger one, so the acos below reduces to acos(d/(2·Rx)). The
        ' chosen point is then the centre of a circle of radius Rx through both inner end points.
        If Rx >= Rx2 Then
            Rx2 = Rx
        Else
            Rx = Rx2
        End If

        ' Example with r=100, D1=D2=40 and C=90°: Rx=80, end points (0,80) and (80,0), d=113.14,
        ' H0=−45° and Kakudo1=45°. The candidate centres are (80,80) and (0,0), and the check
        ' below keeps (0,0).
        X2r = Sqrt((X1r - X0) ^ 2 + (Y1r - Y0) ^ 2)
        H0 = Atan((Y1r - Y0) / (X1r - X0))
        Dim Kakudo1 As Double = Acos((X2r ^ 2 + Rx ^ 2 - Rx2 ^ 2) / (2 * X2r * Rx))
        Dim X3r, Y3r, X4r, Y4r As Double
        If H0 < 0 Or H0 >= Pi / 2 Then
            X3r = X0 + Rx * Cos(H0 + Kakudo1)
            Y3r = Y0 + Rx * Sin(H0 + Kakudo1)
            X4r = X0 + Rx * Cos(H0 - Kakudo1)
            Y4r = Y0 + Rx * Sin(H0 - Kakudo1)
        Else
            X3r = X0 + Rx * Cos(Pi - H0 + Kakudo1)
            Y3r = Y0 - Rx * Sin(Pi - H0 + Kakudo1)
            X4r = X0 + Rx * Cos(Pi - H0 - Kakudo1)
            Y4r = Y0 - Rx * Sin(Pi - H0 - Kakudo1)
        End If
        ' Keeps the candidate centre with the smaller X.
        If X3r > X4r Then
            X3r = X4r
            Y3r = Y4r
        End If

        Dim X12 As Double
        Dim R1x As Double = r + D1 / 2
        Dim R2 As Double = r + D2 / 2
        Dim H1 As Double
        Dim X10 As Double = R1x * Cos(C)
        Dim X11 As Double
        Dim Y10 As Double = R1x * Sin(C)
        X11 = R2
        Dim Y11 As Double = 0
        If R1x >= R2 Then
            R2 = R1x
        Else
            R1x = R2
        End If

        ' Same construction for the outer arc with radius r + D/2, but without the H0 branch.
        X12 = Sqrt((X11 - X10) ^ 2 + (Y11 - Y10) ^ 2)
        H1 = Atan((Y11 - Y10) / (X11 - X10))
        Dim Kakudo2 As Double = Acos((X12 ^ 2 + R1x ^ 2 - R2 ^ 2) / (2 * X12 * R1x))
        Dim X5 As Double = X10 + R1x * Cos(H1 + Kakudo2)
        Dim Y5 As Double = Y10 + R1x * Sin(H1 + Kakudo2)
        Dim X6 As Double = X10 + R1x * Cos(H1 - Kakudo2)
        Dim Y6 As Double = Y10 + R1x * Sin(H1 - Kakudo2)
        If X5 > X6 Then
            X5 = X6
            Y5 = Y6
        End If

        ' Scale and origin for the view. A point (x,y) maps to (Ox + x, 2·Ox − R1x + Y5 − y), so Y
        ' is flipped.
        Red = 2 * R1x / 200
        Dim Ox As Double = 125 * Red
        Kaiten = 0

        ' Each arc is a bounding box plus start and sweep angles in degrees. In the equal-diameter
        ' example, arc 0 starts at 0° and sweeps −90°.
        Xa(0) = Ox + X3r - Rx
        Ya(0) = 2 * Ox - R1x + Y5 - Y3r - Rx
        W(0) = 2 * Rx
        H(0) = 2 * Rx
        Startangle(0) = Asin(Y3r / Rx) * 180 / Pi
        If C <= Pi / 2 Then
            Sweepangle(0) = -180 / Pi * Asin(((r - D1 / 2) * Sin(C) - Y3r) / Rx)
        Else
            Sweepangle(0) = -180 + 180 / Pi * Asin(((r - D1 / 2) * Sin(C) - Y3r) / Rx)
        End If

        Xa(1) = Ox + X5 - R1x
        Ya(1) = 2 * Ox - 2 * R1x
        W(1) = 2 * R1x
        H(1) = 2 * R1x
        Startangle(1) = Asin(Y5 / R1x) * 180 / Pi
        If C <= Pi / 2 Then
            Sweepangle(1) = -180 / Pi * Asin(((r + D1 / 2) * Sin(C) - Y5) / R1x)
        Else
            Sweepangle(1) = -180 + 180 / Pi * Asin(((r + D1 / 2) * Sin(C) - Y5) / R1x)
        End If

        ' Arc 2 is the centreline of radius r, swept from 0 to −C degrees about the bend centre.
        Xa(2) = Ox - r
        Ya(2) = 2 * Ox - R1x + Y5 - r
        W(2) = 2 * r
        H(2) = 2 * r
        Startangle(2) = 0
        Sweepangle(2) = -C * 180 / Pi


        ' Entry 0 is the D2 end on the X axis, and entry 1 is the D1 end at angle C.
        X1(0, 0) = Ox + r - D2 / 2
        Y1(0, 0) = 2 * Ox - R1x + Y5
        X2(0, 0) = Ox + r + D2 / 2
        Y2(0, 0) = Y1(0, 0)
        X1(0, 1) = Ox + (r - D1 / 2) * Cos(C)
        Y1(0, 1) = 2 * Ox - R1x + Y5 - (r - D1 / 2) * Sin(C)
        X2(0, 1) = Ox + (r + D1 / 2) * Cos(C)
        Y2(0, 1) = 2 * Ox - R1x + Y5 - (r + D1 / 2) * Sin(C)

        ' Dividing lines join the inner and outer arcs, stepping from angle H0+Kakudo in steps of
        ' (π−2·Kakudo)/N about each arc's centre, and are stored at entries 2..N+1. In the example
        ' with N=3, they fall at 0°, 30° and 60°.
        For Pic = 0 To N - 1
            If H0 < 0 Or H0 >= Pi / 2 Then
                X1(0, Pic + 2) = Ox + X3r + Rx * Cos(-(Pi - (Pi + H0) - Kakudo1) + (Pi - 2 * Kakudo1) / N * Pic)
                Y1(0, Pic + 2) = 2 * Ox - R1x + Y5 - Y3r - Rx * Sin(-(Pi - (Pi + H0) - Kakudo1) + (Pi - 2 * Kakudo1) / N * Pic)
            Else
                X1(0, Pic + 2) = Ox + X3r + Rx * Cos(-(Pi - H0 - Kakudo1) + (Pi - 2 * Kakudo1) / N * Pic)
                Y1(0, Pic + 2) = 2 * Ox - R1x + Y5 - Y3r - Rx * Sin(-(Pi - H0 - Kakudo1) + (Pi - 2 * Kakudo1) / N * Pic)
            End If
            X2(0, Pic + 2) = Ox + X5 + R1x * Cos(-(Pi - (Pi + H1) - Kakudo2) + (Pi - 2 * Kakudo2) / N * Pic)
            Y2(0, Pic + 2) = 2 * Ox - R1x - R1x * Sin(-(Pi - (Pi + H1) - Kakudo2) + (Pi - 2 * Kakudo2) / N * Pic)
        Next

        ' Counts for the drawing routines: entries 0..N+1 are filled in X1..Y2 and indices 0..2 in
        ' the arc arrays.
        ArcCount = 1
        DotCountr = 2
        PicCount = 0
        LineCount = N + 1
        DotCounts = 0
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
