''' <summary>
''' Turns a diameter D, two angles C1 and C2, a division count S and a thickness t into a flattened
''' profile stored as point pairs LENG (along the length) and WIDE (across). Button1 computes that
''' profile and its area, fills the shared line arrays for display, writes a report to BANKIN.TMP
''' and the inputs to SAVE.TMP, and sets CC to 1. Button3 refuses to run while CC is 0; otherwise it
''' reuses LENG/WIDE to write the outline, plus a second outline pushed out by ToolPass, through the
''' DXF routines. Label clicks pass a field to Calc through Index and Cald, and Activated writes the
''' result back. Picture clicks run KEIJYOU, which refills the same display arrays with a sketch of
''' the joint.
''' </summary>
Public Class FEntoni2

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo Err_Button1_Click
        Dim C1, C2, Dm, D, DL, hh, P, PP, Wv, Y As Double
        Dim X As Short
        Dim LL(), WW(), Delt, Delr, DEGs, MENORI As Double
        ' Area is shared and summed by the trapezoid loop below, so it must start at 0 on every
        ' run.
        Area = 0
        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)
        C1 = Val(TxtC1.Text)
        C2 = Val(TxtC2.Text)
        D = Val(TxtD.Text)

        ' Profile arrays hold indices 0..Sepa, so S divisions give S+1 points; the line arrays get
        ' three more slots for the centre line and the three border lines set after the profile
        ' loop.
        ReDim LL(Sepa)
        ReDim WW(Sepa)
        ReDim X1(0, Sepa + 3)
        ReDim Y1(0, Sepa + 3)
        ReDim X2(0, Sepa + 3)
        ReDim Y2(0, Sepa + 3)
        ReDim Xa(0)
        ReDim Ya(0)
        ' A single arc entry is still filled in, but ArcCount is set to 0 below.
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

        ' Since PP² + Y² + P² = 2 − 2·cosC1·cosC2, hh reduces to −cosC1·cosC2, so hh stays in
        ' −1..1 apart from rounding.
        PP = Math.Sin(C1 * 3.14159265358979 / 180)
        Y = Math.Cos(C1 * 3.14159265358979 / 180) - Math.Cos(C2 * 3.14159265358979 / 180)
        P = Math.Sin(C2 * 3.14159265358979 / 180)
        Wv = Math.Sqrt((Y ^ 2) + (P ^ 2))
        hh = (Math.Sqrt((PP ^ 2) + (Wv ^ 2)) ^ 2 - 2) / 2
        ' Atan(h/Sqrt(1−h²)) is the arcsine of h, and adding about π/2 makes C roughly the angle
        ' whose cosine is cosC1·cosC2. Example: C1 = C2 = 60 gives hh = −0.25 and C ≈ 75.52°; C1 =
        ' C2 = 90 gives hh = 0 and C ≈ 90°. If rounding pushes hh past ±1, the square root gives
        ' NaN.
        C = (Math.Atan(hh / Math.Sqrt(-hh * hh + 1)) + 1.5708) * 180 / 3.14159265358979

        ReDim LENG(0, Sepa)
        ReDim WIDE(0, Sepa)
        ReDim Ac(0, Sepa)   '追加891114
        ReDim Bc(0, Sepa)   '追加891114
        ReDim HLENG(0, Sepa)   '追加891114
        ReDim HWIDE(0, Sepa)   '追加891114

        ' When RadioButton1 is checked, D is taken as the outer size; otherwise it is the inner
        ' size. Both branches end with DL as the outer diameter, Delt as the inner diameter and Dm
        ' as the mean diameter. Example: D = 100, t = 2 gives 98/100/96 in the first branch and
        ' 102/104/100 in the second.
        If RadioButton1.Checked = True Then
            Dm = D - Thick
            DL = D
            Delt = D - Thick * 2
        Else
            Dm = D + Thick
            DL = D + Thick * 2
            Delt = D
        End If
        ' The strip length DD is the circumference of either the mean diameter or the outer
        ' diameter, depending on RadioButton3.
        If RadioButton3.Checked = True Then
            DD = Dm * 3.14159265358979
        Else
            DD = DL * 3.14159265358979
        End If
        ' DEGs is the angle per division in radians, and MENORI is the matching arc length along
        ' DD.
        DEGs = 2 * 3.14159265358979 / Sepa
        MENORI = DD / Sepa
        Delr = 0
        ' With Delr at 0 this reduces to A = 1/tan(C/2). For example, C = 90° gives A ≈ 1.
        A = (Dm / Math.Tan(C / 2 * 3.14159265358979 / 180) * 2 - Delr) / 2 / Dm

        ' LENG grows by MENORI per step. LL uses the outer radius throughout, while WW subtracts
        ' the inner radius times cosθ. Example: DL = 100, Delt = 96, A = 1: at θ = 0, LL = 0 and
        ' WW = 2; at θ = π, LL = 100 and WW = 98.
        For X = 0 To Sepa
            If X = 0 Then
                LENG(0, X) = 0
            Else
                LENG(0, X) = LENG(0, X - 1) + MENORI
            End If
            LL(X) = (A * (DL / 2)) * (1 - Math.Cos(X * DEGs))
            WW(X) = A * (DL / 2 - Delt / 2 * Math.Cos(X * DEGs))
        Next X

        For X = 0 To Sepa
            ' Each width is the smaller of the two candidates, so the example above yields 0 at
            ' the start and 98 at the half-way point.
            If LL(X) > WW(X) Then
                WIDE(0, X) = WW(X)
            Else
                WIDE(0, X) = LL(X)
            End If
        Next X

        ' Each term is MENORI times the average of two neighbouring widths, so the sum is a
        ' trapezoid integral in mm². Example: S = 4, D = 100, t = 0, C = 90 gives widths 0, 50,
        ' 100, 50, 0 and averages 25 + 75 + 75 + 25. With MENORI ≈ 78.54, Area ≈ 15708.
        For X = 0 To Sepa - 1
            Area = Area + MENORI * (WIDE(0, X) + (WIDE(0, X + 1) - WIDE(0, X)) / 2)
        Next X

        ' WeigthCalc is called only after Area is final; its result Weigth is printed in the
        ' report below.
        Call WeigthCalc()

        ' Red is set to the larger of the maximum length and the maximum width divided by 100.
        LENGXX = LENG(0, 0)
        WIDEXX = WIDE(0, 0)
        For X = 0 To Sepa
            If LENG(0, X) > LENGXX Then LENGXX = LENG(0, X)
            If WIDE(0, X) > WIDEXX Then WIDEXX = WIDE(0, X)
        Next X
        REDX = LENGXX / 100
        REDY = WIDEXX / 100
        If REDX > REDY Then Red = REDX Else Red = REDY

        ' Every profile point is shifted by (+1, +21), so the curve's zero line sits 20 units
        ' above the baseline drawn at y = 1.
        For X = 0 To Sepa - 1
            X1(0, X) = LENG(0, X) + 1
            Y1(0, X) = WIDE(0, X) + 21
            X2(0, X) = LENG(0, X + 1) + 1
            Y2(0, X) = WIDE(0, X + 1) + 21
        Next X
        ' After the loop ends, X equals Sepa, so the extra lines go into slots Sepa to Sepa+3.
        ' This one is the vertical centre line at mid-length, rising to the width at index
        ' Int(Sepa/2).
        X1(0, X) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y1(0, X) = 1
        X2(0, X) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y2(0, X) = WIDE(0, Int(Sepa / 2)) + 21

        ' Slots Sepa+1 and Sepa+2 are the left and right edges from y = 1 to y = 21, and Sepa+3 is
        ' the baseline joining them.
        X1(0, X + 1) = 1
        Y1(0, X + 1) = 1
        X2(0, X + 1) = 1
        Y2(0, X + 1) = 21
        X1(0, X + 2) = LENG(0, Sepa) + 1
        Y1(0, X + 2) = 1
        X2(0, X + 2) = LENG(0, Sepa) + 1
        Y2(0, X + 2) = 21

        X1(0, X + 3) = 1
        Y1(0, X + 3) = 1
        X2(0, X + 3) = LENG(0, Sepa) + 1
        Y2(0, X + 3) = 1

        ArcCount = 0
        PicCount = 0
        ' LineCount is the last filled index (Sepa+3), not the number of lines.
        LineCount = Sepa + 3

        ' A NaN Area (see C above) is caught here and sent to the error path as
        ' error number 6, before any file is written.
        If Double.IsNaN(Area) Then
            Err.Number = 6
            GoTo Err_Button1_Click
        End If

        ' The report is written only after the NaN check above has passed; it uses file number 1,
        ' which is closed before Print_C is called.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, TAB(20), "＊＊　円筒の二片エルボ_2展開データ　＊＊")
        PrintLine(1)
        Print(1, TAB(20), "1.配管口径 mm               D= " & TxtD.Text)
        If RadioButton1.Checked Then PrintLine(1, "(外径）") Else PrintLine(1, "(内径)")
        PrintLine(1, TAB(20), "2.交差角度 ゜              C1= " & TxtC1.Text)
        PrintLine(1, TAB(20), "3.交差角度 ゜              C2= " & TxtC2.Text)
        PrintLine(1, TAB(20), "4.口径分割数                S= " & TxtS.Text)
        PrintLine(1, TAB(20), "5.板厚 mm                   t= " & TxtT.Text)
        Print(1, TAB(20), "6.型紙用途                  ")
        If RadioButton3.Checked Then PrintLine(1, "[平板]") Else PrintLine(1, "[円筒]")
        PrintLine(1, TAB(20), "・展開交差角度 ゜           C= " & Format(C, "##0"))
        ' Area is in mm², so dividing by 100 prints cm²; Weigth is printed divided by 1000 to show
        ' kg.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)
        PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
        For X = 0 To Sepa
            Print(1, TAB(20), Format(X, "##0"))
            PrintLine(1, TAB(30), Format(LENG(0, X), "####0.0"), TAB(50), Format(WIDE(0, X), "####0.0"))
        Next X

        FileClose(1)
 
        Call Print_C()


        '－－－－－－－－－－－保存“SAVE.TMP”書き込み－－－－－－－－－－－
        CC = 1
        ' SAVE.TMP holds the form name, two fixed numbers, each radio pair as 1/0 with the checked
        ' one first, a trailing 0, then each text value followed by its index 1 to 4 (TxtD's value
        ' comes first). CC = 1 above is what unlocks Button3.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEntoni2")    '1行目:ファイル名
        PrintLine(1, 2)             '2行目
        PrintLine(1, 5)             '3行目:保存次数
        If RadioButton1.Checked = True Then
            PrintLine(1, 1)         '4行目:ラジオボタン
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)         '4行目:ラジオボタン
            PrintLine(1, 1)
        End If

        If RadioButton3.Checked = True Then
            PrintLine(1, 1)         'ラジオボタン
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)         'ラジオボタン
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)             'ラジオボタン
        PrintLine(1, TxtD.Text)
        PrintLine(1, 1)             'テキストボックス番号
        PrintLine(1, TxtC1.Text)
        PrintLine(1, 2)             'テキストボックス番号
        PrintLine(1, TxtC2.Text)
        PrintLine(1, 3)             'テキストボックス番号
        PrintLine(1, TxtS.Text)
        PrintLine(1, 4)             'テキストボックス番号
        PrintLine(1, TxtT.Text)
        FileClose(1)
        '－－－－－－－－－－－－－－－－－−－－－－－－－－－－－－－－－－
        File_S = 1

        Exit Sub

' Any runtime error, or the NaN case above, lands here. The message is shown and focus goes back
' to TxtD; CC and File_S are not set on this path.
Err_Button1_Click:      ' エラー処理
        Call Err_Message(Err.Number)
        TxtD.Focus()


    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error GoTo Err_Button3_Click
        Dim X As Short
        ' DOut_Check must leave Flagp nonzero. If CC is still 0 because Button1 has not finished a
        ' run, CalCheck is shown and no DXF output is written.
        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        Call Start()
        '-----------------------------------------------------------DXF起動
        II = 0
        Call DXF_Kaishi()

        Layer = "0-0"
        ' This retraces the same offset profile segments used for the screen. DXF_Katamuki_1
        ' leaves a slope and intercept in Aconst/Bconst, which are kept per segment in Ac/Bc for
        ' the offset outline.
        For X = 0 To Sepa - 1
            X1t = LENG(0, X) + 1
            Y1t = WIDE(0, X) + 21
            X2t = LENG(0, X + 1) + 1
            Y2t = WIDE(0, X + 1) + 21
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            Call DXF_Katamuki_1(LENG(0, X), WIDE(0, X), LENG(0, X + 1), WIDE(0, X + 1))
            Ac(0, X) = Aconst   '追加ー891113
            Bc(0, X) = Bconst   '追加-891113
        Next X
        ' The centre line and the three border lines repeat Button1's slots Sepa to Sepa+3.
        X1t = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y1t = 1
        X2t = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y2t = WIDE(0, Int(Sepa / 2)) + 21
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 1 : Y1t = 1 : X2t = 1 : Y2t = 21
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENG(0, Sepa) + 1 : Y1t = 1 : X2t = LENG(0, Sepa) + 1 : Y2t = 21
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 : Y1t = 1 : X2t = LENG(0, Sepa) + 1 : Y2t = 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        'スカロップ線描ー追加891113（この行へ追加：２）
        Layer = "0-1"
        ' The offset outline begins ToolPass before the first point, staying on the first
        ' segment's line.
        HLENG(0, 0) = -ToolPass
        HWIDE(0, 0) = Ac(0, 0) * HLENG(0, 0) + Bc(0, 0)
        For X = 0 To Sepa - 2
            ' Each inner corner is where the lines y = Ac·x + Bc of segments X and X+1 meet: x =
            ' (Bc₂ − Bc₁)/(Ac₁ − Ac₂).
            HLENG(0, X + 1) = (Bc(0, X + 1) - Bc(0, X)) / (Ac(0, X) - Ac(0, X + 1))
            HWIDE(0, X + 1) = Ac(0, X) * HLENG(0, X + 1) + Bc(0, X)
        Next X
        ' The last point runs ToolPass past the end, on the last segment's line.
        HLENG(0, Sepa) = LENG(0, Sepa) + ToolPass
        HWIDE(0, Sepa) = Ac(0, Sepa - 1) * HLENG(0, Sepa) + Bc(0, Sepa - 1)
        For X = 0 To Sepa - 1
            X1t = HLENG(0, X) + 1 : Y1t = HWIDE(0, X) + 21
            X2t = HLENG(0, X + 1) + 1 : Y2t = HWIDE(0, X + 1) + 21
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next X
        ' The edges and baseline of the offset outline are also moved out by ToolPass, below and
        ' to the sides.
        X1t = 1 - ToolPass : Y1t = 1 - ToolPass : X2t = 1 - ToolPass : Y2t = 21 + HWIDE(0, 0)
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = HLENG(0, Sepa) + 1 : Y1t = 1 - ToolPass : X2t = HLENG(0, Sepa) + 1 : Y2t = HWIDE(0, Sepa) + 21
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1 - ToolPass : Y1t = 1 - ToolPass : X2t = HLENG(0, Sepa) + 1 : Y2t = 1 - ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' DXF_End must come after all entities and before DXFKakidashi.
        Call DXF_End()

        Call DXFKakidashi()

        Exit Sub
Err_Button3_Click:      ' エラー処理
        Call Err_Message(Err.Number) : Exit Sub

    End Sub

    ''' <summary>
    ''' The picture and the default S and t come from shared globals, so every load starts from
    ''' TxtSg and TxtTg.
    ''' </summary>
    Private Sub FEntoni2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PictureBox1.Image = Image.FromFile(Path & "manual/entoni2.gif")
        TxtS.Text = TxtSg : TxtT.Text = TxtTg
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' Each label hands its box's TabIndex and text to Calc; Activated later uses Index to pick
        ' the box that receives Cald.
        Index = TxtD.TabIndex : Cald = TxtD.Text : Call Calc()
    End Sub
    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtC1.TabIndex : Cald = TxtC1.Text : Call Calc()
    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtC2.TabIndex : Cald = TxtC2.Text : Call Calc()
    End Sub
    Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex : Cald = TxtS.Text : Call Calc()
    End Sub
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex : Cald = TxtT.Text : Call Calc()
    End Sub

    Private Sub FEntoni2_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' The cases pair Index 0 to 4 with TxtD, TxtC1, TxtC2, TxtS and TxtT, and 5 and 6 with the
        ' two radio pairs using Cald and Caldr.
        Select Case Index
            Case 0 : TxtD.Text = Cald : TxtD.Focus()
            Case 1 : TxtC1.Text = Cald : TxtC1.Focus()
            Case 2 : TxtC2.Text = Cald : TxtC2.Focus()
            Case 3 : TxtS.Text = Cald : TxtS.Focus()
            Case 4 : TxtT.Text = Cald : TxtT.Focus()
            Case 5 : RadioButton1.Checked = Cald : RadioButton2.Checked = Caldr
            Case 6 : RadioButton3.Checked = Cald : RadioButton4.Checked = Caldr
        End Select
        ' Index 99 matches no case, so a later activation without a label click changes nothing.
        Cald = "0" : Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' Go_Calc works on the shared Atai, and its result is written back to the box.
        Atai = TxtS.Text : Call Go_Calc() : TxtS.Text = Atai
        Scheck = Val(TxtS.Text) : Call TxtS_Check()
        ' A zero from TxtS_Check, on empty text too, puts the focus back and restores TxtSg.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub TxtC1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC1.LostFocus
        Atai = TxtC1.Text : Call Go_Calc() : TxtC1.Text = Atai
    End Sub
    Private Sub TxtC2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC2.LostFocus
        Atai = TxtC2.Text : Call Go_Calc() : TxtC2.Text = Atai
    End Sub
    Private Sub TxtD_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text : Call Go_Calc() : TxtD.Text = Atai
    End Sub
    Private Sub TxtT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text : Call Go_Calc() : TxtT.Text = Atai
    End Sub
    Private Sub FEntoni2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' Each kind of control passes its own MFlag code to Go_Massage, and the resulting Massage
        ' text is shown in TxtMassage.
        MFlag = 9 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtC1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC1.MouseMove
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtC2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtC2.MouseMove
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtD.MouseMove
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtS_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub TxtT_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove
        MFlag = 2 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

    Private Sub Label1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub Label7_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove
        MFlag = 1 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
    Private Sub KEIJYOU()

        ' Fk is hidden while the shared display arrays are rebuilt and shown again at the end.
        ' These arrays replace Button1's profile lines, while LENG/WIDE used by Button3 stay
        ' untouched.
        Fk.Hide()
        Dim C1, C2, C, AL, BL, CL, DL, EL, FL, GL, HL, PI1, PI2 As Double
        Dim DL12, Lbar, PP, Y, P, Wv, hh As Double

        C1 = Val(TxtC1.Text)
        C2 = Val(TxtC2.Text)
        PP = Math.Sin(C1 * 3.14159265358979 / 180)
        Y = Math.Cos(C1 * 3.14159265358979 / 180) - Math.Cos(C2 * 3.14159265358979 / 180)
        P = Math.Sin(C2 * 3.14159265358979 / 180)
        Wv = Math.Sqrt((Y ^ 2) + (P ^ 2))
        hh = (Math.Sqrt((PP ^ 2) + (Wv ^ 2)) ^ 2 - 2) / 2
        C = (Math.Atan(hh / Math.Sqrt(-hh * hh + 1)) + 1.5708) * 180 / 3.14159265358979
        D = Val(TxtD.Text)

        ' C is converted to radians but held away from 90°, because HL divides by Cos(C) and GL
        ' uses Tan(C). Values from 89.99 to 90.01 become 89.99.
        If C < 89.99 Or C > 90.01 Then C = C * 3.14159265358979 / 180 Else C = 89.99 * 3.14159265358979 / 180
        DL12 = (3 * D)
        '-------- [2004/12/21] 共通表示サイズ変更 ---------->>>>>>>>>>>>>
        ReDim X1(0, 9)
        ' Ten segment slots are allocated; slots 0 to 8 are filled below.
        ReDim X2(0, 9)
        ReDim Y1(0, 9)
        ReDim Y2(0, 9)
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
        ' Scale and origin both follow DL12 = 3·D. Example: D = 100 gives Red = 3 and Lbar = 375.
        Red = (2 * DL12) / 200
        '-------- [2004/12/21] 共通表示サイズ変更 ----------<<<<<<<<<<<<
        Lbar = (125 * Red) ' 追加 891115
        AL = Math.Tan(1.570796326794895 - C) ' 追加 891115
        BL = 0 ' 追加 891115
        CL = AL ' 追加 891115
        DL = D / 2 / Math.Sin(C) ' 追加 891115
        EL = AL ' 追加 891115
        FL = -DL ' 追加 891115
        GL = -Math.Tan(C) ' 追加 891115
        HL = -DL12 / Math.Cos(C)
        PI1 = 1.570796326794895 - C / 2 ' 追加 891115
        PI2 = Math.Tan(PI1)
        B = 0 ' 追加 891115

        ' Segment 0 spans D horizontally at y = 2·Lbar. Example: D = 100 gives x = 325..425 at y =
        ' 750.
        X1(0, 0) = Lbar - (D / 2)
        Y1(0, 0) = (2 * Lbar)
        X2(0, 0) = Lbar + (D / 2)
        Y2(0, 0) = (2 * Lbar)

        ' The two vertical sides drop by DL12 ± D/2/tan(C/2), so their ends lie on a slanted joint
        ' line, which is segment 3. Example: D = 100, C ≈ 75.52° gives ≈ 64.55, so the ends are at
        ' y ≈ 514.55 and y ≈ 385.45.
        X1(0, 1) = X1(0, 0)
        Y1(0, 1) = Y1(0, 0)
        X2(0, 1) = X1(0, 1)
        Y2(0, 1) = (2 * Lbar - DL12 + D / 2 / Math.Tan(C / 2))
        X1(0, 2) = X2(0, 0)
        Y1(0, 2) = Y2(0, 0)
        X2(0, 2) = X1(0, 2)
        Y2(0, 2) = (2 * Lbar - DL12 - D / 2 / Math.Tan(C / 2))

        X1(0, 3) = X2(0, 1)
        Y1(0, 3) = Y2(0, 1)
        X2(0, 3) = X2(0, 2)
        Y2(0, 3) = Y2(0, 2)


        ' Each point is the crossing of y = CL·x + DL (or EL·x + FL) with y = GL·x + HL. It is
        ' then moved by Lbar and flipped as y → 2·Lbar − DL12 − y.
        X1(0, 4) = ((HL - DL) / (CL - GL))
        Y1(0, 4) = (GL * X1(0, 4) + HL)
        X1(0, 4) = (Lbar + X1(0, 4))
        Y1(0, 4) = (2 * Lbar - DL12 - Y1(0, 4))

        X2(0, 4) = X2(0, 3)
        Y2(0, 4) = Y2(0, 3)
        X1(0, 5) = (HL - FL) / (EL - GL)
        Y1(0, 5) = (GL * X1(0, 5) + HL)
        X1(0, 5) = Lbar + X1(0, 5)
        Y1(0, 5) = (2 * Lbar - DL12 - Y1(0, 5))
        X2(0, 5) = X2(0, 1)
        Y2(0, 5) = Y2(0, 1)


        X1(0, 6) = X1(0, 4)
        Y1(0, 6) = Y1(0, 4)
        X2(0, 6) = X1(0, 5)
        Y2(0, 6) = Y1(0, 5)
        ' Since BL and B are both 0, X2(0,7) comes out 0, so this segment ends at (Lbar, 2·Lbar −
        ' DL12). That is the lower end of segment 8.
        X1(0, 7) = (HL - BL) / (AL - GL)
        Y1(0, 7) = (GL * X1(0, 7) + HL)
        X2(0, 7) = (BL - B) / (PI2 - AL)
        Y2(0, 7) = (AL * X2(0, 7) + BL)
        X1(0, 7) = (Lbar + X1(0, 7))
        Y1(0, 7) = (2 * Lbar - DL12 - Y1(0, 7))
        X2(0, 7) = (Lbar + X2(0, 7))
        Y2(0, 7) = (2 * Lbar - DL12 - Y2(0, 7))
        ' 線分追加 891114
        X1(0, 8) = Lbar
        Y1(0, 8) = (2 * Lbar)
        X2(0, 8) = X1(0, 8)
        Y2(0, 8) = (2 * Lbar - DL12)
        '--------------------------------------------------------------------------------
        ArcCount = 0 '描画する弧の数
        ' The counts are set for the display just before Fk.Show; LineCount 6 and DotCounts 8 do
        ' not match the nine filled slots one for one.
        DotCountr = 0
        PicCount = 0
        LineCount = 6 '描画するラインの数
        DotCounts = 8 '描画するポイント数

        Fk.Show()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Clicking the picture only rebuilds and shows the sketch from the current C1, C2 and D
        ' texts.
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' The picture uses its own message code.
        MFlag = 5 : Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub


End Class
