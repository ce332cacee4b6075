' Builds a DXF drawing from profile data already held in the form's arrays when Button3 is
' clicked, but only once DOut_Check and the CC test let it go ahead. Output is written layer by
' layer. Layer 0-0 holds the LENG/WIDE outlines and a frame, and 0-1 holds an outline rebuilt from
' crossings of those segment lines plus a frame grown by ToolPass. Layer 0-2 holds the X1/Y1/X2/Y2
' segment sets, and 0-3 holds figures built from crossings of those segments' lines.
' DXF_Katamuki_1/_2 leave Aconst and Bconst, which are stored in Ac/Bc and later used as slope and
' intercept (y = A*x + B), so each crossing stage depends on lines recorded by an earlier drawing
' stage. Ac/Bc rows 0 and 1 are written for layer 0-0, read for layer 0-1 and then overwritten in
' layer 0-2, so those stages cannot be reordered.
Partial Public Class FTokan6
    Inherits System.Windows.Forms.Form

    Private Sub Button3_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim Ryo As Short
        Dim DCX As Double
        On Error GoTo catchError
        Call DOut_Check()
        ' Flagp = 0 leaves without any output; CC = 0 runs CalCheck instead and also produces no
        ' drawing.
        If Flagp = 0 Then Exit Sub
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        ' ReDim without Preserve zeroes these arrays on every click. Ac/Bc get rows 0..5 so rows 4
        ' and 5 from layer 0-0 fit, and columns up to Sepa+3 so the slot Sepa/4+3 used in layers
        ' 0-2 and 0-3 fits.
        ReDim HLENG(3, Sepa)
        ReDim HWIDE(3, Sepa)
        ReDim Ac(5, Sepa + 3)
        ReDim Bc(5, Sepa + 3)
        ReDim HXX(3, Sepa + 3)
        ReDim HYY(3, Sepa + 3)
        Call Start()
        II = 0
        Call DXF_Kaishi()

        'σ—ρ“à•
        Layer = "0-0"
        For Ryo = 0 To Sepa - 1
            ' Each x is shifted by DD/2 - LENG(0,Sepa)/2 so a profile of length LENG(0,Sepa) is
            ' centred on DD/2: DD = 100 and LENG(0,Sepa) = 60 give a shift of 20, placing 0..60 at
            ' 20..80. The +1 and +10 in the call are fixed drawing offsets.
            X1t = LENG(II, Ryo) + DD / 2 - LENG(II, Sepa) / 2
            Y1t = WIDE(II, Ryo)
            X2t = LENG(II, Ryo + 1) + DD / 2 - LENG(II, Sepa) / 2
            Y2t = WIDE(II, Ryo + 1)
            Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
            'چ”y‰üگ³
            Call DXF_Katamuki_1(LENG(II, Ryo), WIDE(II, Ryo), LENG(II, Ryo + 1), WIDE(II, Ryo + 1))
            Ac(II, Ryo) = Aconst
            Bc(II, Ryo) = Bconst
            ' Row 1 is centred with row 0's length here, so both rows share one horizontal shift
            ' on this layer.
            X1t = LENG(II + 1, Ryo) + DD / 2 - LENG(II, Sepa) / 2
            Y1t = WIDE(II + 1, Ryo)
            X2t = LENG(II + 1, Ryo + 1) + DD / 2 - LENG(II, Sepa) / 2
            Y2t = WIDE(II + 1, Ryo + 1)
            Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
            Call DXF_Katamuki_2(LENG(II + 1, Ryo), WIDE(II + 1, Ryo), LENG(II + 1, Ryo + 1), WIDE(II + 1, Ryo + 1))
            Ac(II + 1, Ryo) = Aconst
            Bc(II + 1, Ryo) = Bconst
        Next
        ' Vertical end caps at the first and last points join row 0 to row 1, closing the outline.
        X1t = LENG(II, 0) + DD / 2 - LENG(II, Sepa) / 2
        Y1t = WIDE(II, 0)
        X2t = LENG(II, 0) + DD / 2 - LENG(II, Sepa) / 2
        Y2t = WIDE(II + 1, 0)
        Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        X1t = LENG(II, Sepa) + DD / 2 - LENG(II, Sepa) / 2
        Y1t = WIDE(II, Sepa)
        X2t = LENG(II, Sepa) + DD / 2 - LENG(II, Sepa) / 2
        Y2t = WIDE(II + 1, Sepa)
        Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        '—gژ†‚جک ‚è٠
        X1t = DD / 2
        Y1t = 0
        X2t = DD / 2
        Y2t = WIDEXmax(II + 1)
        Call DXF_Line_d(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 19)
        ' Frame DD wide; bottom edges use y offset +1 and top edges +19, so its height is
        ' WIDEXmax(1) + 18 and it encloses the profiles drawn at +10.
        X1t = 0
        Y1t = 0
        X2t = DD
        Y2t = 0
        Call DXF_Line(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 1)
        X1t = 0
        Y1t = WIDEXmax(II + 1)
        X2t = DD
        Y2t = WIDEXmax(II + 1)
        Call DXF_Line(Layer, X1t + 1, Y1t + 19, X2t + 1, Y2t + 19)

        X1t = 0
        Y1t = 0
        X2t = 0
        Y2t = WIDEXmax(II + 1)
        Call DXF_Line(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 19)
        X1t = DD
        Y1t = 0
        X2t = DD
        Y2t = WIDEXmax(II + 1)
        Call DXF_Line(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 19)
        '—gژ†‚w‰؛†
        II = 4
        ' Row 4 holds two chains: points from 0 and points from Sepa/4+1. Sepa/4 is floating
        ' division, rounded when used as an index, so Sepa = 8 starts the second chain at index 3.
        ' Only the first chain's lines are stored in Ac/Bc.
        For Ryo = 0 To dCount4 - 1
            X1t = LENG(II, Ryo) + DD / 2 - LENG(0, Sepa) / 2
            Y1t = WIDE(II, Ryo)
            X2t = LENG(II, Ryo + 1) + DD / 2 - LENG(0, Sepa) / 2
            Y2t = WIDE(II, Ryo + 1)
            Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
            'چ”y‰üگ³
            Call DXF_Katamuki_1(LENG(II, Ryo), WIDE(II, Ryo), LENG(II, Ryo + 1), WIDE(II, Ryo + 1))
            Ac(II, Ryo) = Aconst
            Bc(II, Ryo) = Bconst
            X1t = LENG(II, Sepa / 4 + 1 + Ryo) + DD / 2 - LENG(0, Sepa) / 2
            Y1t = WIDE(II, Sepa / 4 + 1 + Ryo)
            X2t = LENG(II, Sepa / 4 + 1 + Ryo + 1) + DD / 2 - LENG(0, Sepa) / 2
            Y2t = WIDE(II, Sepa / 4 + 1 + Ryo + 1)
            Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        Next
        ' After Next, Ryo equals dCount4, so these lines join the end of each chain to row 1's
        ' first and last points.
        X1t = LENG(II, Ryo) + DD / 2 - LENG(0, Sepa) / 2
        Y1t = WIDE(II, Ryo)
        X2t = LENG(0, 0) + DD / 2 - LENG(0, Sepa) / 2
        Y2t = WIDE(1, 0)
        Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        X1t = LENG(II, Sepa / 4 + 1 + Ryo) + DD / 2 - LENG(0, Sepa) / 2
        Y1t = WIDE(II, Sepa / 4 + 1 + Ryo)
        X2t = LENG(0, Sepa) + DD / 2 - LENG(0, Sepa) / 2
        Y2t = WIDE(1, Sepa)
        Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        'پVucپiمء‚â‚·•”•ھپj
        II = 5
        For Ryo = 0 To dCount5 - 1
            X1t = LENG(II, Ryo) + DD / 2 - LENG(0, Sepa) / 2
            Y1t = WIDE(II, Ryo)
            X2t = LENG(II, Ryo + 1) + DD / 2 - LENG(0, Sepa) / 2
            Y2t = WIDE(II, Ryo + 1)
            Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
            'چ”y‰üگ³
            Call DXF_Katamuki_2(LENG(II, Ryo), WIDE(II, Ryo), LENG(II, Ryo + 1), WIDE(II, Ryo + 1))
            Ac(II, Ryo) = Aconst
            Bc(II, Ryo) = Bconst
            X1t = LENG(II, Sepa / 4 + 1 + Ryo) + DD / 2 - LENG(0, Sepa) / 2
            Y1t = WIDE(II, Sepa / 4 + 1 + Ryo)
            X2t = LENG(II, Sepa / 4 + 1 + Ryo + 1) + DD / 2 - LENG(0, Sepa) / 2
            Y2t = WIDE(II, Sepa / 4 + 1 + Ryo + 1)
            Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        Next
        X1t = LENG(II, Ryo) + DD / 2 - LENG(0, Sepa) / 2
        Y1t = WIDE(II, Ryo)
        X2t = LENG(0, 0) + DD / 2 - LENG(0, Sepa) / 2
        Y2t = WIDE(0, 0)
        Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        X1t = LENG(II, Sepa / 4 + 1 + Ryo) + DD / 2 - LENG(0, Sepa) / 2
        Y1t = WIDE(II, Sepa / 4 + 1 + Ryo)
        X2t = LENG(0, Sepa) + DD / 2 - LENG(0, Sepa) / 2
        Y2t = WIDE(0, Sepa)
        Call DXF_Line(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        '----------------------------------
        '‚R *** Œ×‚ك‚èڈˆ—‌                 ***
        '----------------------------------
        Layer = "0-1"
        II = 0
        ' Rows 0 and 1 are rebuilt from the stored lines. The first point lies on segment 0 at x =
        ' ToolPass, each inner point is where segments Ryo and Ryo+1 cross, x = (B2 - B1)/(A1 -
        ' A2), and the last lies on the final segment at LENG - ToolPass. Example: y = x and y =
        ' -x + 10 meet at (10 - 0)/(1 + 1) = 5, y = 5. Equal neighbouring slopes give a zero
        ' denominator, with no guard here.
        Do While II <= 1
            HLENG(II, 0) = ToolPass
            HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)
            For Ryo = 0 To Sepa - 2
                HLENG(II, Ryo + 1) = (Bc(II, Ryo + 1) - Bc(II, Ryo)) / (Ac(II, Ryo) - Ac(II, Ryo + 1))
                HWIDE(II, Ryo + 1) = Ac(II, Ryo) * HLENG(II, Ryo + 1) + Bc(II, Ryo)
            Next
            HLENG(II, Sepa) = LENG(II, Sepa) - ToolPass
            HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)
            II = II + 1
        Loop
        'ڈم‰؛ڈ•
        II = 0
        For Ryo = 0 To Sepa - 1
            X1t = HLENG(II, Ryo) + DD / 2 - LENG(II, Sepa) / 2
            Y1t = HWIDE(II, Ryo)
            X2t = HLENG(II, Ryo + 1) + DD / 2 - LENG(II, Sepa) / 2
            Y2t = HWIDE(II, Ryo + 1)
            Call DXF_Line_p(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)

            X1t = HLENG(II + 1, Ryo) + DD / 2 - LENG(II + 1, Sepa) / 2
            Y1t = HWIDE(II + 1, Ryo)
            X2t = HLENG(II + 1, Ryo + 1) + DD / 2 - LENG(II + 1, Sepa) / 2
            Y2t = HWIDE(II + 1, Ryo + 1)
            Call DXF_Line_p(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        Next
        '—gژ†‚جک ‚è
        X1t = -ToolPass
        Y1t = -ToolPass
        X2t = DD + ToolPass
        Y2t = -ToolPass
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 1)
        X1t = -ToolPass
        Y1t = WIDEXmax(II + 1) + ToolPass
        X2t = DD + ToolPass
        Y2t = WIDEXmax(II + 1) + ToolPass
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 19, X2t + 1, Y2t + 19)
        X1t = -ToolPass
        Y1t = -ToolPass
        X2t = -ToolPass
        Y2t = WIDEXmax(II + 1) + ToolPass
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 19)
        X1t = DD + ToolPass
        Y1t = -ToolPass
        X2t = DD + ToolPass
        Y2t = WIDEXmax(II + 1) + ToolPass
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 1, X2t + 1, Y2t + 19)
        '—gژ†‚w‰؛†
        X1t = HLENG(II, 0) + DD / 2 - LENG(II, Sepa) / 2
        Y1t = HWIDE(II, 0)
        X2t = HLENG(II, 0) + DD / 2 - LENG(II, Sepa) / 2
        Y2t = HWIDE(II + 1, 0)
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)
        X1t = HLENG(II, Sepa) + DD / 2 - LENG(II, Sepa) / 2
        Y1t = HWIDE(II, Sepa)
        X2t = HLENG(II, Sepa) + DD / 2 - LENG(II, Sepa) / 2
        Y2t = HWIDE(II + 1, Sepa)
        Call DXF_Line_p(Layer, X1t + 1, Y1t + 10, X2t + 1, Y2t + 10)

        'üأ•و*****

        Layer = "0-2"
        '----------------------------------
        '‚S*** ٹp“xƒpƒ^پ[ƒ“‚W                   ***
        '----------------------------------

        For II = 0 To 3
            ' DC is twice the Kaishi-to-Owari span plus two and bounds the segment loop. For row 0
            ' a start beyond the end wraps through Sepa: Sepa = 16, Kaishi_1 = 14 and Owari_1 = 2
            ' give (2 + 2 + 2) * 2 = 12, the same as Kaishi_1 = 3 and Owari_1 = 7.
            Select Case II
                Case Is = 0
                    If Kaishi_1 > Owari_1 Then
                        DC = (Owari_1 + (Sepa - Kaishi_1) + 2) * 2
                        DCX = Owari_1 + (Sepa - Kaishi_1)
                    Else
                        DC = (Owari_1 - Kaishi_1 + 2) * 2
                        DCX = Owari_1 - Kaishi_1
                    End If
                Case Is = 1
                    DC = (Owari_2 - Kaishi_2 + 2) * 2
                    DCX = Owari_2 - Kaishi_2
                Case Is = 2
                    DC = (Owari_3 - Kaishi_3 + 2) * 2
                    DCX = Owari_3 - Kaishi_3
                Case Is = 3
                    DC = (Owari_4 - Kaishi_4 + 2) * 2
                    DCX = Owari_4 - Kaishi_4

            End Select
            ' This layer uses X1/Y1/X2/Y2 as given, with no centring or offsets. Element 0's line
            ' goes to slot Sepa/4+3 and element 1's to slot 0, the two ends of the line list read
            ' by layer 0-3.
            X1t = X1(II, 0)
            Y1t = Y1(II, 0)
            X2t = X2(II, 0)
            Y2t = Y2(II, 0)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            'چ”y‰üگ³
            Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
            Ac(II, Sepa / 4 + 3) = Aconst
            Bc(II, Sepa / 4 + 3) = Bconst
            X1t = X1(II, 1)
            Y1t = Y1(II, 1)
            X2t = X2(II, 1)
            Y2t = Y2(II, 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
            Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
            Ac(II, 0) = Aconst
            Bc(II, 0) = Bconst
            For Ryo = 2 To DC Step 2
                X1t = X1(II, Ryo + 1)
                Y1t = Y1(II, Ryo + 1)
                X2t = X2(II, Ryo + 1)
                Y2t = Y2(II, Ryo + 1)

                If Ryo = 0 Or Ryo = DC Then
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
                    ' Odd elements are drawn with DXF_Line_d except the last, at Ryo = DC, which
                    ' is drawn solid and stored. True is -1, so the slot Ryo + True*(DC - 1)
                    ' becomes DC - (DC - 1) = 1.
                    Ac(II, Ryo + ((Ryo = DC) * (DC - 1))) = Aconst
                    Bc(II, Ryo + ((Ryo = DC) * (DC - 1))) = Bconst
                Else
                    Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)
                End If
                If Ryo > 2 Then
                    'چ”y‰üگ³
                    X1t = X1(II, Ryo + 2)
                    Y1t = Y1(II, Ryo + 2)
                    X2t = X2(II, Ryo + 2)
                    Y2t = Y2(II, Ryo + 2)
                    Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
                    Call DXF_Katamuki_2(X1t, Y1t, X2t, Y2t)
                    Ac(II, Sepa / 4 - Ryo / 2 + 4) = Aconst
                    Bc(II, Sepa / 4 - Ryo / 2 + 4) = Bconst
                End If
            Next Ryo
        Next II
        '----------------------------------
        ' @‚X*** چ۟‚è‚Ù‚ه•”•ھ‚جڈ—گ                  ***
        '----------------------------------
        For Ryo = 0 To dCount(0)
            X1t = X1(0, Sepa * 3 + Ryo)
            Y1t = Y1(0, Sepa * 3 + Ryo)
            X2t = X2(0, Sepa * 3 + Ryo)
            Y2t = Y2(0, Sepa * 3 + Ryo)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Next
        For Ryo = 0 To dCount(1)
            X1t = X1(1, Sepa * 3 + Ryo)
            Y1t = Y1(1, Sepa * 3 + Ryo)
            X2t = X2(1, Sepa * 3 + Ryo)
            Y2t = Y2(1, Sepa * 3 + Ryo)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Next
        For Ryo = 0 To dCount(2)
            X1t = X1(2, Sepa * 3 + Ryo)
            Y1t = Y1(2, Sepa * 3 + Ryo)
            X2t = X2(2, Sepa * 3 + Ryo)
            Y2t = Y2(2, Sepa * 3 + Ryo)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Next
        For Ryo = 0 To dCount(3)
            X1t = X1(3, Sepa * 3 + Ryo)
            Y1t = Y1(3, Sepa * 3 + Ryo)
            X2t = X2(3, Sepa * 3 + Ryo)
            Y2t = Y2(3, Sepa * 3 + Ryo)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Next

        ' Rows 5 and 6 of X1 are counted by dCount(4) and dCount(5), drawing 2*count + 1 segments
        ' each from index 0.
        For Ryo = 0 To dCount(4) * 2
            X1t = X1(5, Ryo)
            Y1t = Y1(5, Ryo)
            X2t = X2(5, Ryo)
            Y2t = Y2(5, Ryo)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Next
        For Ryo = 0 To dCount(5) * 2
            X1t = X1(6, Ryo)
            Y1t = Y1(6, Ryo)
            X2t = X2(6, Ryo)
            Y2t = Y2(6, Ryo)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)
        Next


        Layer = "0-3"

        '----------------------------------
        '‚P‚O *** ‚W                            ***
        '----------------------------------
        II = 0
        Do While II <= 3
            ' Point 0 is where the line in slot 0 meets the closing line in slot Sepa/4+3.
            HXX(II, 0) = (Bc(II, 0) - Bc(II, Sepa / 4 + 3)) / (Ac(II, Sepa / 4 + 3) - Ac(II, 0))
            HYY(II, 0) = Ac(II, 0) * HXX(II, 0) + Bc(II, 0)
            For Ryo = 0 To Sepa / 4 + 2
                ' Comparing the denominator with 0 yields True = -1 when the lines are parallel,
                ' so 0.00000001 is added instead of dividing by zero.
                HXX(II, Ryo + 1) = (Bc(II, Ryo + 1) - Bc(II, Ryo)) / (Ac(II, Ryo) - Ac(II, Ryo + 1) - (Ac(II, Ryo) - Ac(II, Ryo + 1) = 0) * 0.00000001)
                HYY(II, Ryo + 1) = Ac(II, Ryo + 1) * HXX(II, Ryo + 1) + Bc(II, Ryo + 1)
            Next Ryo
            '****Žc‚è‚Ì‚P‚Â‚ج“_‚ً‚الڈ—گ
            If II < 3 Then
                HXX(II, 3) = (Bc(II, 3) - Bc(II + 1, Sepa / 4 + 2)) / (Ac(II + 1, Sepa / 4 + 2) - Ac(II, 3) - (Ac(II + 1, Sepa / 4 + 2) - Ac(II, 3) = 0) * 0.00000001)
                HYY(II, 3) = Ac(II, 3) * HXX(II, 3) + Bc(II, 3)
            End If
            ' That corner, computed on the previous pass, becomes this profile's last point, so
            ' the profiles must be handled in order 0..3.
            If II <> 0 Then
                HXX(II, Sepa / 4 + 3) = HXX(II - 1, 3)
                HYY(II, Sepa / 4 + 3) = HYY(II - 1, 3)
            End If

            For Ryo = 0 To Sepa / 4 + 2
                ' The segment from point 2 to 3 is left out for profiles 0..2 but drawn for
                ' profile 3; only profile 0 is closed from its last point back to point 0.
                If Ryo <> 2 Or II >= 3 Then
                    DXF_Line_p(Layer, HXX(II, Ryo), HYY(II, Ryo), HXX(II, Ryo + 1), HYY(II, Ryo + 1))
                End If
            Next Ryo
            If II = 0 Then DXF_Line_p(Layer, HXX(II, Sepa / 4 + 3), HYY(II, Sepa / 4 + 3), HXX(II, 0), HYY(II, 0))
            II = II + 1
        Loop

        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub
    catchError:
        ' Reached from any runtime error after On Error; DXF_End and DXFKakidashi are then
        ' skipped, so output begun by DXF_Kaishi is not finished here.
        Call Err_Message(Err.Number)

    End Sub

End Class
