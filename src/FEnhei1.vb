' Turns four inputs (a pipe diameter, a crossing angle in degrees, a division count and a plate
' thickness) into two developed profiles held in shared row-indexed arrays. Row 0 comes from a
' cosine curve laid along the unrolled circumference, and row 1 from a cosine-by-sine curve.
' Button1 must run first: it fills LENG and WIDE, integrates both profiles into areas and weights,
' writes a text report and a settings file, and sets CC to 1. Button3 does nothing but call
' CalCheck while CC is 0; otherwise it turns the same arrays into DXF lines plus an outline built
' from intersections of neighbouring segment lines. The label clicks pass a box's text to Calc
' through Index and Cald, and the Activated handler writes it back.
Imports System.Math

Public Class FEnhei1

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Every input is read with Val, so a blank or non-numeric box counts as 0. Any runtime error,
    ''' and a NaN area, ends at ErrorCatch, which reports the error number and puts focus back on
    ''' TxtD.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim DD As Double, Dcone As Double, Cone As Double
        Dim Pitch As Double, DDD As Double, SuriRe As Double
        Dim SACon As Double, SASha As Double
        Dim i As Short, idx As Short

        On Error GoTo ErrorCatch

        ' The maximum arrays and both area sums live outside this method, so they are reset
        ' because Button1 can run any number of times.
        ReDim LENGXmax(1)
        ReDim WIDEXmax(1)
        Area1 = 0
        Area2 = 0

        Sepa = Val(TxtS.Text)
        Thick = Val(TxtT.Text)

        ' Every per-point array gets rows 0 and 1 and Sepa+1 points, indices 0 to Sepa. The
        ' drawing arrays get three more slots for the frame lines added after the profile.
        ReDim LENG(1, Sepa)
        ReDim WIDE(1, Sepa)
        Dim Wsha1(1, Sepa) As Double, Wsha2(1, Sepa) As Double
        ReDim X1(1, Sepa + 3), Y1(1, Sepa + 3), X2(1, Sepa + 3), Y2(1, Sepa + 3)
        ReDim Ac(1, Sepa), Bc(1, Sepa)
        ReDim HLENG(1, Sepa), HWIDE(1, Sepa)

        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 10
        H(0) = 10
        Startangle(0) = 0
        Sweepangle(0) = 0

        ' With RadioButton1 checked, DD is D-t, DDD is D and Dcone is D-2t. Otherwise all three
        ' are shifted up by t. For example, D=100 and t=2 in the first case give 98, 100 and 96.
        If RadioButton1.Checked = True Then
            DD = Val(TxtD.Text) - Thick
            DDD = Val(TxtD.Text)
            Dcone = Val(TxtD.Text) - Thick * 2
        Else
            DD = Val(TxtD.Text) + Thick
            DDD = Val(TxtD.Text) + Thick * 2
            Dcone = Val(TxtD.Text)
        End If

        ' Module1.DD is the circumference of either DD or DDD. In the running example it is 98π,
        ' about 307.9, when RadioButton3 is checked.
        If RadioButton3.Checked = True Then
            Module1.DD = DD * PI
        Else
            Module1.DD = DDD * PI
        End If

        ' Cone is the angle step per division, so Sepa=4 gives π/2. CR is the crossing angle
        ' converted to radians.
        Cone = 2 * PI / Sepa
        CR = Val(TxtC.Text) * PI / 180

        SuriRe = 0  '円筒継ぎ加工代ゼロ

        ' With SuriRe at 0 this reduces to A = 1/Tan(CR). A 45° angle gives A = 1; angles near 0°
        ' or 90° make A huge or near 0.
        A = ((DD / Tan(CR)) * 2 - SuriRe) / 2 / DD
        ' Pitch spaces row 0's points evenly along the unrolled length, about 76.97 in the
        ' example.
        Pitch = Module1.DD / Sepa

        ' Row 0's X is cumulative pitch, while row 1's X is A·DD/2·(1−cos)/cos(CR). In the
        ' example, LENG(1,1) = 49/0.7071 ≈ 69.3 and LENG(1,2) ≈ 138.6. WIDE(1,i) = DD/2·sin, so it
        ' runs from −DD/2 to DD/2.
        For i = 0 To Sepa
            If i = 0 Then
                LENG(0, i) = 0
                LENG(1, i) = 0
            Else
                LENG(0, i) = LENG(0, i - 1) + Pitch
                LENG(1, i) = A * (DD / 2) * (1 - Cos(i * Cone)) / Cos(CR)
            End If

            Wsha1(0, i) = A * (DDD / 2) * (1 - Cos(i * Cone))
            Wsha2(0, i) = A * (DDD / 2 - Dcone / 2 * Cos(i * Cone))
            WIDE(1, i) = DD / 2 * Sin(i * Cone)
        Next i

        ' Row 0's height is the smaller of the two candidates at each point. At i=0, Wsha1=0 and
        ' Wsha2=2 give 0; at i=2 they are 100 and 98, giving 98.
        For i = 0 To Sepa
            If Wsha1(0, i) > Wsha2(0, i) Then
                WIDE(0, i) = Wsha2(0, i)
            Else
                WIDE(0, i) = Wsha1(0, i)
            End If
        Next i

        ' Trapezoid rule: w(i) + (w(i+1)−w(i))/2 is the mean of the two end heights, multiplied by
        ' the constant Pitch.
        For i = 0 To Sepa - 1
            Area1 = Area1 + Pitch * (WIDE(0, i) + (WIDE(0, i + 1) - WIDE(0, i)) / 2)
        Next i

        ' Area is assigned before each WeigthCalc call and Weigth is copied out right after, so
        ' the two calls yield separate weights for the two areas.
        Area = Area1
        Call WeigthCalc()
        SACon = Weigth

        ' Row 1 goes out along the positive sine half and back along the negative one, because
        ' 1−cos is equal at i and Sepa−i while sin changes sign. Twice the area under the first
        ' half is therefore the enclosed area. With Sepa=4 the loop sums i=0 and 1, using the
        ' varying x steps.
        For i = 0 To Sepa / 2 - 1
            Area2 = Area2 + (LENG(1, i + 1) - LENG(1, i)) * (WIDE(1, i) + (WIDE(1, i + 1) - WIDE(1, i)) / 2)
        Next i
        Area2 = Area2 * 2

        Area = Area2
        Call WeigthCalc()
        SASha = Weigth

        For idx = 0 To 1
            'X,Y軸の最大値算出
            LENGXmax(idx) = LENG(idx, 0)
            WIDEXmax(idx) = WIDE(idx, 0)

            For i = 0 To Sepa
                If LENG(idx, i) > LENGXmax(idx) Then LENGXmax(idx) = LENG(idx, i)
                If WIDE(idx, i) > WIDEXmax(idx) Then WIDEXmax(idx) = WIDE(idx, i)
            Next i
        Next idx
        ' Row 1's height range is forced to DD, the full −DD/2..DD/2 span, because the scan above
        ' only sees the positive half. The drawing then lifts row 1 by half of this value.
        WIDEXmax(1) = DD

        ' Each axis scale is that axis's larger maximum divided by 100, and Red takes the larger
        ' of the two.
        If LENGXmax(0) > LENGXmax(1) Then
            LENGXX = LENGXmax(0)
            REDX = LENGXmax(0) / 100      'X軸の縮尺
        Else
            LENGXX = LENGXmax(1)
            REDX = LENGXmax(1) / 100      'X軸の縮尺
        End If
        If WIDEXmax(0) > WIDEXmax(1) Then
            WIDEXX = WIDEXmax(0)
            REDY = WIDEXmax(0) / 100      'Y軸の縮尺
        Else
            WIDEXX = WIDEXmax(1)
            REDY = WIDEXmax(1) / 100      'Y軸の縮尺
        End If
        If REDX > REDY Then
            Red = REDX
        Else
            Red = REDY
        End If

        ' Row 0's segments join consecutive points, shifted by 1 and lifted by Yay. After the loop
        ' i equals Sepa, so the four frame lines below fill indices Sepa to Sepa+3: baseline, left
        ' edge, centre line and right edge.
        ii = 0
        For i = 0 To Sepa - 1
            X1(ii, i) = (LENG(ii, i) + 1)
            Y1(ii, i) = (WIDE(ii, i) + Yay + 1)
            X2(ii, i) = (LENG(ii, i + 1) + 1)
            Y2(ii, i) = (WIDE(ii, i + 1) + Yay + 1)
        Next i
        X1(ii, i) = 1
        Y1(ii, i) = 1
        X2(ii, i) = Module1.DD + 1
        Y2(ii, i) = 1
        X1(ii, i + 1) = 1
        Y1(ii, i + 1) = 1
        X2(ii, i + 1) = 1
        Y2(ii, i + 1) = Yay + 1
        X1(ii, i + 2) = Module1.DD / 2 + 1
        Y1(ii, i + 2) = 1
        X2(ii, i + 2) = Module1.DD / 2 + 1
        Y2(ii, i + 2) = WIDEXmax(ii) + Yay + 1
        X1(ii, i + 3) = Module1.DD + 1
        Y1(ii, i + 3) = 1
        X2(ii, i + 3) = Module1.DD + 1
        Y2(ii, i + 3) = Yay + 1

        ' Row 1 is lifted by WIDEXmax(1)/2 so its negative half stays at or above Yay+1. Indices
        ' Sepa and Sepa+1 hold its horizontal and vertical centre lines.
        ii = 1
        For i = 0 To Sepa - 1
            X1(ii, i) = (LENG(ii, i) + 1)
            Y1(ii, i) = (WIDE(ii, i) + WIDEXmax(ii) / 2 + Yay + 1)
            X2(ii, i) = (LENG(ii, i + 1) + 1)
            Y2(ii, i) = (WIDE(ii, i + 1) + WIDEXmax(ii) / 2 + Yay + 1)
        Next i
        X1(ii, i) = 1
        Y1(ii, i) = (WIDEXmax(ii) / 2 + Yay + 1)
        X2(ii, i) = (LENGXmax(ii) + 1)
        Y2(ii, i) = (WIDEXmax(ii) / 2 + Yay + 1)
        X1(ii, i + 1) = (LENGXmax(ii) / 2 + 1)
        Y1(ii, i + 1) = (Yay + 1)
        X2(ii, i + 1) = (LENGXmax(ii) / 2 + 1)
        Y2(ii, i + 1) = (WIDEXmax(ii) + Yay + 1)

        ArcCount = 0
        PicCount = 1
        LineCount = Sepa + 3

        ' A NaN area is caught here. It is raised
        ' as error 6 (Overflow) through the common handler before any file is written.
        If Double.IsNaN(Area1) Then
            Err.Number = 6
            GoTo ErrorCatch
        End If

        ' The report lists the inputs, the areas divided by 100, the weights divided by 1000, and
        ' every point of both rows. It is fully written and closed before Print_C is called.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
        PrintLine(1, Tab(20), "＊＊＊　円筒平板1の展開データ　＊＊＊")
        PrintLine(1)

        Print(1, Tab(20), "1.配管口径 mm               D= " & TxtD.Text)
        If RadioButton1.Checked = True Then
            PrintLine(1, "(外径)")
        Else
            PrintLine(1, "(内径)")
        End If
        PrintLine(1, Tab(20), "2.交差角度 ゜               C= " & TxtC.Text)
        PrintLine(1, Tab(20), "3.口径分割数                S= " & TxtS.Text)
        PrintLine(1, Tab(20), "4.板厚 mm                   t= " & TxtT.Text)
        Print(1, Tab(20), "5.型紙用途                  ")
        If RadioButton3.Checked = True Then
            PrintLine(1, "[平板]")
        Else
            PrintLine(1, "[円筒]")
        End If

        PrintLine(1, Tab(20), "・円筒展開面積 cm2      Area1= " & Format(Area1 / 100, "#######0"))
        PrintLine(1, Tab(20), "・部材質量 kg         Weigth1= " & Format(SACon / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1, Tab(20), "・平板展開面積 cm2      Area2= " & Format(Area2 / 100, "#######0"))
        PrintLine(1, Tab(20), "・部材質量 kg         Weigth2= " & Format(SASha / 1000, "####0.##") & "(" & MateN & ")")
        PrintLine(1)
        PrintLine(1, Tab(20), " No.", Tab(30), "X (mm) Y (mm)")
        PrintLine(1)
        PrintLine(1, Tab(20), "＊円筒部データ")
        For i = 0 To Sepa
            Print(1, Tab(20), Format(i, "##0"))
            PrintLine(1, Tab(30), Format(LENG(0, i), "####0.0"), Tab(50), Format(WIDE(0, i), "####0.0"))
        Next i
        PrintLine(1)
        PrintLine(1, Tab(20), "＊平板部データ")
        For i = 0 To Sepa
            Print(1, Tab(20), Format(i, "##0"))
            PrintLine(1, Tab(30), Format(LENG(1, i), "####0.0"), Tab(50), Format(WIDE(1, i), "####0.0"))
        Next i
        FileClose(1)

        Call Print_C()

        ' CC=1 is what lets Button3 draw. It is reached only after the report is written, so an
        ' error above leaves CC unchanged.
        CC = 1
        FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
        PrintLine(1, "FEnhei1")   '呼出名称
        ' The settings file holds the form name, then each radio pair as two 0/1 flags in button
        ' order, then each text box as a code followed by its raw text. Codes 0 to 3 are the same
        ' ones the Activated handler maps to TxtD, TxtC, TxtS and TxtT.
        PrintLine(1, 2)           'データ数
        PrintLine(1, 4)           '項目数
        If RadioButton1.Checked = True Then '１
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        If RadioButton3.Checked = True Then '２
            PrintLine(1, 1)
            PrintLine(1, 0)
        Else
            PrintLine(1, 0)
            PrintLine(1, 1)
        End If
        PrintLine(1, 0)           '３ｖ
        PrintLine(1, TxtD.Text)   '３ｄ
        PrintLine(1, 1)           '４ｖ
        PrintLine(1, TxtC.Text)   '４ｄ
        PrintLine(1, 2)           '５ｖ
        PrintLine(1, TxtS.Text)   '５ｄ
        PrintLine(1, 3)           '６ｖ
        PrintLine(1, TxtT.Text)   '６ｄ
        FileClose(1)
        File_S = 1

        Exit Sub
ErrorCatch:
        Call Err_Message(Err.Number)
        TxtD.Focus()
    End Sub

    ''' <summary>
    ''' Draws each row's profile lines and frame or axis lines, then a second outline through the
    ''' intersections of consecutive segment lines. DOut_Check leaving Flagp at 0 stops the method,
    ''' and CC at 0 means Button1 has not run, so CalCheck is called instead.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim i As Short

        On Error GoTo ErrorCatch

        Call DOut_Check()
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        ' Yay is set here, but Button1 also reads it when filling X1..Y2, so those arrays use
        ' whatever Yay held at that time.
        Yay = 20

        Call Start()
        'DXFファイルoutput開始
        ii = 0
        Call DXF_Kaishi()

        Layer = "0-0"

        For i = 0 To Sepa - 1
            X1t = LENG(ii, i) + 1
            Y1t = WIDE(ii, i) + Yay + 1
            X2t = LENG(ii, i + 1) + 1
            Y2t = WIDE(ii, i + 1) + Yay + 1

            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            ' DXF_Katamuki_1 leaves two values in Aconst and Bconst, stored per segment. The code
            ' below uses them as the slope and intercept of y = Ac·x + Bc.
            Call DXF_Katamuki_1(LENG(ii, i), WIDE(ii, i), LENG(ii, i + 1), WIDE(ii, i + 1))
            Ac(ii, i) = Aconst
            Bc(ii, i) = Bconst
        Next i

        ' These four lines mirror the frame Button1 stores at indices Sepa to Sepa+3: baseline,
        ' left edge, dashed centre line and right edge.
        X1t = 1
        Y1t = 1
        X2t = DD + 1
        Y2t = 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        X1t = 1
        Y1t = 1
        X2t = 1
        Y2t = Yay + 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD / 2 + 1
        Y1t = 1
        X2t = DD / 2 + 1
        Y2t = WIDEXmax(ii) + Yay + 1
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD + 1
        Y1t = 1
        X2t = DD + 1
        Y2t = Yay + 1
        Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

        ' (ii = 0) is True, which converts to −1, so the first outline point sits at x = −ToolPass
        ' and the last at LENG(0,Sepa)+ToolPass. Each end's height is taken on its neighbouring
        ' segment line.
        HLENG(ii, 0) = ToolPass * (ii = 0)
        HWIDE(ii, 0) = Ac(ii, 0) * HLENG(ii, 0) + Bc(ii, 0)

        ' Each inner vertex is where segment i's line meets segment i+1's, at x =
        ' (B(i+1)−B(i))/(A(i)−A(i+1)). For example, y=x and y=−x+4 meet at x=2, y=2.
        For i = 0 To Sepa - 2
            HLENG(ii, i + 1) = (Bc(ii, i + 1) - Bc(ii, i)) / (Ac(ii, i) - Ac(ii, i + 1))
            HWIDE(ii, i + 1) = Ac(ii, i) * HLENG(ii, i + 1) + Bc(ii, i)
        Next i

        HLENG(ii, Sepa) = LENG(ii, Sepa) - ToolPass * (ii = 0)
        HWIDE(ii, Sepa) = Ac(ii, Sepa - 1) * HLENG(ii, Sepa) + Bc(ii, Sepa - 1)

        For i = 0 To Sepa - 1
            X1t = HLENG(ii, i) + 1
            Y1t = HWIDE(ii, i) + Yay + 1
            X2t = HLENG(ii, i + 1) + 1
            Y2t = HWIDE(ii, i + 1) + Yay + 1
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next i

        ' The outline frame is pushed out by ToolPass on the left, right and bottom, and its sides
        ' rise to the outline's end heights.
        X1t = 1 - ToolPass
        Y1t = 1 - ToolPass
        X2t = DD + 1 + ToolPass
        Y2t = 1 - ToolPass
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = 1 - ToolPass
        Y1t = 1 - ToolPass
        X2t = 1 - ToolPass
        Y2t = HWIDE(ii, 0) + Yay + 1
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        X1t = DD + 1 + ToolPass
        Y1t = 1 - ToolPass
        X2t = DD + 1 + ToolPass
        Y2t = HWIDE(ii, Sepa) + Yay + 1
        Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

        ' When Outp is 0, the row 0 drawing is ended and a new one is begun for row 1; otherwise
        ' both rows continue into the same output.
        If Outp = 0 Then
            Call DXF_End()

            ii = 1
            Call DXF_Kaishi3()
        End If

        ii = 1
        Layer = "0-1"

        For i = 0 To Sepa - 1
            X1t = LENG(ii, i) + 1
            Y1t = WIDE(ii, i) + WIDEXmax(ii) / 2 + Yay + 1
            X2t = LENG(ii, i + 1) + 1
            Y2t = WIDE(ii, i + 1) + WIDEXmax(ii) / 2 + Yay + 1
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_2(LENG(ii, i), WIDE(ii, i), LENG(ii, i + 1), WIDE(ii, i + 1))
            Ac(ii, i) = Aconst
            Bc(ii, i) = Bconst
        Next i

        X1t = 1
        Y1t = WIDEXmax(ii) / 2 + Yay + 1
        X2t = LENGXmax(ii) + 1
        Y2t = WIDEXmax(ii) / 2 + Yay + 1
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
        X1t = LENGXmax(ii) / 2 + 1
        Y1t = Yay + 1
        X2t = LENGXmax(ii) / 2 + 1
        Y2t = WIDEXmax(ii) + Yay + 1
        Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

        ' Row 1 is a closed loop, so both its first and last outline points are the intersection
        ' of the last segment's line with the first's, which closes the outline on itself.
        HLENG(ii, 0) = (Bc(ii, 0) - Bc(ii, Sepa - 1)) / (Ac(ii, Sepa - 1) - Ac(ii, 0))
        HWIDE(ii, 0) = Ac(ii, 0) * HLENG(ii, 0) + Bc(ii, 0)

        For i = 0 To Sepa - 2
            HLENG(ii, i + 1) = (Bc(ii, i + 1) - Bc(ii, i)) / (Ac(ii, i) - Ac(ii, i + 1))
            HWIDE(ii, i + 1) = Ac(ii, i) * HLENG(ii, i + 1) + Bc(ii, i)
        Next i

        HLENG(ii, Sepa) = (Bc(ii, 0) - Bc(ii, Sepa - 1)) / (Ac(ii, Sepa - 1) - Ac(ii, 0))
        HWIDE(ii, Sepa) = Ac(ii, Sepa - 1) * HLENG(ii, Sepa) + Bc(ii, Sepa - 1)

        For i = 0 To Sepa - 1
            X1t = HLENG(ii, i) + 1
            Y1t = HWIDE(ii, i) + WIDEXmax(ii) / 2 + Yay + 1
            X2t = HLENG(ii, i + 1) + 1
            Y2t = HWIDE(ii, i + 1) + WIDEXmax(ii) / 2 + Yay + 1
            Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
        Next i

        Call DXF_End()

        Call DXFKakidashi()

        Exit Sub
ErrorCatch:
        Call Err_Message(Err.Number)
    End Sub

    ''' <summary>
    ''' The division count and thickness boxes start from the defaults TxtSg and TxtTg, while
    ''' diameter and angle are left as they are.
    ''' </summary>
    Private Sub FEnhei1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        PictureBox1.Image = Image.FromFile(Path & "manual/enhei1.gif")

        TxtS.Text = TxtSg
        TxtT.Text = TxtTg
    End Sub

    ''' <summary>
    ''' Index records which box is being calculated and Cald carries its text to Calc. The Activated
    ''' handler copies Cald back when this form is activated again; the other label handlers do the
    ''' same for their boxes.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Calc()

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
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

    ''' <summary>
    ''' Index picks the control to refill, and codes 4 and 5 set a radio pair from Cald and Caldr.
    ''' Index is then set to 99, which no case matches, and Cald to "0", so activations with nothing
    ''' pending change nothing.
    ''' </summary>
    Private Sub FEnhei1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Select Case Index
            Case 0
                TxtD.Text = Cald
                TxtD.Focus()
            Case 1
                TxtC.Text = Cald
                TxtC.Focus()
            Case 2
                TxtS.Text = Cald
                TxtS.Focus()
            Case 3
                TxtT.Text = Cald
                TxtT.Focus()
            Case 4
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 5
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
        End Select

        Cald = "0"
        Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        ' The text goes through Atai so Go_Calc can rewrite it before it is put back into the box;
        ' the other LostFocus handlers follow the same round trip.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai

        ' Scheck is the value TxtS_Check tests. A box whose Scheck ends at 0, a blank one too, gets the
        ' default TxtSg back and keeps focus.
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()

        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If

    End Sub

    Private Sub TxtC_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai

    End Sub

    Private Sub FEnhei1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        ' Every MouseMove handler sets an MFlag code (9 for the form, 2 for text boxes, 1 for
        ' labels, 5 for the picture) and shows the Massage text that Go_Massage produces.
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

    ''' <summary>
    ''' Builds a five-line preview of a pipe of diameter D crossing a reference line at angle C,
    ''' using only TxtD and TxtC.
    ''' </summary>
    Private Sub KEIJYOU()
        Dim DD As Double, Ccon As Double, DcC As Double, c As Double
        Dim AB As Double, BB As Double, AA As Double, BA As Double

        Fk.Hide()
        DD = Val(TxtD.Text)
        Ccon = Val(TxtC.Text) * PI / 180

        ReDim X1(0, 5), X2(0, 5), Y1(0, 5), Y2(0, 5)
        ReDim Xa(0), Ya(0), W(0), H(0), Startangle(0), Sweepangle(0)
        Xa(0) = 0
        Ya(0) = 0
        W(0) = 100
        H(0) = 100
        Startangle(0) = 0
        Sweepangle(0) = 0

        Red = 1

        ' DcC, three times the diameter, is the length laid along the axis. Red scales the larger
        ' of its horizontal and vertical extents plus DD into 250 units: with DD=100 and 45°, both
        ' are about 312.1 and Red ≈ 1.25. A zero diameter keeps Red at 1.
        DcC = DD * 3
        If (DcC <> 0) Then
            If (DcC * Cos(Ccon) + DD) > (DcC * Sin(Ccon) + DD) Then
                Red = (DcC * Cos(Ccon) + DD) / (125 * 2)
            Else
                Red = (DcC * Sin(Ccon) + DD) / (125 * 2)
            End If
        End If

        ' c = 125·Red shifts the origin toward the middle of the preview, and 2c−y flips y for
        ' screen coordinates.
        c = 125 * Red

        AA = Tan(Ccon)
        BA = 0
        ' The two edge lines are parallel to the axis y = tan(C)·x, one on each side at distance
        ' DD/2, since an intercept of DD/2/cos(C) on that slope is that distance. The AB line is
        ' perpendicular to them, and its intercept DcC/sin(C) puts it at distance DcC from the
        ' origin.
        A1 = Tan(Ccon)
        B1 = DD / 2 / Cos(Ccon)
        A2 = Tan(Ccon)
        B2 = -DD / 2 / Cos(Ccon)
        AB = -Tan(PI / 2 - Ccon)
        BB = DcC / Sin(Ccon)

        A = 0
        B = 0

        ' Segments 1 and 2 run along each edge from the y=0 line to the end line. Segment 3 joins
        ' their far ends, 4 their near ends, and 5 is the axis itself.
        X1(0, 1) = (B1 - B) / (A - A1)
        Y1(0, 1) = A * X1(0, 1) + B
        X2(0, 1) = (BB - B1) / (A1 - AB)
        Y2(0, 1) = AB * X2(0, 1) + BB
        X1(0, 1) = c + X1(0, 1)
        Y1(0, 1) = 2 * c - Y1(0, 1)
        X2(0, 1) = c + X2(0, 1)
        Y2(0, 1) = 2 * c - Y2(0, 1)

        X1(0, 2) = (B2 - B) / (A - A2)
        Y1(0, 2) = A * X1(0, 2) + B
        X2(0, 2) = (BB - B2) / (A2 - AB)
        Y2(0, 2) = AB * X2(0, 2) + BB
        X1(0, 2) = c + X1(0, 2)
        Y1(0, 2) = 2 * c - Y1(0, 2)
        X2(0, 2) = c + X2(0, 2)
        Y2(0, 2) = 2 * c - Y2(0, 2)

        X1(0, 3) = X2(0, 1)
        Y1(0, 3) = Y2(0, 1)
        X2(0, 3) = X2(0, 2)
        Y2(0, 3) = Y2(0, 2)

        X1(0, 4) = X1(0, 1)
        Y1(0, 4) = Y1(0, 1)
        X2(0, 4) = X1(0, 2)
        Y2(0, 4) = Y1(0, 2)

        X1(0, 5) = (BA - B) / (A - AA)
        Y1(0, 5) = A * X1(0, 5)
        X2(0, 5) = (BB - BA) / (AA - AB)
        Y2(0, 5) = AB * X2(0, 5) + BB
        X1(0, 5) = c + X1(0, 5)
        Y1(0, 5) = 2 * c - Y1(0, 5)
        X2(0, 5) = c + X2(0, 5)
        Y2(0, 5) = 2 * c - Y2(0, 5)

        ArcCount = 0
        DotCountr = 0
        PicCount = 0
        LineCount = 4
        DotCounts = 5
        Fk.Show()

    End Sub

    ''' <summary>
    ''' Clicking the picture redraws the preview from the current diameter and angle, without
    ''' needing Button1.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        KEIJYOU()
    End Sub


    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub

End Class
