''' <summary>
''' Computes the flat pattern of a sheet-metal piece joining two circular openings: D1, raised by H,
''' shifted by X and tilted by C, and D2 lying in the base plane. Button1 splits both rings into S
''' divisions and turns them into true lengths. It unfolds them point by point through
''' Zahyou_Keisan1/2 into the shared XX/YY arrays and sums the area. It then writes BANKIN.TMP and
''' SAVE.TMP and sets CC to 1. Button3 exports those points as DXF and does nothing until CC is
''' nonzero. Label clicks pass a box value out through Index/Cald, Activated writes Cald back, and
''' KEIJYOU fills a side-view sketch from the raw inputs.
''' </summary>
Public Class FEnen3

    Public Sub New()
        MyBase.New()

        ' この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the development and fills every shared array that Button3 and Print_C read
    ''' afterwards, so it must succeed before DXF export is allowed.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo errsyori

        ' SEPA is read before the Dim lines because it sizes every array below; an S that Val
        ' reads as 0 still gives one-element rings.
        SEPA = Val(TxtS.Text)

        Dim I As Short
        Dim YD(SEPA * 4 + 4) As Double
        Dim ZD(SEPA * 2 + 1) As Double
        ReDim Xza(1, SEPA)
        ReDim Yza(1, SEPA)
        ReDim Zza(1, SEPA)
        ReDim XX(0, SEPA * 2 + 3)
        ReDim YY(0, SEPA * 2 + 3)
        ReDim Ac(0, SEPA * 2 + 1)
        ReDim Bc(0, SEPA * 2 + 1)
        ReDim HXX(0, SEPA * 2 + 2)
        ReDim HYY(0, SEPA * 2 + 2)
        AREa = 0
        SEPA = Val(TxtS.Text)
        THICK = Val(TxtT.Text)
        HIGHT = Val(TxtH.Text)
        ' C is entered in degrees; Math.Cos and Math.Sin below need radians.
        CR = Val(TxtC.Text) * PI / 180

        Dim D1a, D2a As Double
        ' With RadioButton1 the report marks the entered sizes as outer diameters ("外径"),
        ' otherwise inner ("内径"); taking off or adding one thickness gives the mid-thickness
        ' diameter, e.g. D1 = 400, t = 6 gives 394.
        If RadioButton1.Checked = True Then
            D1a = Val(TxtD1.Text) - THICK
            D2a = Val(TxtD2.Text) - THICK
        Else
            D1a = Val(TxtD1.Text) + THICK
            D2a = Val(TxtD2.Text) + THICK
        End If

        Dim L2b, L1b, A1b, Aa As Double

        ' Circumference per division on each ring and the angle step. Example: D1a = 394, SEPA =
        ' 12 gives L2b = 103.15 and A1b = 30 degrees.
        L2b = D1a * PI / SEPA
        L1b = D2a * PI / SEPA
        A1b = 2 * PI / SEPA

        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)

        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        ' Points of the D1 ring, centred at (X, H, 0) and tipped by CR, so cos(CR) shrinks x and
        ' sin(CR) lowers y. The loop runs to SEPA inclusive, so point SEPA repeats point 0 and
        ' closes the ring.
        For I = 0 To SEPA
            Xza(0, I) = Val(TxtX.Text) + D1a / 2 * Math.Cos(A1b * I) * Math.Cos(CR)
            Yza(0, I) = HIGHT - D1a / 2 * Math.Cos(A1b * I) * Math.Sin(CR)
            Zza(0, I) = D1a / 2 * Math.Sin(A1b * I)
        Next I

        ' The D2 ring is centred on the origin with y fixed at 0, which lets the true lengths
        ' below use Yza(0, I) alone as the height difference.
        For I = 0 To SEPA
            Xza(1, I) = D2a / 2 * Math.Cos(A1b * I)
            Yza(1, I) = 0
            Zza(1, I) = D2a / 2 * Math.Sin(A1b * I)
        Next I

        ' Plan (x-z) distance for each pairing. The I < SEPA guard stops the diagonal from reading
        ' bottom point SEPA+1, which does not exist.
        For I = 0 To SEPA
            ZD(I * 2) = Math.Sqrt((Zza(0, I) - Zza(1, I)) ^ 2 + (Xza(0, I) - Xza(1, I)) ^ 2)
            If I < SEPA Then
                ZD(I * 2 + 1) = Math.Sqrt((Zza(0, I) - Zza(1, I + 1)) ^ 2 + (Xza(0, I) - Xza(1, I + 1)) ^ 2)
            End If
        Next I

        ' True length = plan distance combined with the height of the top point; the odd entries
        ' also use Yza(0, I) because every bottom point has y = 0.
        For I = 0 To SEPA
            YD(I * 2) = Math.Sqrt(ZD(I * 2) ^ 2 + Yza(0, I) ^ 2)
            If I < SEPA Then
                YD(I * 2 + 1) = Math.Sqrt(ZD(I * 2 + 1) ^ 2 + Yza(0, I) ^ 2)
            End If
        Next I

        ' The first true length is laid along the x axis from the origin. Point 2 is set to that
        ' same origin, so later steps that start from point 2 start from point 0.
        XX(0, 0) = 0 : YY(0, 0) = 0
        XX(0, 1) = YD(0) : YY(0, 1) = 0
        ' Each step is given two consecutive true lengths, one division length and the previous
        ' angle and point. ANS1/ANS2 become the next point, ANS3 is carried into the next step as
        ' Aa, and ans4 is added to AREa.
        Zahyou_Keisan2(YD(0), YD(1), L1b, 0, 0, 0)
        Aa = ANS3
        AREa = ans4
        XX(0, 2) = 0 : YY(0, 2) = 0
        XX(0, 3) = ANS1 : YY(0, 3) = ANS2

        ' Steps alternate: Zahyou_Keisan1 with L2b writes the even point I+3, and Zahyou_Keisan2
        ' with L1b writes the odd point I+4. For SEPA = 2, I = 1 fills points 4 and 5 and I = 3
        ' fills only point 6, giving points 0 to 6, which is SEPA*2+3 points.
        For I = 1 To SEPA * 2 Step 2
            Zahyou_Keisan1(YD(I), YD(I + 1), L2b, Aa, XX(0, I + 2), YY(0, I + 2))
            Aa = ANS3
            AREa = AREa + ans4
            XX(0, I + 3) = ANS1
            YY(0, I + 3) = ANS2
            If I < SEPA * 2 - 1 Then
                Zahyou_Keisan2(YD(I + 1), YD(I + 2), L1b, Aa, XX(0, I + 3), YY(0, I + 3))
                Aa = ANS3
                AREa = AREa + ans4
                XX(0, I + 4) = ANS1
                YY(0, I + 4) = ANS2
            End If
        Next I

        WeigthCalc()

        ' Point 0 is the origin, so the starting bounds of 0, 2000 and 1000 are always replaced by
        ' values on the correct side of 0.
        XMAX = 0 : YMAX = 0 : XMIN = 2000 : YMIN = 1000
        For I = 0 To SEPA * 2 + 2
            If XX(0, I) > XMAX Then XMAX = XX(0, I)
            If YY(0, I) > YMAX Then YMAX = YY(0, I)
            If XX(0, I) < XMIN Then XMIN = XX(0, I)
            If YY(0, I) < YMIN Then YMIN = YY(0, I)
        Next I

        ' Moves the pattern so its lowest x and y land at 5. Example: XMIN = -30 and XMAX = 270
        ' shift every x by 35 and give LENGXX = 305, the new largest x.
        LENGXX = XMAX - XMIN + 5
        WIDEXX = YMAX - YMIN + 5
        For I = 0 To SEPA * 2 + 2
            XX(0, I) = XX(0, I) - XMIN + 5
            YY(0, I) = YY(0, I) - YMIN + 5
        Next I

        ReDim X1(0, SEPA * 4 + 3)
        ReDim Y1(0, SEPA * 4 + 3)
        ReDim X2(0, SEPA * 4 + 3)
        ReDim Y2(0, SEPA * 4 + 3)

        ' Scale factor from the larger extent, e.g. LENGXX = 305 and WIDEXX = 150 give RED = 3.05.
        REDX = LENGXX / 100
        REDY = WIDEXX / 100
        If REDX > REDY Then
            RED = REDX
        Else
            RED = REDY
        End If
        ' Segment pairs for the preview: segments 0 to 2 are the first triangle, built from points
        ' 0/1, 2/3 and 1/3.
        X1(0, 0) = XX(0, 0) : Y1(0, 0) = YY(0, 0)
        X2(0, 0) = XX(0, 1) : Y2(0, 0) = YY(0, 1)

        X1(0, 1) = XX(0, 2) : Y1(0, 1) = YY(0, 2)
        X2(0, 1) = XX(0, 3) : Y2(0, 1) = YY(0, 3)

        X1(0, 2) = XX(0, 1) : Y1(0, 2) = YY(0, 1)
        X2(0, 2) = XX(0, 3) : Y2(0, 2) = YY(0, 3)


        ' Each pass adds a segment from point I+2 to I+3 and a segment from point I+1 to I+3 at
        ' slots I+2 and I+3. Except on the last pass, it also adds point I+3 to I+4 and point I+2
        ' to I+4 at slots offset by SEPA*2.
        For I = 1 To SEPA * 2 Step 2
            X1(0, I + 2) = XX(0, I + 2) : Y1(0, I + 2) = YY(0, I + 2)
            X2(0, I + 2) = XX(0, I + 3) : Y2(0, I + 2) = YY(0, I + 3)
            X1(0, I + 3) = XX(0, I + 1) : Y1(0, I + 3) = YY(0, I + 1)
            X2(0, I + 3) = XX(0, I + 3) : Y2(0, I + 3) = YY(0, I + 3)
            If I < SEPA * 2 - 1 Then
                X1(0, SEPA * 2 + I + 2) = XX(0, I + 3) : Y1(0, SEPA * 2 + I + 2) = YY(0, I + 3)
                X2(0, SEPA * 2 + I + 2) = XX(0, I + 4) : Y2(0, SEPA * 2 + I + 2) = YY(0, I + 4)
                X1(0, SEPA * 2 + I + 3) = XX(0, I + 2) : Y1(0, SEPA * 2 + I + 3) = YY(0, I + 2)
                X2(0, SEPA * 2 + I + 3) = XX(0, I + 4) : Y2(0, SEPA * 2 + I + 3) = YY(0, I + 4)
            End If
        Next I


        ' A total area of exactly 0 is sent to the handler as error number 6, before either file
        ' is opened.
        ArcCount = 0 : PicCount = 0 : LineCount = SEPA * 4 + 3
        If AREa = 0 Then
            Err.Number = 6 : GoTo errsyori
        End If

        ' Report file in the Pathf folder, overwritten on each run.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)

        PrintLine(1, TAB(20), "＊＊＊　円円錐_３展開データ　＊＊＊")
        PrintLine(1)
        ' Print leaves the line open, so the "(外径)" or "(内径)" that follows lands on the same
        ' report line as D1.
        Print(1, TAB(20), "1.口径  mm                 D1= " & TxtD1.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, TAB(20), "2.口径  mm                 D2= " & TxtD2.Text)
        PrintLine(1, TAB(20), "3.高さ  mm                  H= " & TxtH.Text)
        PrintLine(1, TAB(20), "4.中心距離  mm              X= " & TxtX.Text)
        PrintLine(1, TAB(20), "5.角度 ゜                   C= " & TxtC.Text)
        PrintLine(1, TAB(20), "6.口径分割数  　　          S= " & TxtS.Text)
        PrintLine(1, TAB(20), "7.板厚 mm                   t= " & TxtT.Text)
        ' AREa is divided by 100 for the cm2 column and Weigth by 1000 for the kg column.
        PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(AREa / 100, "#######0"))
        PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L1= " & Format(L2b, "####0.0"))
        PrintLine(1, TAB(20), "・分割円弧長さ mm          L2= " & Format(L1b, "####0.0"))
        PrintLine(1)
        PrintLine(1, TAB(20), " No. L (mm)")

        ' Lists every true length YD(0) to YD(SEPA*2) with its index.
        For I = 0 To SEPA * 2
            Print(1, TAB(20), Format(I, "##0"))
            PrintLine(1, TAB(50), Format(YD(I), "####0.0"))
        Next

        FileClose(1)

        Print_C()
        ' Button3 tests CC; a nonzero value here lets the DXF export run.
        CC = 1


        ' The numbers written before each value match the Select Case indices in FEnen3_Activated.
        ' 0 to 6 precede D1, D2, H, X, C, S and t, and 7 precedes the two radio-button flags,
        ' which are written as 1/0 or 0/1.
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEnen3")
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
        PrintLine(1, TxtS.Text)
        PrintLine(1, 6)
        PrintLine(1, TxtT.Text)
        FileClose(1)

        File_S = 1
        Exit Sub

errsyori:
        Err_Message(Err.Number)
        TxtD1.Focus()

    End Sub

    ''' <summary>
    ''' Exports the pattern from Button1's arrays: outline and inner lines on layer "0-0", then a
    ''' closed outline on layer "0-1" through the corners where consecutive stored edge lines meet.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        On Error GoTo errd

        Call DOut_Check()
        If flagp = 0 Then
            Exit Sub
        End If

        ' CC is 0 until Button1 has finished, so the export stops here instead of drawing from
        ' stale or empty arrays.
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        Call Start()


        Dim I As Short

        II = 0
        Call DXF_Kaishi()

        ' Only the edges drawn with DXF_Line get DXF_Katamuki_1/2 called, and each result is
        ' stored as a line y = Ac·x + Bc for the corner step below.
        Layer = "0-0"
        Call DXF_Line(Layer, XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Call DXF_Katamuki_2(XX(0, 0), YY(0, 0), XX(0, 1), YY(0, 1))
        Ac(0, 0) = Aconst
        Bc(0, 0) = Bconst
        ' Inner radial lines use DXF_Line_d and store no Ac/Bc.
        Call DXF_Line_d(Layer, XX(0, 2), YY(0, 2), XX(0, 3), YY(0, 3))
        Call DXF_Line(Layer, XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Call DXF_Katamuki_2(XX(0, 1), YY(0, 1), XX(0, 3), YY(0, 3))
        Ac(0, 1) = Aconst
        Bc(0, 1) = Bconst
        ' On the last pass the radial line from point SEPA*2+1 to SEPA*2+2 is the closing edge, so
        ' it is drawn with DXF_Line and stored at index SEPA+1.
        For I = 1 To SEPA * 2 Step 2
            If I <> SEPA * 2 - 1 Then
                Call DXF_Line_d(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
            Else
                Call DXF_Line(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
                Call DXF_Katamuki_2(XX(0, I + 2), YY(0, I + 2), XX(0, I + 3), YY(0, I + 3))
                Ac(0, SEPA + 1) = Aconst
                Bc(0, SEPA + 1) = Bconst
            End If
            Call DXF_Line(Layer, XX(0, I + 1), YY(0, I + 1), XX(0, I + 3), YY(0, I + 3))
            Call DXF_Katamuki_1(XX(0, I + 1), YY(0, I + 1), XX(0, I + 3), YY(0, I + 3))
            ' Chords through the even points are stored in reverse: I = 1 goes to SEPA*2+1 and I =
            ' SEPA*2-1 goes to SEPA+2. Ac therefore walks the outline in order. For SEPA = 2 the
            ' order is 0: point 0-1, 1: 1-3, 2: 3-5, 3: 5-6, 4: 4-6, 5: 2-4.
            Ac(0, SEPA * 2 + 1 - Int(I / 2)) = Aconst
            Bc(0, SEPA * 2 + 1 - Int(I / 2)) = Bconst

            If I < SEPA * 2 - 1 Then
                Call DXF_Line_d(Layer, XX(0, I + 3), YY(0, I + 3), XX(0, I + 4), YY(0, I + 4))
                Call DXF_Line(Layer, XX(0, I + 2), YY(0, I + 2), XX(0, I + 4), YY(0, I + 4))
                Call DXF_Katamuki_2(XX(0, I + 2), YY(0, I + 2), XX(0, I + 4), YY(0, I + 4))
                ' Int(I / 2 + 2) maps I = 1, 3, ... to 2, 3, ... SEPA for the chords through the
                ' odd points.
                Ac(0, Int(I / 2 + 2)) = Aconst
                Bc(0, Int(I / 2 + 2)) = Bconst

            End If
        Next I

        Layer = "0-1"

        ' Corner 0 is where the first edge meets the last stored edge, from solving Ac0·x + Bc0 =
        ' An·x + Bn.
        HXX(0, 0) = (Bc(0, 0) - Bc(0, SEPA * 2 + 1)) / (Ac(0, SEPA * 2 + 1) - Ac(0, 0))
        HYY(0, 0) = Ac(0, 0) * HXX(0, 0) + Bc(0, 0)

        For I = 0 To SEPA * 2
            HXX(0, I + 1) = (Bc(0, I + 1) - Bc(0, I)) / (Ac(0, I) - Ac(0, I + 1))
            HYY(0, I + 1) = Ac(0, I + 1) * HXX(0, I + 1) + Bc(0, I + 1)
        Next I

        For I = 0 To SEPA * 2
            Call DXF_Line_p(Layer, HXX(0, I), HYY(0, I), HXX(0, I + 1), HYY(0, I + 1))
        Next I

        ' Closes the "0-1" outline back to corner 0.
        Call DXF_Line_p(Layer, HXX(0, SEPA * 2 + 1), HYY(0, SEPA * 2 + 1), HXX(0, 0), HYY(0, 0))

        Call DXF_End()

        Call DXFKakidashi()
        Exit Sub
errd:
        Call Err_Message(Err.Number)

    End Sub

    ''' <summary>
    ''' Each label click stores its box's TabIndex in Index and its text in Cald before Calc.
    ''' FEnen3_Activated later writes Cald into the box chosen by Index, so its cases assume the
    ''' TabIndex values 0 to 6 used here.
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
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click
        Index = TxtX.TabIndex
        Cald = TxtX.Text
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
    ''' Copies Cald into the box picked by Index and focuses it.
    ''' </summary>
    Private Sub FEnen3_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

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
                TxtS.Text = Cald
                TxtS.Focus()
            Case 6
                TxtT.Text = Cald
                TxtT.Focus()
            Case 7
                ' Case 7 restores both radio buttons from Cald and Caldr, the same pair that
                ' SAVE.TMP writes after the 7.
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
        End Select

        ' Index 99 matches no case, so later activations leave the boxes untouched until another
        ' label click sets Index.
        Cald = "0" : Index = 99

    End Sub

    ''' <summary>
    ''' Loads the guide picture from the manual folder under Path and starts S and t from the shared
    ''' defaults TxtSg and TxtTg.
    ''' </summary>
    Private Sub Enen3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PictureBox1.Image = System.Drawing.Image.FromFile(Path + "manual/Enen3.gif")

        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Call Calc()
    End Sub

    ''' <summary>
    ''' The text goes through Go_Calc by way of Atai and comes back before S is validated.
    ''' </summary>
    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus

        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai

        Scheck = Val(TxtS.Text)
        Call TxtS_Check()

        ' An entry, empty or not, that leaves Scheck at 0 puts focus back on the box and restores the
        ' default TxtSg.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If

    End Sub

    ''' <summary>
    ''' Every input box uses the same round trip: its text goes out in Atai, Go_Calc runs, and Atai
    ''' is written back.
    ''' </summary>
    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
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

    ''' <summary>
    ''' Each MouseMove handler picks a message through MFlag and shows the resulting Massage: 9 for
    ''' the form, 2 for input boxes, 1 for labels and 5 for the picture.
    ''' </summary>
    Private Sub FEnen3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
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
    ''' Builds a five-segment side view straight from the input boxes: the D2 opening, the tilted D1
    ''' opening, the two sides and the centre line. Thickness is ignored here.
    ''' </summary>
    Private Sub KEIJYOU()
        Fk.Hide()

        HIGHT = Val(TxtH.Text)
        Dim D1g As Double = Val(TxtD1.Text)
        Dim D2g As Double = Val(TxtD2.Text)
        Dim Kakudo As Double = Val(TxtC.Text) * PI / 180
        Dim MAX_L As Double

        Dim Xz As Double = Val(TxtX.Text)

        ' Reach of each opening left and right of the D2 centre; X moves D1 left, so it adds to
        ' D1's left reach and takes away from its right reach.
        Dim L_D1, L_D2 As Double
        Dim R_D1, R_D2 As Double
        L_D1 = D1g / 2 + Xz
        L_D2 = D2g / 2
        R_D1 = D1g / 2 - Xz
        R_D2 = D2g / 2

        ' Overall width is the larger left reach plus the larger right reach.
        If L_D1 > L_D2 Then
            MAX_L = L_D1
        Else
            MAX_L = L_D2
        End If
        If R_D1 > R_D2 Then
            MAX_L = MAX_L + R_D1
        Else
            MAX_L = MAX_L + R_D2
        End If
        ReDim X1(0, 4), X2(0, 4)
        ReDim Y1(0, 4), Y2(0, 4)

        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 100
        H(0) = 100
        Startangle(0) = 0
        Sweepangle(0) = 0

        ' Scale from the larger of width and height over 200. When H is 0, RED keeps whatever
        ' value it held before.
        If HIGHT <> 0 Then
            If MAX_L > HIGHT Then
                RED = MAX_L / 200
            Else
                RED = HIGHT / 200
            End If
        End If

        Dim UPh, Cn_X As Double

        ' Example: D1 = 400, D2 = 200, X = 100, H = 300 give RED = 2 and UPh = 250, so D2 sits at
        ' y = 500 and D1's centre at y = 200.
        UPh = 125 * RED
        If Xz = 0 Then
            Cn_X = MAX_L / 2
        Else
            ' The D2 centre sits at the larger left reach of the two openings. Example: D1 = 400,
            ' D2 = 200, X = 100
            ' gives MAX_L = 400 and Cn_X = 300, so both openings fit between 0 and 400.
            Cn_X = Math.Max(L_D1, L_D2)
        End If

        X1(0, 0) = Cn_X - D2g / 2 : Y1(0, 0) = 2 * UPh : X2(0, 0) = Cn_X + D2g / 2 : Y2(0, 0) = 2 * UPh

        ' D1's ends are tilted by C about its centre at Cn_X - X. With C = 0 and the example
        ' values they fall at x = 0 and 400.
        X1(0, 1) = Cn_X - D1g / 2 * Math.Cos(Kakudo) - Xz : Y1(0, 1) = (2 * UPh) - HIGHT + D1g / 2 * Math.Sin(Kakudo)
        X2(0, 1) = Cn_X + D1g / 2 * Math.Cos(Kakudo) - Xz : Y2(0, 1) = (2 * UPh) - HIGHT - D1g / 2 * Math.Sin(Kakudo)

        ' Segments 2 and 3 join matching ends of the two openings, left to left and right to
        ' right.
        X1(0, 2) = Cn_X - D2g / 2 : Y1(0, 2) = 2 * UPh
        X2(0, 2) = Cn_X - D1g / 2 * Math.Cos(Kakudo) - Xz : Y2(0, 2) = (2 * UPh) - HIGHT + D1g / 2 * Math.Sin(Kakudo)

        X1(0, 3) = Cn_X + D2g / 2 : Y1(0, 3) = 2 * UPh
        X2(0, 3) = Cn_X + D1g / 2 * Math.Cos(Kakudo) - Xz : Y2(0, 3) = (2 * UPh) - HIGHT - D1g / 2 * Math.Sin(Kakudo)

        ' Segment 4 links the two centres.
        X1(0, 4) = Cn_X : Y1(0, 4) = 2 * UPh
        X2(0, 4) = Cn_X - Xz : Y2(0, 4) = (2 * UPh) - HIGHT

        ArcCount = 0 : DotCountr = 0 : PicCount = 0 : LineCount = 3 : DotCounts = 4

        Fk.Show()

    End Sub

    ''' <summary>
    ''' Clicking the picture redraws the side-view sketch from the current inputs.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub


    Private Sub PictureBox1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub
End Class
