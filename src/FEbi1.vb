' Computes the flat development of one segment of a segmented pipe bend from diameter D, bend
' radius R, bend angle C, segment count N, circumference divisions S and plate thickness t.
' Button1 builds the half-width profile WIDE against arc length LENG, the area, the preview line
' arrays X1..Y2, the report BANKIN.TMP and the record SAVE.TMP, then sets CC. Button3 refuses to
' export until CC is set and reuses LENG, WIDE, WIDEXX and Sepa from that last calculation to
' write DXF outlines. Label clicks pass a field to Calc through Index and Cald, and
' FEbi1_Activated writes the returned value back into the box with that tab index.
Imports System.Math

Public Class FEbi1

    Private Sub FEbi1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The picture is loaded from the manual folder under Path, and S and T start from TxtSg
        ' and TxtTg rather than being left blank.
        Me.PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/ebi1.gif")
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Close()
    End Sub
    
    ''' <summary>
    ''' Computes the template profile, fills the shared arrays used by the preview and by Button3,
    ''' and writes both temporary files.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Any runtime error jumps to Label_Err, which shows the message and puts focus back on the
        ' diameter box.
        On Error GoTo Label_Err

        ' S is read before every other input because it sizes every array below.
        Sepa = Val(TxtS.Text)

        Dim DA, DB, DC, Daen As Double
        Dim ks As Short
        Dim Lst, DdStep As Double
        ' Y and LC hold one value per station, indices 0 to S inclusive, so the end station
        ' repeats the start angle of 2π.
        Dim Y(Sepa), LC(Sepa) As Double

        ' Rows 0 and 1 of Ac and Bc are filled by Button3 for the upper and lower edge; index S is
        ' allocated but not written.
        ReDim Ac(1, Sepa + 1)
        ReDim Bc(1, Sepa + 1)
        ' 2S+4 slots: S upper-edge segments, S lower-edge segments, then the left end, right end,
        ' centre cross line and centreline at 2S to 2S+3.
        ReDim X1(0, Sepa * 2 + 3)
        ReDim Y1(0, Sepa * 2 + 3)
        ReDim X2(0, Sepa * 2 + 3)
        ReDim Y2(0, Sepa * 2 + 3)
        ReDim LENG(0, Sepa)
        ReDim WIDE(0, Sepa)
        REDx = 0
        REDy = 0
        Red = 0

        ' One arc slot with zero sweep is kept; ArcCount is set to 0 further down.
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

        Area = 0

        Thick = Val(TxtT.Text)
        Bunkatu = Val(TxtN.Text)
        D = Val(TxtD.Text)
        r = Val(TxtR.Text)
        C = Val(TxtC.Text)

        ' In both branches DB is the outer diameter, DC the inner and DA the mid-wall diameter.
        ' Example, D=100, t=2 given as outer: DA=98, DB=100, DC=96.
        If RadioButton1.Checked = True Then
            DA = D - Thick          '平板展開時使用する径
            DB = D                  '円筒展開時使用する径
            DC = D - Thick * 2      '円筒窓枠展開時使用する径用
        Else        ' RadioButton2.Checked = True Then
            DA = D + Thick          '平板展開時使用する径
            DB = D + Thick * 2      '円筒展開時使用する径
            DC = D                  '円筒窓枠展開時使用する径
        End If

        ' A flat-plate template uses the mid-wall circumference, a cylinder template the outer
        ' one. Example DA=98 gives DD≈307.88.
        If RadioButton3.Checked = True Then
            DD = DA * 3.14159265358979                           '端長
        Else
            DD = DB * 3.14159265358979                           '端長
        End If

        ' Angular step per station; S=24 gives 0.2618 rad (15°).
        Daen = 6.28318530717958 / Sepa
        ' The angle term is half the angle of one segment, C/N/2, converted from degrees. Example
        ' R=150, DB=100, C=90, N=3: tan 15°=0.26795, Lst=100·0.26795·2≈53.59.
        Lst = (r - DB / 2) * Tan(C / Bunkatu / 2 * 3.14159265358979 / 180) * 2         '内面直線長さ
        ' The R terms cancel, so A always equals the tangent of that half-angle; with the example
        ' (107.18−53.59)/200≈0.26795.
        A = ((r + DB / 2) * Tan(C / Bunkatu / 2 * 3.14159265358979 / 180) * 2 - Lst) / 2 / DB     ' 側面台形状勾配　
        ' Station spacing along the unrolled circumference; 307.88/24≈12.83.
        DdStep = DD / Sepa

        ks = 0
        LENG(0, ks) = 0                                                ' 円筒部長さ

        ' Station 0 sits on the inside of the bend, where both widths start from Lst/2. Example:
        ' Y(0)=26.80, LC(0)=0.26795·(50−48)+26.80≈27.33.
        Y(ks) = A * (DB / 2) * (1 - Cos(ks * Daen)) + Lst / 2            ' 外周側長さ
        LC(ks) = A * (DB / 2 - DC / 2 * Cos(ks * Daen)) + Lst / 2        ' 内周側長さ

        ' LENG grows by DdStep per station, so LENG(S)=DD and LENG is increasing whenever DD is
        ' positive.
        For ks = 1 To Sepa
            LENG(0, ks) = LENG(0, ks - 1) + DdStep
            Y(ks) = A * (DB / 2) * (1 - Cos(ks * Daen)) + Lst / 2           ' 外周側長さ
            LC(ks) = A * (DB / 2 - DC / 2 * Cos(ks * Daen)) + Lst / 2       ' 内周側長さ
        Next ks

        ' The smaller of outer and inner width wins, so the template fits both surfaces. Example:
        ' at station 0, Y=26.80 is taken; at station S/2, LC≈53.06 is taken over Y≈53.59.
        For ks = 0 To Sepa
            If Y(ks) > LC(ks) Then
                WIDE(0, ks) = LC(ks)                                          ' 円筒型幅小
            Else
                WIDE(0, ks) = Y(ks)                                           ' 円筒型幅小
            End If

        Next ks

        ' 展開面積

        For ks = 0 To Sepa - 1
            ' Trapezoid rule: WIDE(k)+(WIDE(k+1)−WIDE(k))/2 is the mean width of the strip.
            Area = Area + DdStep * (WIDE(0, ks) + (WIDE(0, ks + 1) - WIDE(0, ks)) / 2)
        Next ks
        ' WIDE is a half-width about the centreline, so the total area is doubled; it is in mm²
        ' and divided by 100 for the cm² report.
        Area = Area * 2
        ' WeigthCalc runs only after Area holds its final doubled value.
        Call WeigthCalc()

        ' 全展開 X,Y座標

        LENGXX = LENG(0, 0)
        ' WIDEXX becomes the full template height, twice the largest half-width, and is also used
        ' to put the centreline at mid-height.
        WIDEXX = WIDE(0, 0)

        For ks = 0 To Sepa
            If LENG(0, ks) > LENGXX Then LENGXX = LENG(0, ks)
            If WIDE(0, ks) > WIDEXX Then WIDEXX = WIDE(0, ks)
        Next ks

        WIDEXX = WIDEXX * 2
        ' The scale is one hundredth of the larger extent. Example: 307.88 and 107.18 give
        ' Red≈3.08.
        REDx = LENGXX / 100
        REDy = WIDEXX / 100

        If REDx > REDy Then
            Red = REDx
        Else
            Red = REDy
        End If

        ' Upper edge, shifted up by WIDEXX/2 so the centreline sits mid-height; the +1 leaves a
        ' one-unit margin.
        For ks = 0 To Sepa - 1
            X1(0, ks) = LENG(0, ks) + 1
            Y1(0, ks) = (WIDE(0, ks) + WIDEXX / 2) + 1
            X2(0, ks) = LENG(0, ks + 1) + 1
            Y2(0, ks) = (WIDE(0, ks + 1) + WIDEXX / 2) + 1
        Next ks
        ' Lower edge, mirrored about the same centreline, stored after the S upper segments.
        For ks = 0 To Sepa - 1
            X1(0, Sepa + ks) = LENG(0, ks) + 1
            Y1(0, Sepa + ks) = (WIDEXX / 2 - WIDE(0, ks)) + 1
            X2(0, Sepa + ks) = LENG(0, ks + 1) + 1
            Y2(0, Sepa + ks) = (WIDEXX / 2 - WIDE(0, ks + 1)) + 1
        Next ks

        ' After the loop ks equals S, so Sepa+ks is 2S here: the vertical end line at the start of
        ' the strip.
        X1(0, Sepa + ks) = LENG(0, 0) + 1
        Y1(0, Sepa + ks) = (WIDEXX / 2 - WIDE(0, 0)) + 1
        X2(0, Sepa + ks) = LENG(0, 0) + 1
        Y2(0, Sepa + ks) = (WIDEXX / 2 + WIDE(0, 0)) + 1

        ' Slot 2S+1 is the matching vertical line at the far end.
        X1(0, Sepa + ks + 1) = LENG(0, Sepa) + 1
        Y1(0, Sepa + ks + 1) = (WIDEXX / 2 - WIDE(0, Sepa)) + 1
        X2(0, Sepa + ks + 1) = LENG(0, Sepa) + 1
        Y2(0, Sepa + ks + 1) = (WIDEXX / 2 + WIDE(0, Sepa)) + 1

        ' A vertical line halfway along, from the margin to twice the width at the middle station;
        ' Int keeps the index whole for odd S.
        X1(0, Sepa + ks + 2) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y1(0, Sepa + ks + 2) = 1
        X2(0, Sepa + ks + 2) = (LENG(0, Sepa) - LENG(0, 0)) / 2 + 1
        Y2(0, Sepa + ks + 2) = (WIDE(0, Int(Sepa / 2)) * 2) + 1

        ' Slot 2S+3 is the horizontal centreline; LineCount below is set to this last index.
        X1(0, Sepa + ks + 3) = LENG(0, 0) + 1
        Y1(0, Sepa + ks + 3) = (WIDEXX / 2) + 1
        X2(0, Sepa + ks + 3) = LENG(0, Sepa) + 1
        Y2(0, Sepa + ks + 3) = (WIDEXX / 2) + 1

        ArcCount = 0
        PicCount = 0
        LineCount = Sepa * 2 + 3

        ' A NaN area is sent to the error handler as error 6 and neither file is written.
        If Double.IsNaN(Area) Then
            Err.Number = 6
            GoTo Label_Err
        Else
            ' Report layout: inputs, area and mass, then one row per station with LENG and WIDE.
            FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
            PrintLine(1, TAB(20), "＊＊＊　海老管_S展開データ　＊＊＊")
            PrintLine(1)
            Print(1, TAB(20), ("1.配管口径 mm               D= " & TxtD.Text))
            If RadioButton1.Checked = True Then
                PrintLine(1, "(外径)")
            Else
                PrintLine(1, "(内径)")
            End If
            PrintLine(1, TAB(20), ("2.曲がり半径 mm             R= " & TxtR.Text))
            PrintLine(1, TAB(20), ("3.曲がり角度 ゜             C= " & TxtC.Text))
            PrintLine(1, TAB(20), ("4.円筒分割数                N= " & TxtN.Text))
            PrintLine(1, TAB(20), ("5.口径分割数                S= " & TxtS.Text))
            PrintLine(1, TAB(20), ("6.板厚 mm                   t= " & TxtT.Text))
            Print(1, TAB(20), "7.型紙用途                  ")
            If RadioButton3.Checked = True Then
                PrintLine(1, "[平板]")
            Else
                PrintLine(1, "[円筒]")
            End If

            ' Area is divided by 100 to go from mm² to cm²; Weigth is divided by 1000 for the kg
            ' line.
            PrintLine(1, TAB(20), "・展開面積 cm2           Area= " & Format(Area / 100, "#######0"))
            PrintLine(1, TAB(20), "・部材質量 kg          Weigth= " & Format(Weigth / 1000, "####0.##") & "(" & MateN & ")")
            PrintLine(1)


            '曲面形状座標表示

            PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
            For ks = 0 To Sepa
                Print(1, TAB(20), Format(ks, "##0"))
                PrintLine(1, TAB(30), Format(LENG(0, ks), "####0.0"), TAB(50), Format(WIDE(0, ks), "####0.0"))
            Next ks
            FileClose(1)

            ' Print_C runs only after FileClose, once BANKIN.TMP is complete.
            Call Print_C()

            ' CC=1 is what lets Button3 export.
            CC = 1  'データ計算チェックフラッグ

            '終了図形データを記録する('94.10.11)
            FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
            PrintLine(1, "FEbi1")                        '計算名称
            PrintLine(1, 3)                              '型紙用途
            PrintLine(1, 6)                              '入力データ総数
            If RadioButton1.Checked = True Then
                PrintLine(1, 1)                          '外径
                PrintLine(1, 0)                          '内径
            Else
                PrintLine(1, 0)                          '外径
                PrintLine(1, 1)                          '内径
            End If
            If RadioButton3.Checked = True Then
                PrintLine(1, 1)                          '平板
                PrintLine(1, 0)                          '円筒
            Else
                PrintLine(1, 0)                          '平板
                PrintLine(1, 1)                          '円筒
            End If
            If RadioButton5.Checked = True Then
                PrintLine(1, 1)                          '集合
                PrintLine(1, 0)                          '一片
            Else
                PrintLine(1, 0)                          '集合
                PrintLine(1, 1)                          '一片
            End If
            PrintLine(1, 0)
            PrintLine(1, TxtD.Text)                 '配管口径 mm            D=
            PrintLine(1, 1)
            PrintLine(1, TxtR.Text)                 '曲がり半径 mm          R=
            PrintLine(1, 2)
            PrintLine(1, TxtC.Text)                 '曲がり角度 度          C=
            PrintLine(1, 3)
            PrintLine(1, TxtN.Text)                 '円筒分割数             N=
            PrintLine(1, 4)
            PrintLine(1, TxtS.Text)                 '口径分割数             S=
            PrintLine(1, 5)
            PrintLine(1, TxtT.Text)                 '板厚   mm              t=
            FileClose(1)

            File_S = 1      '保存チェックフラッグ 1=保存済み 0=未保存

        End If
        ' Stops normal flow from falling into the error handler.
        Exit Sub
Label_Err:
        Call Err_Message(Err.Number)
        TxtD.Focus()
    End Sub

    ''' <summary>
    ''' Writes the DXF outline from the last calculation: a nested strip of N pieces, or one
    ''' template with a tool-clearance outline.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        On Error GoTo Label_Err
        Call DOut_Check()
        ' Export stops when DOut_Check leaves Flagp at 0.
        If Flagp = 0 Then Exit Sub

        ' Without a prior calculation the user is sent to CalCheck. CC is never cleared in this
        ' form, so a later edit to the inputs without pressing Button1 again still exports the old
        ' profile.
        If CC = 0 Then
            Call CalCheck()
            Exit Sub
        End If

        ' One row per edge, S+1 corners each, for the tool-clearance outline.
        ReDim HLENG(1, Sepa)
        ReDim HWIDE(1, Sepa)

        Call Start()

        II = 0
        Call DXF_Kaishi()

        Layer = "0-0"
        Dim mcon, jcon As Short

        ' Nested layout; RadioButton5 forces flat plate. Each edge starts at station S/4, where
        ' cos is 0 and Y and LC are equal (example 0.26795·50+26.80≈40.19), and wraps round to
        ' S+S/4. Sepa/4 becomes an integer index, which is exact when S is divisible by 4.
        If RadioButton5.Checked = True Then             ' 集合の場合

            For mcon = Sepa / 4 To Sepa - 1              ' 外周側（Black）
                X1t = LENG(0, mcon)
                Y1t = WIDE(0, mcon)
                X2t = LENG(0, mcon + 1)
                Y2t = WIDE(0, mcon + 1)
                Call DXF_Line(Layer, X1t, (Y1t + WIDEXX / 2), X2t, (Y2t + WIDEXX / 2))
            Next mcon
            ' The wrapped quarter is shifted right by LENG(S) so it continues the first piece
            ' without a gap.
            For mcon = 0 To Sepa / 4 - 1                 ' 外周側（Black）
                X1t = LENG(0, mcon) + LENG(0, Sepa)
                Y1t = WIDE(0, mcon)
                X2t = LENG(0, mcon + 1) + LENG(0, Sepa)
                Y2t = WIDE(0, mcon + 1)
                Call DXF_Line(Layer, X1t, (Y1t + WIDEXX / 2), X2t, (Y2t + WIDEXX / 2))
            Next mcon
            For mcon = Sepa / 4 To Sepa - 1              ' 外周側（Black）
                X1t = LENG(0, mcon)
                Y1t = WIDE(0, mcon)
                X2t = LENG(0, mcon + 1)
                Y2t = WIDE(0, mcon + 1)
                Call DXF_Line(Layer, X1t, (WIDEXX / 2 - Y1t), X2t, (WIDEXX / 2 - Y2t))
            Next mcon
            For mcon = 0 To Sepa / 4 - 1                 ' 外周側（Black）
                X1t = LENG(0, mcon) + LENG(0, Sepa)
                Y1t = WIDE(0, mcon)
                X2t = LENG(0, mcon + 1) + LENG(0, Sepa)
                Y2t = WIDE(0, mcon + 1)
                Call DXF_Line(Layer, X1t, (WIDEXX / 2 - Y1t), X2t, (WIDEXX / 2 - Y2t))
            Next mcon

            ' Adds N−2 more curves to the two above, giving N. Even jcon draws a mirrored curve
            ' and odd jcon an upright one, so neighbouring pieces share an edge; each pair is
            ' lifted by 4·WIDE(S/4).
            For jcon = 2 To Bunkatu - 1
                If jcon Mod 2 = 0 Then
                    For mcon = Sepa / 4 To Sepa - 1
                        X1t = LENG(0, mcon)
                        Y1t = WIDE(0, mcon)
                        X2t = LENG(0, mcon + 1)
                        Y2t = WIDE(0, mcon + 1)
                        Call DXF_Line(Layer, X1t, (WIDEXX / 2 + WIDE(0, Sepa / 4) * 4 * Int(jcon / 2) - Y1t), X2t, (WIDEXX / 2 + WIDE(0, Sepa / 4) * 4 * Int(jcon / 2) - Y2t))
                    Next mcon

                    For mcon = 0 To Sepa / 4 - 1
                        X1t = LENG(0, mcon) + LENG(0, Sepa)
                        Y1t = WIDE(0, mcon)
                        X2t = LENG(0, mcon + 1) + LENG(0, Sepa)
                        Y2t = WIDE(0, mcon + 1)
                        Call DXF_Line(Layer, X1t, (WIDEXX / 2 + WIDE(0, Sepa / 4) * 4 * Int(jcon / 2) - Y1t), X2t, (WIDEXX / 2 + WIDE(0, Sepa / 4) * 4 * Int(jcon / 2) - Y2t))

                    Next mcon
                Else
                    For mcon = Sepa / 4 To Sepa - 1
                        X1t = LENG(0, mcon)
                        Y1t = WIDE(0, mcon) + WIDE(0, Sepa / 4) * 4 * Int(jcon / 2)
                        X2t = LENG(0, mcon + 1)
                        Y2t = WIDE(0, mcon + 1) + WIDE(0, Sepa / 4) * 4 * Int(jcon / 2)
                        Call DXF_Line(Layer, X1t, (Y1t + WIDEXX / 2), X2t, (Y2t + WIDEXX / 2))
                    Next mcon
                    For mcon = 0 To Sepa / 4 - 1
                        X1t = LENG(0, mcon) + LENG(0, Sepa)
                        Y1t = WIDE(0, mcon) + WIDE(0, Sepa / 4) * 4 * Int(jcon / 2)
                        X2t = LENG(0, mcon + 1) + LENG(0, Sepa)
                        Y2t = WIDE(0, mcon + 1) + WIDE(0, Sepa / 4) * 4 * Int(jcon / 2)
                        Call DXF_Line(Layer, X1t, (Y1t + WIDEXX / 2), X2t, (Y2t + WIDEXX / 2))
                    Next mcon
                End If
            Next jcon

            ' These four lines close a rectangle around the strip. The left and right sides are at
            ' LENG(S/4) and LENG(S)+LENG(S/4). The bottom is one WIDE(0)+WIDE(S/2) below the
            ' centreline, the top N−1 of those above it.
            X1t = LENG(0, Sepa / 4)
            Y1t = WIDEXX / 2 - WIDE(0, 0) - WIDE(0, Sepa / 2)
            X2t = LENG(0, Sepa / 4)
            Y2t = WIDEXX / 2 + (WIDE(0, 0) + WIDE(0, Sepa / 2)) * (Bunkatu - 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            X1t = LENG(0, Sepa) + LENG(0, Sepa / 4)
            Y1t = WIDEXX / 2 - WIDE(0, 0) - WIDE(0, Sepa / 2)
            X2t = LENG(0, Sepa) + LENG(0, Sepa / 4)
            Y2t = WIDEXX / 2 + (WIDE(0, 0) + WIDE(0, Sepa / 2)) * (Bunkatu - 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            X1t = LENG(0, Sepa / 4)
            Y1t = WIDEXX / 2 + (WIDE(0, 0) + WIDE(0, Sepa / 2)) * (Bunkatu - 1)
            X2t = LENG(0, Sepa) + LENG(0, Sepa / 4)
            Y2t = WIDEXX / 2 + (WIDE(0, 0) + WIDE(0, Sepa / 2)) * (Bunkatu - 1)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            X1t = LENG(0, Sepa / 4)
            Y1t = WIDEXX / 2 - WIDE(0, 0) - WIDE(0, Sepa / 2)
            X2t = LENG(0, Sepa) + LENG(0, Sepa / 4)
            Y2t = WIDEXX / 2 - WIDE(0, 0) - WIDE(0, Sepa / 2)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)


        Else                                            ' 単式型紙の場合

            ' Single-template branch. Each segment's line, with WIDE in the unshifted frame, is
            ' stored in Ac and Bc as slope and intercept; the code below uses them as HWIDE =
            ' Ac·HLENG + Bc.
            For mcon = 0 To Sepa - 1              ' 外周側（Black）
                X1t = LENG(0, mcon)
                Y1t = WIDE(0, mcon)
                X2t = LENG(0, mcon + 1)
                Y2t = WIDE(0, mcon + 1)
                Call DXF_Line(Layer, X1t, (Y1t + WIDEXX / 2), X2t, (Y2t + WIDEXX / 2))
                Call DXF_Katamuki_1(X1t, Y1t, X2t, Y2t)
                Ac(0, mcon) = Aconst
                Bc(0, mcon) = Bconst
            Next mcon

            For mcon = 0 To Sepa - 1              ' 外周側（Black）
                X1t = LENG(0, mcon)
                Y1t = WIDE(0, mcon)
                X2t = LENG(0, mcon + 1)
                Y2t = WIDE(0, mcon + 1)
                Call DXF_Line(Layer, X1t, WIDEXX / 2 - Y1t, X2t, WIDEXX / 2 - Y2t)
                ' Y is negated so row 1 describes the lower edge below the centreline; its HWIDE
                ' values come out negative and are shifted by WIDEXX/2 when drawn.
                Call DXF_Katamuki_2(X1t, -Y1t, X2t, -Y2t)
                Ac(1, mcon) = Aconst
                Bc(1, mcon) = Bconst
            Next mcon

            X1t = LENG(0, 0)
            Y1t = WIDEXX / 2 - WIDE(0, 0)
            X2t = LENG(0, 0)
            Y2t = WIDEXX / 2 + WIDE(0, 0)
            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            X1t = LENG(0, Sepa)
            Y1t = WIDEXX / 2 - WIDE(0, Sepa)
            X2t = LENG(0, Sepa)
            Y2t = WIDEXX / 2 + WIDE(0, Sepa)

            Call DXF_Line(Layer, X1t, Y1t, X2t, Y2t)

            ' Unlike the preview, these dashed guide lines carry no +1 margin.
            X1t = (LENG(0, Sepa) - LENG(0, 0)) / 2
            Y1t = 0
            X2t = (LENG(0, Sepa) - LENG(0, 0)) / 2
            Y2t = WIDE(0, Int(Sepa / 2)) * 2
            Call DXF_Line_d(Layer, X1t, Y1t, X1t, Y2t)

            X1t = LENG(0, 0)
            Y1t = WIDEXX / 2
            X2t = LENG(0, Sepa)
            Y2t = WIDEXX / 2
            Call DXF_Line_d(Layer, X1t, Y1t, X2t, Y2t)

            '-------------------------------
            '　工具通過部
            Layer = "0-1"
            ' For each edge, the outline starts ToolPass before the strip on the first segment's
            ' line and ends ToolPass past it on the last segment's line. Inner corners come from
            ' crossing adjacent segment lines.
            For II = 0 To 1
                HLENG(II, 0) = -ToolPass
                HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)

                For mcon = 0 To Sepa - 2
                    ' This is the corner where the lines of segments mcon and mcon + 1 meet, at x
                    ' = (B₂ − B₁)/(A₁ − A₂). Adjacent segments with equal slope have no such
                    ' point, because the denominator is zero, so their shared end is used instead.
                    If Ac(II, mcon) = Ac(II, mcon + 1) Then
                        HLENG(II, mcon + 1) = LENG(0, mcon + 1)
                    Else
                        HLENG(II, mcon + 1) = (Bc(II, mcon + 1) - Bc(II, mcon)) / (Ac(II, mcon) - Ac(II, mcon + 1))
                    End If
                    HWIDE(II, mcon + 1) = Ac(II, mcon) * HLENG(II, mcon + 1) + Bc(II, mcon)
                Next mcon

                HLENG(II, Sepa) = LENG(0, Sepa) + ToolPass
                ' Segment S−1 is the last segment, so its line gives the end point at
                ' LENG(S)+ToolPass.
                HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)
            Next II

            For II = 0 To 1
                For mcon = 0 To Sepa - 1              ' 外周側（Black）
                    X1t = HLENG(II, mcon)
                    Y1t = HWIDE(II, mcon) + WIDEXX / 2
                    X2t = HLENG(II, mcon + 1)
                    Y2t = HWIDE(II, mcon + 1) + WIDEXX / 2
                    Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
                Next mcon
                ' Closing verticals run from the centreline to each end of the clearance outline.
                X1t = -ToolPass
                Y1t = WIDEXX / 2
                X2t = -ToolPass
                Y2t = HWIDE(II, 0) + WIDEXX / 2
                Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)

                X1t = HLENG(II, Sepa)
                Y1t = WIDEXX / 2
                X2t = HLENG(II, Sepa)
                Y2t = HWIDE(II, Sepa) + WIDEXX / 2
                Call DXF_Line_p(Layer, X1t, Y1t, X2t, Y2t)
            Next

        End If

        ' II was used as the loop index above and is put back to 0, its value when DXF_Kaishi ran,
        ' before DXF_End.
        II = 0
        Call DXF_End()
        Call DXFKakidashi()
        Exit Sub
Label_Err:
        Call Err_Message(Err.Number)
        ' Resume Next continues with the statement after the failing one, so export goes on after
        ' the message.
        Resume Next

    End Sub


    Private Sub FEbi1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ' Index holds the TabIndex of the box whose label was clicked, so tab indices 0 to 5 must
        ' stay D, R, C, N, S, T. Cases 6 to 8 set radio pairs from Cald and Caldr.
        Select Case Index
            Case 0
                TxtD.Text = Cald
                TxtD.Focus()
            Case 1
                TxtR.Text = Cald
                TxtR.Focus()
            Case 2
                TxtC.Text = Cald
                TxtC.Focus()
            Case 3
                TxtN.Text = Cald
                TxtN.Focus()
            Case 4
                TxtS.Text = Cald
                TxtS.Focus()
            Case 5
                TxtT.Text = Cald
                TxtT.Focus()
            Case 6
                RadioButton1.Checked = Cald
                RadioButton2.Checked = Caldr
            Case 7
                RadioButton3.Checked = Cald
                RadioButton4.Checked = Caldr
            Case 8
                RadioButton5.Checked = Cald
                RadioButton6.Checked = Caldr
        End Select
        ' Index 99 matches no case, so later activations leave the inputs alone until a label is
        ' clicked again.
        Cald = "0"
        Index = 99

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' The box's value and tab index are handed to Calc; the result returns through
        ' FEbi1_Activated.
        Index = TxtD.TabIndex
        Cald = TxtD.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Index = TxtR.TabIndex
        Cald = TxtR.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Index = TxtC.TabIndex
        Cald = TxtC.Text
        Call Calc()
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        Index = TxtN.TabIndex
        Cald = TxtN.Text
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

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        ' The nested layout is only drawn for flat plate, so choosing it selects flat plate.
        If RadioButton5.Checked = True Then
            RadioButton3.Checked = True
        End If
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        ' Choosing cylinder selects the single-template layout, so cylinder and nested are never
        ' both set by these handlers.
        If RadioButton4.Checked = True Then
            RadioButton6.Checked = True
        End If
    End Sub

    Private Sub TxtC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtC.LostFocus
        ' The text goes through Atai, so whatever Go_Calc leaves in Atai replaces the box content.
        Atai = TxtC.Text
        Call Go_Calc()
        TxtC.Text = Atai
    End Sub

    Private Sub TxtD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtD.LostFocus
        Atai = TxtD.Text
        Call Go_Calc()
        TxtD.Text = Atai
    End Sub

    Private Sub TxtN_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtN.LostFocus
        Atai = TxtN.Text
        Call Go_Calc()
        TxtN.Text = Atai
    End Sub

    Private Sub TxtR_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtR.LostFocus
        Atai = TxtR.Text
        Call Go_Calc()
        TxtR.Text = Atai
    End Sub

    Private Sub TxtS_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtS.LostFocus
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
    End Sub

    Private Sub TxtT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtT.LostFocus
        Atai = TxtT.Text
        Call Go_Calc()
        TxtT.Text = Atai
    End Sub

    Private Sub FEbi1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        ' MFlag picks the help text Go_Massage puts in Massage: 9 for the form, 2 for input boxes,
        ' 1 for labels, 5 for the picture.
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
    ''' Draws a side view of the bend on Fk. Fk is hidden while the shared arrays are rebuilt and
    ''' shown again after. C is put in radians here, but Button1 reads C again from its box.
    ''' </summary>
    Private Sub KEIJYOU()

        Fk.Hide()

        D = Val(TxtD.Text)
        r = Val(TxtR.Text)
        C = Val(TxtC.Text) * 3.14159265358979 / 180
        N = Val(TxtN.Text)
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
        ' Scale from the outer diameter of the bend, 2(R+D/2), over 200; Eraa places the bend
        ' centre at (Eraa, 2Eraa−R−D/2).
        Red = 2 * (r + D / 2) / 200
        Dim Eraa As Double
        Dim i As Integer
        Eraa = 125 * Red
        Kaiten = 0

        ' ●● 円弧座標の定義

        Xa(0) = Eraa - r - D / 2
        Ya(0) = 2 * Eraa - 2 * (r + D / 2)
        W(0) = 2 * (r + D / 2)
        H(0) = 2 * (r + D / 2)
        Startangle(0) = 0
        Sweepangle(0) = -C * 180 / 3.14159265358979

        Xa(1) = Eraa - r + D / 2
        Ya(1) = 2 * Eraa - 2 * r
        W(1) = 2 * r - D
        H(1) = 2 * r - D
        Startangle(1) = 0
        Sweepangle(1) = -C * 180 / 3.14159265358979

        Xa(2) = Eraa - r
        Ya(2) = 2 * Eraa - 2 * r - D / 2
        W(2) = 2 * r
        H(2) = 2 * r
        Startangle(2) = 0
        Sweepangle(2) = -C * 180 / 3.14159265358979

        X1(0, 0) = Eraa + r - D / 2            ' X3
        Y1(0, 0) = 2 * Eraa - r - D / 2         ' Y3
        X2(0, 0) = Eraa + r + D / 2            ' X4
        Y2(0, 0) = Y1(0, 0)                     ' Y4
        X1(0, 1) = Eraa + (r - D / 2) * Cos(C)                  ' X5
        Y1(0, 1) = 2 * Eraa - (r + D / 2) - (r - D / 2) * Sin(C)  ' Y5
        X2(0, 1) = Eraa + (r + D / 2) * Cos(C)                  ' X6
        Y2(0, 1) = 2 * Eraa - (r + D / 2) - (r + D / 2) * Sin(C)  ' Y6
        ' One radial line per segment at its middle angle C/N·(i+0.5). Example C=90°, N=3: 15°,
        ' 45°, 75°, filling slots 2 to N+1.
        For i = 0 To N - 1
            X1(0, i + 2) = Eraa + (r - D / 2) * Cos(C / N * (i + 0.5))    ' X5
            Y1(0, i + 2) = 2 * Eraa - (r + D / 2) - (r - D / 2) * Sin(C / N * (i + 0.5))  ' Y5
            X2(0, i + 2) = Eraa + (r + D / 2) * Cos(C / N * (i + 0.5))    ' X6
            Y2(0, i + 2) = 2 * Eraa - (r + D / 2) - (r + D / 2) * Sin(C / N * (i + 0.5))  ' Y6
        Next i

        ArcCount = 1
        DotCountr = 2
        PicCount = 0
        LineCount = N + 1
        DotCounts = 0

        Fk.Show()

    End Sub
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage
    End Sub


End Class
