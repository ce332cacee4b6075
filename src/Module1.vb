''' <summary>
''' A shared module for a geometry program that draws on forms and writes DXF text files. It holds
''' the shared form instances, the global geometry arrays and scalars that forms fill and read, and
''' the routines that work on them. A DXF export runs in order: Start loads paper extents into ZS,
''' then a DXF_Kaishi routine picks a paper row and calls DXF_start, which opens file number 1 as
''' BANKIN&lt;n&gt;.TMP and writes the header and tables. The DXF_Line, DXF_Arc, DXF_Circle and
''' DXF_Moji writers then add entities, and DXF_End closes the section and the file. DxfOut,
''' Keijyou_C and Print_C read temporary files back into text boxes, DXFKakidashi previews
''' BANKIN0.TMP or passes it to convert.exe, and Temp_Del deletes the files. The geometry helpers
''' return their results through module fields (Aconst/Bconst, Xg/Yg, Ans1–Ans4, XC/YC/ZC, CNe, the
''' Xa/Ya points), so callers must read those fields before the next helper call overwrites them.
''' </summary>
Module Module1
    ''' <summary>
    ''' F1, F2, Fd, Fc, Fi and Fk are created once, when the module is first used, and every caller
    ''' shares them. Temp_Del hides F1 and F2, draw_Line paints on F1, and DxfOut and DXFKakidashi
    ''' fill and show Fd.
    ''' </summary>
    Public F1 As New FTenkaizu1
    Public F2 As New FTenkaizu2
    Public Fd As New FDrive
    Public Fc As New FCalc
    Public Fi As New FInit
    Public Fk As New FKeijyou
    Public DXF_P As New RichTextBox
    Public Txt_P As New RichTextBox

    ''' <summary>
    ''' Paper extents: Start loads rows 0 to 4 from ZUMEN.DAT, with column 0 as the X extent and
    ''' column 1 as the Y extent written into $EXTMAX. Row 5 is filled by the DXF_Kaishi routines
    ''' only when the drawing fits none of rows 0–4.
    ''' </summary>
    Public ZS(5, 2) As Double
    ''' <summary>
    ''' CC is cleared by Temp_Del once the temporary files are gone. Outp_s = -1 makes DXF_Line and
    ''' DXF_Line_d add a length label to each line, and Outp_d = 0 makes DXFKakidashi only preview.
    ''' Material -1, -2 or -3 picks the density in WeigthCalc. II is the file index the DXF_Kaishi
    ''' routines hand to DXF_start.
    ''' </summary>
    Public CC, Sepa, Index, Outp, Outp_i, Outp_s, Outp_d, II, N, Material, Flag1, Flag2 As Short
    Public Scheck, Danmen_H, Weigth As Double
    ''' <summary>
    ''' Password and MPW are compared, together with Kigen, in DOut_Check. Layer is the layer that
    ''' DXF_Circle, DXF_Circle_p and DXF_Moji write; the other writers take the layer as a
    ''' parameter. Atai is the text that Go_Calc evaluates in place.
    ''' </summary>
    Public Password, Layer, Drive, TxtSg, TxtTg, MPW, Cald, Caldr, Caldrr, ColorCode As String
    ''' <summary>
    ''' Color is the DXF colour number (group 62) of plain entities; the _p writers use Color + 1
    ''' and DXF_Line_d uses Color + 2. Psize is the paper row left by the DXF_Kaishi loops, and
    ''' DXF_Line also uses it to size label text.
    ''' </summary>
    Public Color, Psize As Short
    ''' <summary>
    ''' ToolPass is the offset distance used by the Katamuki and EN_SEN routines; a value of 0 also
    ''' turns off every _p writer. Aconst/Bconst receive the slope and intercept from the
    ''' DXF_Katamuki routines, Xg/Yg receive the EN_SEN intersection point, and Ans1–Ans4 receive
    ''' the results of the Zahyou routines. LENGXX and WIDEXX are the extents DXF_Kaishi fits to
    ''' paper.
    ''' </summary>
    Public ToolPass, Aconst, Bconst, Xg, Yg, Ans1, Ans2, Ans3, Ans4, LENGXX, WIDEXX, Tenkaku, Tenkaku11, Tenkaku12 As Double
    Public Tenkaku21, Tenkaku22, Tyoukaku, Ryousen, Ryousen1, Ryousen2, Red, Ryousen11, Ryousen12, Ryousen21, Ryousen22 As Double
    ''' <summary>
    ''' X1, Y1, X2 and Y2 hold segment end points indexed as (row, segment). Other code sizes them,
    ''' and the Setuzokuhosei routines copy end points from one row to the next so that the pieces
    ''' meet.
    ''' </summary>
    Public X1(,) As Single
    Public Y1(,) As Single
    Public X2(,) As Single
    Public Y2(,) As Single
    Public Xb() As Single
    Public Yb() As Single
    Public File_S As Byte
    Public Flagp As Byte
    Public Xax, Yay As Double
    Public MB As Byte
    Public CR As Double
    Public Kaku, cNozzle As Double
    Public Xa(), Ya(), W(), H() As Double
    Public Startangle(), Sweepangle() As Single
    Public Thick, Hight As Double
    Public REDX, REDY, XMAX, XMIN, YMAX, YMIN As Double
    Public X1t, Y1t, X2t, Y2t, Area, Area1, Area2, Area3, DD As Double
    ''' <summary>
    ''' CNe is the angle, in radians, that RotationAng sets and that Rotation and Rotationb add to
    ''' the Xa/Ya points, turning them about the origin.
    ''' </summary>
    Public XNe, YNe, CNe, Xa11, Xa12, Xa21, Xa22, Ya11, Ya12, Ya21, Ya22 As Double
    ''' <summary>
    ''' Fa and Fo stay Nothing until Keijyou_C or Print_C stores its report forms here, which is
    ''' what lets Temp_Del hide them later.
    ''' </summary>
    Public Fa, Fo As Form
    Public Kigen As Date
    Public XX(,), YY(,), Ac(,), Bc(,), HXX(,), HYY(,), Acc, Bcc As Double
    Public LENG(,), WIDE(,), HLENG(,), HWIDE(,) As Double
    ''' <summary>
    ''' Both paths end in "/" so that file names can be appended directly. ZUMEN.DAT and convert.exe
    ''' are read from the program folder, while the BANKIN*.TMP files live under the common
    ''' application data folder.
    ''' </summary>
    Public Path As String = Application.StartupPath & "/"
    Public Pathf As String = Application.CommonAppDataPath & "/"
    Public ArcCount As Single
    Public PicCount As Single
    Public LineCount As Single
    Public DotCounts As Single
    Public DotCountr As Single
    Public Const PI As Double = 3.14159265358979
    ''' <summary>
    ''' Pai and Pie equal PI; Pai2 and PI2 equal 2·PI.
    ''' </summary>
    Public Const Pai As Double = PI, Pie As Double = PI, Pai2 As Double = PI * 2, PI2 As Double = PI * 2
    Public WIDEXmax(), WIDEXmin(), LENGXmax(), LENGXmin() As Double
    Public DD1, DD2, RD2, A, B, C, XXD, YYD, XXDi, YYDi As Double

    Public Asc(), Bsc() As Double
    Public Bunkatu, X, Y As Double
    Public LD1 As Double
    ''' <summary>
    ''' Xza and Yza receive the circle points from Zahyou1–Zahyou4: row 0 for diameter D1, and row 1
    ''' for D2 shifted by ZURE.
    ''' </summary>
    Public Xza(,), Yza(,), Zza(,) As Double
    Public XXR(,), YYR(,), XXH(), YYH() As Double
    Public A1, A2, B1, B2, D, r, R1, R2 As Double
    Public S, DLL1, DLL2, Hc As Double
    Public LENG_D(,), WIDE_D(,) As Double
    Public DC As Double
    Public OD, OA, CD, XC, YC, ZC As Double
    Public Atai As String
    ''' <summary>
    ''' Each Kaishi_n/Owari_n pair sets the segment index where Setuzokuhoseip reads the end point
    ''' of the previous row.
    ''' </summary>
    Public Kaishi_1, Owari_1, Kaishi_2, Owari_2, Kaishi_3, Owari_3, Kaishi_4, Owari_4 As Integer
    ''' <summary>
    ''' MFlag selects the hint that Go_Massage puts into Massage.
    ''' </summary>
    Public MFlag As Byte
    Public Massage As String
    Public Kaiten As Double
    Public MateN As String
    Friend printingText As String
    Friend printingPosition As Integer
    Friend printFont As Font

    ''' <summary>
    ''' Hiding and showing the existing Fc makes it visible again without creating a new instance,
    ''' so values already entered in it are kept.
    ''' </summary>
    Public Sub Calc()
        '？（計算式自動読込）メニュー
        Fc.Hide()
        Fc.Show()
    End Sub

    ''' <summary>
    ''' Runs the form's Activated handler, which takes Index and Cald, without waiting for the
    ''' window system to activate the form again.
    ''' </summary>
    Public Sub Kasseika(ByVal F As Form)
        ' Form.OnActivated is protected, so it is looked up by reflection with NonPublic and
        ' Instance and invoked on F. It raises the Activated event, so F's handlers run
        ' synchronously on this thread before Kasseika returns.
        GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Only informs the user; the caller must still stop the output itself.
    ''' </summary>
    Public Sub CalCheck()
        '計算確認メッセージ
        Beep()
        MsgBox("計算されてないため出力しません。", MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Writes the start of the HEADER section with $EXTMIN fixed at (0,0) and stops right after
    ''' group code 10 of $EXTMAX, so the next write must be the X value. DXF_start therefore calls
    ''' DXF_ZuSize and then DXF_2 straight after this.
    ''' </summary>
    Public Sub DXF_1()
        '                        ＤＸＦファイル書込（面）
        PrintLine(1, "  0")
        PrintLine(1, "SECTION")
        PrintLine(1, "  2")
        PrintLine(1, "HEADER")
        PrintLine(1, "  9")
        PrintLine(1, "$EXTMIN")
        PrintLine(1, " 10")
        PrintLine(1, "0")
        PrintLine(1, " 20")
        PrintLine(1, "0")
        PrintLine(1, "  9")
        PrintLine(1, "$EXTMAX")
        PrintLine(1, " 10")
    End Sub

    ''' <summary>
    ''' Closes HEADER and writes the TABLES section: the LTYPE entries the writers refer to, one
    ''' STANDARD text style, and the layers 0-0 and ADD_LINE. It then opens ENTITIES. It ends with a
    ''' group code 0, so each entity writer starts directly with its entity name.
    ''' </summary>
    Public Sub DXF_2()
        PrintLine(1, "  0")
        PrintLine(1, "ENDSEC")
        PrintLine(1, "  0")
        PrintLine(1, "SECTION")
        PrintLine(1, "  2")
        PrintLine(1, "TABLES")
        PrintLine(1, "  0")
        PrintLine(1, "TABLE")
        PrintLine(1, "  2")
        PrintLine(1, "LTYPE")
        ' In each LTYPE entry, group 72 is the alignment code 65, group 73 the number of dash
        ' items, group 40 the total pattern length, and each group 49 a dash (positive) or gap
        ' (negative) length. For example, HIDDEN is 1.25 + |-1.25| = 2.5, matching its 40 value.
        PrintLine(1, " 70")
        PrintLine(1, "     9")
        PrintLine(1, "  0")
        PrintLine(1, "LTYPE")
        PrintLine(1, "  2")
        PrintLine(1, "CONTINUOUS")
        PrintLine(1, " 70")
        PrintLine(1, "    64")
        PrintLine(1, "  3")
        PrintLine(1, "実線")
        PrintLine(1, " 72")
        PrintLine(1, "    65")
        PrintLine(1, " 73")
        PrintLine(1, "     0")
        PrintLine(1, " 40")
        PrintLine(1, "0.0")
        PrintLine(1, "  0")
        PrintLine(1, "LTYPE")
        PrintLine(1, "  2")
        PrintLine(1, "HIDDEN")
        PrintLine(1, " 70")
        PrintLine(1, "    64")
        PrintLine(1, "  3")
        PrintLine(1, "--  --  --  --  --  --  --  --")
        PrintLine(1, " 72")
        PrintLine(1, "    65")
        PrintLine(1, " 73")
        PrintLine(1, "     2")
        PrintLine(1, " 40")
        PrintLine(1, "2.5")
        PrintLine(1, " 49")
        PrintLine(1, "1.25")
        PrintLine(1, " 49")
        PrintLine(1, "-1.25")
        PrintLine(1, "  0")
        PrintLine(1, "LTYPE")
        PrintLine(1, "  2")
        PrintLine(1, "DASHED")
        PrintLine(1, " 70")
        PrintLine(1, "    64")
        PrintLine(1, "  3")
        PrintLine(1, "----    ----    ----    ----")
        PrintLine(1, " 72")
        PrintLine(1, "    65")
        PrintLine(1, " 73")
        PrintLine(1, "     2")
        PrintLine(1, " 40")
        PrintLine(1, "5.0")
        PrintLine(1, " 49")
        PrintLine(1, "2.5")
        PrintLine(1, " 49")
        PrintLine(1, "-2.5")
        PrintLine(1, "  0")
        PrintLine(1, "LTYPE")
        PrintLine(1, "  2")
        PrintLine(1, "DASHED")
        PrintLine(1, " 70")
        PrintLine(1, "    64")
        PrintLine(1, "  3")
        PrintLine(1, "------  ------  ------  ------")
        PrintLine(1, " 72")
        PrintLine(1, "    65")
        PrintLine(1, " 73")
        PrintLine(1, "     2")
        PrintLine(1, " 40")
        PrintLine(1, "5.0")
        PrintLine(1, " 49")
        PrintLine(1, "3.75")
        PrintLine(1, " 49")
        PrintLine(1, "-1.25")
        PrintLine(1, "  0")
        PrintLine(1, "LTYPE")
        PrintLine(1, "  2")
        PrintLine(1, "DASHDOT")
        PrintLine(1, " 70")
        PrintLine(1, "    64")
        PrintLine(1, "  3")
        PrintLine(1, "----- - ----- - ----- - ----- -")
        PrintLine(1, " 72")
        PrintLine(1, "    65")
        PrintLine(1, " 73")
        PrintLine(1, "     4")
        PrintLine(1, " 40")
        PrintLine(1, "10.0")
        PrintLine(1, " 49")
        PrintLine(1, "6.25")
        PrintLine(1, " 49")
        PrintLine(1, "-1.25")
        PrintLine(1, " 49")
        PrintLine(1, "1.25")
        PrintLine(1, " 49")
        PrintLine(1, "-1.25")
        PrintLine(1, "  0")
        PrintLine(1, "LTYPE")
        PrintLine(1, "  2")
        PrintLine(1, "DASHDOT")
        PrintLine(1, " 70")
        PrintLine(1, "    64")
        PrintLine(1, " 3")
        PrintLine(1, "----------  --  ----------  --")
        PrintLine(1, " 72")
        PrintLine(1, "    65")
        PrintLine(1, " 73")
        PrintLine(1, "     4")
        PrintLine(1, " 40")
        PrintLine(1, "20.0")
        PrintLine(1, " 49")
        PrintLine(1, "12.5")
        PrintLine(1, " 49")
        PrintLine(1, "-2.5")
        PrintLine(1, " 49")
        PrintLine(1, "2.5")
        PrintLine(1, " 49")
        PrintLine(1, "-2.5")
        PrintLine(1, "  0")
        PrintLine(1, "LTYPE")
        PrintLine(1, "  2")
        PrintLine(1, "DIVIDE")
        PrintLine(1, " 70")
        PrintLine(1, "    64")
        PrintLine(1, "  3")
        PrintLine(1, "--- - - --- - - --- - - --- - -")
        PrintLine(1, " 72")
        PrintLine(1, "    65")
        PrintLine(1, " 73")
        PrintLine(1, "     6")
        PrintLine(1, " 40")
        PrintLine(1, "10.0")
        PrintLine(1, " 49")
        PrintLine(1, "3.25")
        PrintLine(1, " 49")
        PrintLine(1, "-1.25")
        PrintLine(1, " 49")
        PrintLine(1, "1.25")
        PrintLine(1, " 49")
        PrintLine(1, "-1.25")
        PrintLine(1, " 49")
        PrintLine(1, "1.25")
        PrintLine(1, " 49")
        PrintLine(1, "-1.25")
        PrintLine(1, "  0")
        PrintLine(1, "LTYPE")
        PrintLine(1, "  2")
        PrintLine(1, "PHANTOM")
        PrintLine(1, " 70")
        PrintLine(1, "    64")
        PrintLine(1, "  3")
        PrintLine(1, "--------  -  -  --------  -  -")
        PrintLine(1, " 72")
        PrintLine(1, "    65")
        PrintLine(1, " 73")
        PrintLine(1, "     6")
        PrintLine(1, " 40")
        PrintLine(1, "20.0")
        PrintLine(1, " 49")
        PrintLine(1, "10.0")
        PrintLine(1, " 49")
        PrintLine(1, "-2.5")
        PrintLine(1, " 49")
        PrintLine(1, "1.25")
        PrintLine(1, " 49")
        PrintLine(1, "-2.5")
        PrintLine(1, " 49")
        PrintLine(1, "1.25")
        PrintLine(1, " 49")
        PrintLine(1, "-2.5")
        PrintLine(1, "  0")
        PrintLine(1, "LTYPE")
        PrintLine(1, "  2")
        PrintLine(1, "DOT")
        PrintLine(1, " 70")
        PrintLine(1, "    64")
        PrintLine(1, "  3")
        PrintLine(1, "-   -   -   -   -   -   -   -")
        PrintLine(1, " 72")
        PrintLine(1, "    65")
        PrintLine(1, " 73")
        PrintLine(1, "     2")
        PrintLine(1, " 40")
        PrintLine(1, "2.5")
        PrintLine(1, " 49")
        PrintLine(1, "0.625")
        PrintLine(1, " 49")
        PrintLine(1, "-1.875")
        PrintLine(1, "  0")
        PrintLine(1, "ENDTAB")
        PrintLine(1, "  0")
        PrintLine(1, "TABLE")
        PrintLine(1, "  2")
        PrintLine(1, "STYLE")
        ' STYLE table with one entry; group 41 is the width factor 1.0 and group 50 the oblique
        ' angle 0.
        PrintLine(1, " 70")
        PrintLine(1, "    1")
        PrintLine(1, "  0")
        PrintLine(1, "STYLE")
        PrintLine(1, "  2")
        PrintLine(1, "STANDARD")
        PrintLine(1, " 70")
        PrintLine(1, "    64")
        PrintLine(1, " 40")
        PrintLine(1, "0.0")
        PrintLine(1, " 41")
        PrintLine(1, "1.0")
        PrintLine(1, " 42")
        PrintLine(1, "0.0")
        PrintLine(1, " 50")
        PrintLine(1, "0.0")
        PrintLine(1, " 71")
        PrintLine(1, "     0")
        PrintLine(1, "  3")
        PrintLine(1, "Txt")
        PrintLine(1, "  4")
        PrintLine(1, "BIGFONT")
        PrintLine(1, "  0")
        PrintLine(1, "ENDTAB")
        PrintLine(1, "  0")
        PrintLine(1, "TABLE")
        PrintLine(1, "  2")
        PrintLine(1, "LAYER")
        ' Layer table with 0-0 and ADD_LINE, both colour 7 (group 62) and line type CONTINUOUS
        ' (group 6).
        PrintLine(1, " 70")
        PrintLine(1, "    2")
        PrintLine(1, "  0")
        PrintLine(1, "LAYER")
        PrintLine(1, "  2")
        PrintLine(1, "0-0")
        PrintLine(1, " 70")
        PrintLine(1, "   64")
        PrintLine(1, " 62")
        PrintLine(1, "    7")
        PrintLine(1, "  6")
        PrintLine(1, "CONTINUOUS")
        PrintLine(1, "  0")
        PrintLine(1, "LAYER")
        PrintLine(1, "  2")
        PrintLine(1, "ADD_LINE")
        PrintLine(1, " 70")
        PrintLine(1, "   64")
        PrintLine(1, " 62")
        PrintLine(1, "    7")
        PrintLine(1, "  6")
        PrintLine(1, "CONTINUOUS")
        PrintLine(1, "  0")
        PrintLine(1, "ENDTAB")
        PrintLine(1, "  0")
        PrintLine(1, "ENDSEC")
        PrintLine(1, "  0")
        PrintLine(1, "SECTION")
        PrintLine(1, "  2")
        PrintLine(1, "ENTITIES")
        PrintLine(1, "  0")
    End Sub

    ''' <summary>
    ''' Writes one ARC entity on file 1 with the global Color: group 10/20 is the centre X,Y, group
    ''' 40 the radius R, and groups 50/51 the start and end angles S and A, in degrees
    ''' counterclockwise as DXF defines them. The trailing group 0 leads into the next entity or
    ''' into DXF_End.
    ''' </summary>
    Public Sub DXF_Arc(ByVal Layer As String, ByVal X As Double, ByVal Y As Double, ByVal R As Double, ByVal S As Double, ByVal A As Double)
        '                        ＤＸＦファイル書込（円弧）
        PrintLine(1, "ARC")
        PrintLine(1, "  8")
        PrintLine(1, Layer)
        PrintLine(1, "  6")
        PrintLine(1, "ADD_LINE")
        PrintLine(1, "  6")
        PrintLine(1, "CONTINUOUS")
        PrintLine(1, " 62")
        PrintLine(1, Color)
        PrintLine(1, " 10")
        PrintLine(1, X)
        PrintLine(1, " 20")
        PrintLine(1, Y)
        PrintLine(1, " 40")
        PrintLine(1, R)
        PrintLine(1, " 50")
        PrintLine(1, S)
        PrintLine(1, " 51")
        PrintLine(1, A)
        PrintLine(1, "  0")
    End Sub

    ''' <summary>
    ''' Same ARC record but with line type PHANTOM and colour Color + 1. Nothing is written when
    ''' ToolPass is 0, so callers can call it unconditionally.
    ''' </summary>
    Public Sub DXF_Arc_p(ByVal Layer As String, ByVal X As Double, ByVal Y As Double, ByVal R As Double, ByVal S As Double, ByVal A As Double)
        '                        ＤＸＦファイル書込（円弧）
        If ToolPass = 0 Then Exit Sub
        PrintLine(1, "ARC")
        PrintLine(1, "  8")
        PrintLine(1, Layer)
        PrintLine(1, "  6")
        PrintLine(1, "ADD_LINE")
        PrintLine(1, "  6")
        PrintLine(1, "PHANTOM")
        PrintLine(1, " 62")
        PrintLine(1, Color + 1)
        PrintLine(1, " 10")
        PrintLine(1, X)
        PrintLine(1, " 20")
        PrintLine(1, Y)
        PrintLine(1, " 40")
        PrintLine(1, R)
        PrintLine(1, " 50")
        PrintLine(1, S)
        PrintLine(1, " 51")
        PrintLine(1, A)
        PrintLine(1, "  0")
    End Sub

    ''' <summary>
    ''' Writes a CIRCLE entity with centre X,Y and radius R. The layer comes from the global Layer,
    ''' not from a parameter, so Layer must be set before the call.
    ''' </summary>
    Public Sub DXF_Circle(ByVal X As Double, ByVal Y As Double, ByVal R As Double)
        '                       ＤＸＦファイル書込（円）
        PrintLine(1, "CIRCLE")
        PrintLine(1, "  8")
        PrintLine(1, Layer)
        PrintLine(1, "  6")
        PrintLine(1, "CONTINUOUS")
        PrintLine(1, " 62")
        PrintLine(1, Color)
        PrintLine(1, " 10")
        PrintLine(1, X)
        PrintLine(1, " 20")
        PrintLine(1, Y)
        PrintLine(1, " 40")
        PrintLine(1, R)
        PrintLine(1, "  0")
    End Sub

    ''' <summary>
    ''' PHANTOM variant of DXF_Circle in colour Color + 1; nothing is written when ToolPass is 0.
    ''' </summary>
    Public Sub DXF_Circle_p(ByVal X As Double, ByVal Y As Double, ByVal R As Double)
        '                       ＤＸＦファイル書込（円）
        If ToolPass = 0 Then Exit Sub
        PrintLine(1, "CIRCLE")
        PrintLine(1, "  8")
        PrintLine(1, Layer)
        PrintLine(1, "  6")
        PrintLine(1, "PHANTOM")
        PrintLine(1, " 62")
        PrintLine(1, Color + 1)
        PrintLine(1, " 10")
        PrintLine(1, X)
        PrintLine(1, " 20")
        PrintLine(1, Y)
        PrintLine(1, " 40")
        PrintLine(1, R)
        PrintLine(1, "  0")
    End Sub

    ''' <summary>
    ''' ARC entity drawn with line type DASHED in the plain Color; the angles follow the same rules
    ''' as DXF_Arc.
    ''' </summary>
    Public Sub DXF_Darc(ByVal Layer As String, ByVal X As Double, ByVal Y As Double, ByVal R As Double, ByVal S As Double, ByVal A As Double)
        '                        ＤＸＦファイル書込（点線円弧）
        PrintLine(1, "ARC")
        PrintLine(1, "  8")
        PrintLine(1, Layer)
        PrintLine(1, "  6")
        PrintLine(1, "ADD_LINE")
        PrintLine(1, "  6")
        PrintLine(1, "DASHED")
        PrintLine(1, " 62")
        PrintLine(1, Color)
        PrintLine(1, " 10")
        PrintLine(1, X)
        PrintLine(1, " 20")
        PrintLine(1, Y)
        PrintLine(1, " 40")
        PrintLine(1, R)
        PrintLine(1, " 50")
        PrintLine(1, S)
        PrintLine(1, " 51")
        PrintLine(1, A)
        PrintLine(1, "  0")
    End Sub

    ''' <summary>
    ''' Writes ENDSEC without a leading 0 because the last entity, or DXF_2 when there was none,
    ''' already wrote it. It then closes file 1, which must happen before DxfOut or convert.exe
    ''' reads the file.
    ''' </summary>
    Public Sub DXF_End()
        '                       ＤＸＦファイル書込（終了）
        PrintLine(1, "ENDSEC")
        PrintLine(1, "  0")
        PrintLine(1, "EOF")
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Gives the line parallel to segment (X1f,Y1f)-(X2f,Y2f) at distance ToolPass, as y = Aconst·x
    ''' + Bconst. For example, (0,0)-(10,0) with ToolPass 2 gives Aconst 0 and Bconst 2; the
    ''' reversed segment gives Bconst -2.
    ''' </summary>
    Public Sub DXF_Katamuki_1(ByVal X1f As Double, ByVal Y1f As Double, ByVal X2f As Double, ByVal Y2f As Double)
        ' In VB, (X2f - X1f = 0) is -1 when true, so for a vertical segment the divisor becomes
        ' 1e-13 instead of 0. This yields a very large finite slope rather than a division by
        ' zero.
        Aconst = (Y2f - Y1f) / (X2f - X1f - ((X2f - X1f = 0) * 10 ^ -13))
        Dim BB As Double = Y2f - (X2f * Aconst)
        ' ToolPass·√(1+a²) is the change of intercept that moves y = ax + b by a perpendicular
        ' distance of ToolPass, because parallel lines lie |Δb|/√(1+a²) apart.
        Dim DB As Double = ToolPass * Math.Sqrt(1 + (Aconst ^ 2))
        ' With True = -1, the factor (X2f <= X1f) - (X2f > X1f) is -1 when X2f <= X1f and +1 when
        ' X2f > X1f, so the side of the offset follows the direction of the segment.
        Bconst = BB + (DB * ((X2f <= X1f) - (X2f > X1f)))
    End Sub

    ''' <summary>
    ''' Same slope and intercept shift as DXF_Katamuki_1 but toward the opposite side, with 1e-8
    ''' guarding a vertical segment. For (0,0)-(10,0) with ToolPass 2, Bconst is -2.
    ''' </summary>
    Public Sub DXF_Katamuki_2(ByVal X1f As Double, ByVal Y1f As Double, ByVal X2f As Double, ByVal Y2f As Double)
        Aconst = (Y2f - Y1f) / (X2f - X1f - ((X2f - X1f = 0) * 10 ^ -8))
        Dim BB As Double = Y2f - (X2f * Aconst)
        Dim DB As Double = ToolPass * Math.Sqrt(1 + (Aconst ^ 2))
        Bconst = BB - (DB * ((X2f <= X1f) - (X2f > X1f)))
    End Sub

    ''' <summary>
    ''' Picks the side of the offset from the quadrant of the direction (X2f-X1f, Y2f-Y1f): Bconst =
    ''' AA - DB for directions right-up or down-right, and AA + DB for left-up or left-down. When
    ''' both points are equal no test matches, and Bconst keeps its previous value.
    ''' </summary>
    Public Sub DXF_Katamuki(ByVal X1f As Double, ByVal Y1f As Double, ByVal X2f As Double, ByVal Y2f As Double)
        Aconst = (Y2f - Y1f) / (X2f - X1f - ((X2f - X1f = 0) * 10 ^ -13))
        Dim AA As Double = Y2f - (X2f * Aconst)
        Dim DB As Double = ToolPass * Math.Sqrt(1 + (Aconst ^ 2))
        If X2f > X1f And Y2f >= Y1f Then
            Bconst = AA - DB
        End If
        If X2f <= X1f And Y2f > Y1f Then
            Bconst = AA + DB
        End If
        If X2f < X1f And Y2f <= Y1f Then
            Bconst = AA + DB
        End If
        If X2f >= X1f And Y2f < Y1f Then
            Bconst = AA - DB
        End If
    End Sub

    ''' <summary>
    ''' Writes a CONTINUOUS LINE from (X1f,Y1f) to (X2f,Y2f). When Outp_s is -1 it also writes a
    ''' TEXT label with the segment length at the midpoint.
    ''' </summary>
    Public Sub DXF_Line(ByVal Layer As String, ByVal X1f As Double, ByVal Y1f As Double, ByVal X2f As Double, ByVal Y2f As Double)
        Dim L As String
        Dim ANS As Double
        Dim Note_S As Byte
        ' Label height is 24 / Note_S. For example, Psize 0 gives Note_S 2 and a height of 12,
        ' Psize 4 gives 6 and a height of 4, and Psize 5 gives 1 and a height of 24. When LENGXX
        ' and Danmen_H are both 0, Note_S is doubled, so Psize 0 gives a height of 6.
        If Psize < 5 Then
            Note_S = Psize + 2
        Else
            Note_S = 1
        End If
        If (LENGXX = 0) And (Danmen_H = 0) Then
            Note_S = Note_S * 2
        End If
        '                       ＤＸＦファイル書込（直線）
        PrintLine(1, "LINE")
        PrintLine(1, "  8")
        PrintLine(1, Layer)
        PrintLine(1, "  6")
        PrintLine(1, "CONTINUOUS")
        PrintLine(1, " 62")
        PrintLine(1, Color)
        PrintLine(1, " 10")
        PrintLine(1, X1f)
        PrintLine(1, " 20")
        PrintLine(1, Y1f)
        PrintLine(1, " 11")
        PrintLine(1, X2f)
        PrintLine(1, " 21")
        PrintLine(1, Y2f)
        PrintLine(1, "  0")
        If Outp_s = -1 Then
            ' The length is shown to one decimal; for (0,0)-(10,5) the label is "11.2".
            L = Format(Math.Sqrt((X1f - X2f) ^ 2 + (Y1f - Y2f) ^ 2), "###.#")
            ' X1f and Y1f are overwritten with the midpoint, which becomes the text position.
            ' Comparing the midpoint with the end point gives the same direction as comparing
            ' start with end.
            X1f = (X1f + X2f) / 2
            Y1f = (Y1f + Y2f) / 2
            ' From (10,10) to (0,0) the midpoint is (5,5), so ANS = atan(1) = 45° and the written
            ' rotation is 135. For horizontal or vertical segments no branch matches and ANS stays
            ' 0.
            If X1f > X2f And Y1f > Y2f Then ANS = (Math.Atan((Y1f - Y2f) / (X1f - X2f))) * 180 / PI
            If X1f > X2f And Y1f < Y2f Then ANS = 360 - (Math.Atan((Y2f - Y1f) / (X1f - X2f))) * 180 / PI
            If X1f < X2f And Y1f > Y2f Then ANS = 180 - (Math.Atan((Y1f - Y2f) / (X2f - X1f))) * 180 / PI
            If X1f < X2f And Y1f < Y2f Then ANS = 180 + (Math.Atan((Y2f - Y1f) / (X2f - X1f))) * 180 / PI
            PrintLine(1, "TEXT")
            PrintLine(1, "  8")
            PrintLine(1, Layer)
            PrintLine(1, " 10")
            PrintLine(1, X1f)
            PrintLine(1, " 20")
            PrintLine(1, Y1f)
            PrintLine(1, " 40")
            PrintLine(1, 24 / Note_S)
            PrintLine(1, " 41")
            PrintLine(1, "1")
            PrintLine(1, " 50")
            PrintLine(1, ANS + 90)
            PrintLine(1, " 1")
            PrintLine(1, L)
            PrintLine(1, "  0")
        End If
    End Sub

    ''' <summary>
    ''' Same as DXF_Line but with line type DASHED and colour Color + 2, and the label rotation is
    ''' ANS itself rather than ANS + 90.
    ''' </summary>
    Public Sub DXF_Line_d(ByVal Layer As String, ByVal X1f As Double, ByVal Y1f As Double, ByVal X2f As Double, ByVal Y2f As Double)
        Dim L As String
        Dim ANS As Double
        Dim Note_S As Byte
        If Psize < 5 Then
            Note_S = Psize + 2
        Else
            Note_S = 1
        End If
        If (LENGXX = 0) And (Danmen_H = 0) Then
            Note_S = Note_S * 2
        End If
        '                       ＤＸＦファイル書込（直線）
        PrintLine(1, "LINE")
        PrintLine(1, "  8")
        PrintLine(1, Layer)
        PrintLine(1, "  6")
        PrintLine(1, "DASHED")
        PrintLine(1, " 62")
        PrintLine(1, Color + 2)
        PrintLine(1, " 10")
        PrintLine(1, X1f)
        PrintLine(1, " 20")
        PrintLine(1, Y1f)
        PrintLine(1, " 11")
        PrintLine(1, X2f)
        PrintLine(1, " 21")
        PrintLine(1, Y2f)
        PrintLine(1, "  0")
        If Outp_s = -1 Then
            L = Format(Math.Sqrt((X1f - X2f) ^ 2 + (Y1f - Y2f) ^ 2), "###.#")
            X1f = (X1f + X2f) / 2
            Y1f = (Y1f + Y2f) / 2
            If X1f > X2f And Y1f > Y2f Then ANS = (Math.Atan((Y1f - Y2f) / (X1f - X2f))) * 180 / PI
            If X1f > X2f And Y1f < Y2f Then ANS = 360 - (Math.Atan((Y2f - Y1f) / (X1f - X2f))) * 180 / PI
            If X1f < X2f And Y1f > Y2f Then ANS = 180 - (Math.Atan((Y1f - Y2f) / (X2f - X1f))) * 180 / PI
            If X1f < X2f And Y1f < Y2f Then ANS = 180 + (Math.Atan((Y2f - Y1f) / (X2f - X1f))) * 180 / PI
            PrintLine(1, "TEXT")
            PrintLine(1, "  8")
            PrintLine(1, Layer)
            PrintLine(1, " 10")
            PrintLine(1, X1f)
            PrintLine(1, " 20")
            PrintLine(1, Y1f)
            PrintLine(1, " 40")
            PrintLine(1, 24 / Note_S)
            PrintLine(1, " 41")
            PrintLine(1, "1")
            PrintLine(1, " 50")
            PrintLine(1, ANS)
            PrintLine(1, " 1")
            PrintLine(1, L)
            PrintLine(1, "  0")
        End If
    End Sub

    ''' <summary>
    ''' PHANTOM line in colour Color + 1 with no length label; nothing is written when ToolPass is
    ''' 0.
    ''' </summary>
    Public Sub DXF_Line_p(ByVal Layer As String, ByVal X1f As Double, ByVal Y1f As Double, ByVal X2f As Double, ByVal Y2f As Double)
        '                       ＤＸＦファイル書込（直線）
        If ToolPass = 0 Then Exit Sub
        PrintLine(1, "LINE")
        PrintLine(1, "  8")
        PrintLine(1, Layer)
        PrintLine(1, "  6")
        PrintLine(1, "PHANTOM")
        PrintLine(1, " 62")
        PrintLine(1, Color + 1)
        PrintLine(1, " 10")
        PrintLine(1, X1f)
        PrintLine(1, " 20")
        PrintLine(1, Y1f)
        PrintLine(1, " 11")
        PrintLine(1, X2f)
        PrintLine(1, " 21")
        PrintLine(1, Y2f)
        PrintLine(1, "  0")
    End Sub

    ''' <summary>
    ''' TEXT entity at (X1f,Y1f) on the global Layer, with fixed height 12, width factor 1 and
    ''' rotation 0.
    ''' </summary>
    Public Sub DXF_Moji(ByVal X1f As Double, ByVal Y1f As Double, ByVal Txt As String)
        '                       ＤＸＦファイル書込
        PrintLine(1, "TEXT")
        PrintLine(1, "  8")
        PrintLine(1, Layer)
        PrintLine(1, " 10")
        PrintLine(1, X1f)
        PrintLine(1, " 20")
        PrintLine(1, Y1f)
        PrintLine(1, " 40")
        PrintLine(1, "12")
        PrintLine(1, " 41")
        PrintLine(1, "1")
        PrintLine(1, " 50")
        PrintLine(1, "0")
        PrintLine(1, " 1")
        PrintLine(1, Txt)
        PrintLine(1, "  0")
    End Sub


    ''' <summary>
    ''' Str of a Byte has a leading space for the sign, and Right drops it, so C = 3 gives
    ''' "BANKIN3.TMP". Output mode replaces any earlier file of that name. The Psize parameter hides
    ''' the global Psize here.
    ''' </summary>
    Public Sub DXF_start(ByVal C As Byte, ByVal Psize As Byte)
        Dim Temp As String = ""
        Temp = "BANKIN" + Right(Str(C), (Str(C).Length - 1)) + ".TMP"
        FileOpen(1, Pathf & Temp, OpenMode.Output)
        DXF_1()
        Call DXF_ZuSize(Psize)
        DXF_2()
    End Sub

    ''' <summary>
    ''' Completes the $EXTMAX point that DXF_1 left open: first the X extent of row Psize, then
    ''' group 20 and the Y extent. Psize must be 0 to 5, the rows of ZS.
    ''' </summary>
    Public Sub DXF_ZuSize(ByVal Psize As Short)
        '                       ＤＸＦファイル書込
        PrintLine(1, ZS(Psize, 0))
        PrintLine(1, " 20")
        PrintLine(1, ZS(Psize, 1))
    End Sub

    ''' <summary>
    ''' Solves y = A·x + B against the circle of radius R + ToolPass about the origin: (1+A²)x² +
    ''' 2ABx + B² - r² = 0. An angle C between π/2 and 3π/2 takes the smaller root, otherwise the
    ''' larger. For A=0, B=3, R=4, ToolPass=1: r=5, √64 = 8, so Xg = ±4 and Yg = 3. If the line
    ''' misses the circle, Sqrt gives NaN.
    ''' </summary>
    Public Sub EN_SEN_Kouten_Soto(ByVal R As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal ToolPass As Double)
        If C > PI / 2 And C < PI * 3 / 2 Then
            Xg = (-2 * A * B - Math.Sqrt((2 * A * B) ^ 2 - 4 * (1 + A ^ 2) * (B ^ 2 - (R + ToolPass) ^ 2))) / (2 * (1 + A ^ 2))
        Else
            Xg = (-2 * A * B + Math.Sqrt((2 * A * B) ^ 2 - 4 * (1 + A ^ 2) * (B ^ 2 - (R + ToolPass) ^ 2))) / (2 * (1 + A ^ 2))
        End If
        Yg = A * Xg + B
    End Sub

    ''' <summary>
    ''' Same intersection as EN_SEN_Kouten_Soto, but on the circle of radius R - ToolPass.
    ''' </summary>
    Public Sub EN_SEN_Kouten_Uti(ByVal R As Double, ByVal A As Double, ByVal B As Double, ByVal C As Double, ByVal ToolPass As Double)
        If C > PI / 2 And C < PI * 3 / 2 Then
            Xg = (-2 * A * B - Math.Sqrt((2 * A * B) ^ 2 - 4 * (1 + A ^ 2) * (B ^ 2 - (R - ToolPass) ^ 2))) / (2 * (1 + A ^ 2))
        Else
            Xg = (-2 * A * B + Math.Sqrt((2 * A * B) ^ 2 - 4 * (1 + A ^ 2) * (B ^ 2 - (R - ToolPass) ^ 2))) / (2 * (1 + A ^ 2))
        End If
        Yg = A * Xg + B
    End Sub

    Public Sub Err_Message(ByVal ErrNo As Integer)
        Beep()
        ' Every listed code except 62 first runs Temp_Del, which hides the drawing forms, closes
        ' all files, deletes the .TMP files and clears CC, so the message's loop repaints no
        ' drawing over the reset arrays; 62 keeps them. Unlisted codes only beep.
        Select Case ErrNo
            Case 5
                Call Temp_Del()
                MsgBox("エラー！　必要なアプリをセットしてください。", MsgBoxStyle.Exclamation)
                Exit Sub
            Case 6
                Call Temp_Del()
                MsgBox("計算エラー！　正しいデータを入力して下さい。", MsgBoxStyle.Exclamation)
                Exit Sub
            Case 7
                Call Temp_Del()
                MsgBox("計算エラー！　D2=D3は「ト管_1」を使用してください。", MsgBoxStyle.Exclamation)
                Exit Sub
            Case 9
                Call Temp_Del()
                MsgBox("計算エラー！　正しいデータを入力して下さい。", MsgBoxStyle.Exclamation)
                Exit Sub
            Case 11
                Call Temp_Del()
                MsgBox("計算エラー！　正しいデータを入力して下さい。", MsgBoxStyle.Exclamation)
                Exit Sub
            Case 53
                Call Temp_Del()
                MsgBox("エラー！　必要なファイルが見当たりません。", MsgBoxStyle.Exclamation)
                Exit Sub
            Case 62
                MsgBox("エラー！　必要なデータが不足しています。", MsgBoxStyle.Exclamation)
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Draws straight onto F1 through CreateGraphics, dividing every coordinate by red (for example
    ''' 500 with red 10 becomes 50 px). Such lines are not redrawn when F1 repaints.
    ''' </summary>
    Public Sub draw_Line(ByVal X1f As Single, ByVal Y1f As Single, ByVal X2f As Single, ByVal Y2f As Single, ByVal red As Single)
        Dim g As Graphics = F1.CreateGraphics()
        Dim p = New Pen(System.Drawing.Color.Red)
        g.DrawLine(p, X1f / red, Y1f / red, X2f / red, Y2f / red)
    End Sub


    ''' <summary>
    ''' When suityoku is 1, TxtC gets the whole degrees of atan(H / ((D2 - D1) / 2)). For example,
    ''' H=100, D1=100, D2=300 gives atan(1), so "45". When D2 = D1 the division gives Infinity, so
    ''' atan is π/2 and the result is "90". Any error skips the assignment, and TxtC keeps its
    ''' incoming text.
    ''' </summary>
    Public Sub Nozzle_Angle(ByVal suityoku As Short, ByVal TxtH As String, ByVal TxtD1 As String, ByVal TxtD2 As String, ByRef TxtC As String)
        On Error GoTo Err_Del
        If suityoku = 1 Then
            TxtC = Int(Math.Atan(Val(TxtH) / ((Val(TxtD2) - Val(TxtD1)) / 2)) * 180 / Math.PI)
        End If
        Exit Sub
Err_Del:
        Resume Next
    End Sub

    Public Sub Keijyou_C()

        ' Both report forms are new instances; storing them in Fa and Fo lets Temp_Del hide them
        ' later.
        Dim FA As New FANSWER
        Dim FO As New FANSOUT
        Dim TempS As String = ""
        Module1.Fa = FA : Module1.Fo = FO
        ' Showing and then hiding FO runs its first Load while leaving it hidden; FA and F1 are
        ' left visible.
        FO.Show()
        FO.Hide()
        FA.Show()
        F1.Show()
        ' Reads the whole of BANKIN.TMP, the file without a number, appending a newline to each
        ' line, so the text always ends with a line break. File number 1 must be free, and the
        ' file must exist.
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Input)
        Do While Not EOF(1)
            TempS = TempS + LineInput(1) + ControlChars.NewLine
        Loop
        FileClose(1)
        FA.TextBox1.Text = TempS
        FO.RichTextBox1.Text = TempS
    End Sub

    ''' <summary>
    ''' Runs the same steps as Keijyou_C: it creates new FANSWER and FANSOUT, stores them in Fa and
    ''' Fo, and loads BANKIN.TMP into both text boxes.
    ''' </summary>
    Public Sub Print_C()
        Dim FA As New FANSWER
        Dim FO As New FANSOUT
        Dim TempS As String = ""
        Module1.Fa = FA : Module1.Fo = FO
        FO.Show()
        FO.Hide()
        FA.Show()
        F1.Show()
        FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Input)
        Do While Not EOF(1)
            TempS = TempS + LineInput(1) + ControlChars.NewLine
        Loop
        FileClose(1)
        FA.TextBox1.Text = TempS
        FO.RichTextBox1.Text = TempS
    End Sub

    ''' <summary>
    ''' Input reads comma- or line-separated fields in the order row 0 X, row 0 Y, row 1 X, and so
    ''' on up to row 4. Val turns unreadable fields into 0. This must run before any DXF_Kaishi
    ''' routine; otherwise every ZS entry is 0, no row fits, and the oversize prompt always appears.
    ''' </summary>
    Public Sub Start()
        Dim TempS As String = ""
        FileOpen(1, Path & "ZUMEN.DAT", OpenMode.Input)
        For S As Short = 0 To 4
            For P As Short = 0 To 1
                Input(1, TempS)
                ZS(S, P) = Val(TempS)
            Next P
        Next S
        FileClose(1)
    End Sub

    Public Sub Temp_Del()
        ' Resume Next lets every step run even if an earlier one fails: Fa and Fo stay Nothing
        ' until a report is shown, and Kill raises an error when no .TMP file is left.
        On Error GoTo Err_Del
        F1.Hide()
        F2.Hide()
        Fa.Hide()
        Fo.Hide()
        ' FileClose with no argument closes every file opened with FileOpen, including a DXF half
        ' written on number 1, before Kill removes it.
        FileClose()
        ' The wildcard removes BANKIN.TMP and every BANKINn.TMP under Pathf.
        Kill(Pathf + "*.TMP")
        ' The calculation's files are gone, so ﾃﾞｰﾀ出力 waits for the next 計算.
        CC = 0

        Exit Sub
Err_Del:
        Resume Next
    End Sub

    ''' <summary>
    ''' 0 passes silently. Otherwise Scheck must divide by 4 with no fraction: 12 passes, while 10
    ''' gives 2.5 - 2 = 0.5, which shows the message and resets Scheck to 0. For negative values Int
    ''' rounds down, so -10 also fails.
    ''' </summary>
    Public Sub TxtS_Check()
        If Scheck = 0 Then
            Exit Sub
        End If
        If (Scheck / 4 - Int(Scheck / 4)) = 0 Then
        Else
            Beep()
            MsgBox("４の倍数ではありません。！！！　再入力して下さい。", MsgBoxStyle.OkOnly)
            Scheck = 0
        End If
    End Sub

    ''' <summary>
    ''' Same test as TxtS_Check with 8: 16 passes, while 12 gives 1.5 - 1 and is reset to 0.
    ''' </summary>
    Public Sub TxtS_Check_Kaku()
        If Scheck = 0 Then
            Exit Sub
        End If
        If (Scheck / 8 - Int(Scheck / 8)) = 0 Then
        Else
            Beep()
            MsgBox("８の倍数ではありません。！！！　再入力して下さい。", MsgBoxStyle.OkOnly)
            Scheck = 0
        End If
    End Sub

    ''' <summary>
    ''' Accepts 0 to 90 inclusive. Other values show the message and set Scheck to 361, which stays
    ''' outside that range.
    ''' </summary>
    Public Sub TxtC_Check()
        If Not (Scheck >= 0 And Scheck <= 90) Then
            Beep()
            MsgBox("0°～90°の範囲で入力。！！！", MsgBoxStyle.OkOnly)
            Scheck = 361
        End If
    End Sub

    ''' <summary>
    ''' Draws the two axes and a tick every 100 units, scaled by 4 / RED pixels per unit. With
    ''' LENGXX 1000 and RED 10, the X axis is 400 px long with ticks at 0, 100, …, 900, 40 px apart
    ''' and 3 px long; 1000 itself gets no tick because the loop needs i &lt; LENGXX.
    ''' </summary>
    Public Sub WakuSakuzu_C(ByVal LENGXX As Double, ByVal WIDEXX As Double, ByVal RED As Double, ByVal e As System.Windows.Forms.PaintEventArgs)
        'フォームのGraphicsオブジェクトの取得
        Dim p As New Pen(System.Drawing.Color.Red)
        Dim i As Double
        Dim X1f, Y1f, X2f, Y2f As Single
        X1f = 0
        Y1f = 0
        ' Only the X axis length is cut to whole pixels by Int; all other coordinates keep their
        ' fractions.
        X2f = Int(LENGXX * 4 / RED)
        Y2f = 0
        e.Graphics.DrawLine(p, X1f, Y1f, X2f, Y2f)
        X1f = 0
        Y1f = 0
        X2f = 0
        Y2f = WIDEXX * 4 / RED
        e.Graphics.DrawLine(p, X1f, Y1f, X2f, Y2f)
        i = 0
        Do While (i < LENGXX)
            X1f = i * 4 / RED
            Y1f = 0
            X2f = i * 4 / RED
            Y2f = 3
            e.Graphics.DrawLine(p, X1f, Y1f, X2f, Y2f)
            i = i + 100
        Loop
        i = 0
        Do While (i < WIDEXX)
            X1f = 0
            Y1f = i * 4 / RED
            X2f = 3
            Y2f = i * 4 / RED
            e.Graphics.DrawLine(p, X1f, Y1f, X2f, Y2f)
            i = i + 100
        Loop
        p.Dispose()
    End Sub

    ''' <summary>
    ''' Printer version of WakuSakuzu_C: the same axes and 100-unit ticks on the page, with ticks 4
    ''' units long instead of 3.
    ''' </summary>
    Public Sub WakuSakuzu_P(ByVal LENGXX As Double, ByVal WIDEXX As Double, ByVal RED As Double, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'フォームのGraphicsオブジェクトの取得
        Dim p As New Pen(System.Drawing.Color.Red)
        Dim i As Double
        Dim X1f, Y1f, X2f, Y2f As Single
        X1f = 0
        Y1f = 0
        X2f = Int(LENGXX * 4 / RED)
        Y2f = 0
        e.Graphics.DrawLine(p, X1f, Y1f, X2f, Y2f)
        X1f = 0
        Y1f = 0
        X2f = 0
        Y2f = WIDEXX * 4 / RED
        e.Graphics.DrawLine(p, X1f, Y1f, X2f, Y2f)
        i = 0
        Do While (i < LENGXX)
            X1f = i * 4 / RED
            Y1f = 0
            X2f = i * 4 / RED
            Y2f = 4
            e.Graphics.DrawLine(p, X1f, Y1f, X2f, Y2f)
            i = i + 100
        Loop
        i = 0
        Do While (i < WIDEXX)
            X1f = 0
            Y1f = i * 4 / RED
            X2f = 4
            Y2f = i * 4 / RED
            e.Graphics.DrawLine(p, X1f, Y1f, X2f, Y2f)
            i = i + 100
        Loop

    End Sub


    ''' <summary>
    ''' In GDI+ DrawArc, X1f,Y1f is the top-left corner and X2f,Y2f are the width and height of the
    ''' bounding rectangle. Startangle and Sweepangle are in degrees, measured clockwise from the X
    ''' axis.
    ''' </summary>
    Public Sub DrawEnko(ByVal X1f As Single, ByVal Y1f As Single, ByVal X2f As Single, ByVal Y2f As Single, ByVal Startangle As Single, ByVal Sweepangle As Single, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' フォームのGraphicsオブジェクトの取得
        Dim p As Pen = New Pen(System.Drawing.Color.Red)
        e.Graphics.DrawArc(p, X1f, Y1f, X2f, Y2f, Startangle, Sweepangle)
    End Sub


    ''' <summary>
    ''' Each point goes to polar form (distance and Atan2 angle), and the result is placed at angle
    ''' Tenkaku minus that angle. This mirrors the point across the X axis, rotates it by Tenkaku
    ''' and then offsets it by (Xz,Yz). For example, (1,0) with Tenkaku π/2 lands at (0,1) +
    ''' (Xz,Yz).
    ''' </summary>
    Public Sub Zahyou_Kaiten(ByVal X1f As Double, ByVal Y1f As Double, ByVal X2f As Double, ByVal Y2f As Double, ByVal Xz As Double, ByVal Yz As Double, ByVal Tenkaku As Double)
        Dim D1, D2, R1, R2 As Double
        '＊＊＊＊一つ目の座標移動＊＊＊＊＊＊
        D1 = Math.Sqrt(X1f ^ 2 + Y1f ^ 2)
        D2 = Math.Sqrt(X2f ^ 2 + Y2f ^ 2)
        R1 = Math.Atan2(Y1f, X1f)
        R2 = Math.Atan2(Y2f, X2f)
        Ans1 = D1 * Math.Cos(Tenkaku - R1) + Xz
        Ans2 = D1 * Math.Sin(Tenkaku - R1) + Yz
        Ans3 = D2 * Math.Cos(Tenkaku - R2) + Xz
        Ans4 = D2 * Math.Sin(Tenkaku - R2) + Yz
    End Sub
    ''' <summary>
    ''' Heron's formula gives the triangle area in Ans4, and 2·area/(L1·L2) is the sine of the angle
    ''' between sides L1 and L2. For 3-4-5 the area is 6, so the sine is 1 and the angle π/2. With
    ''' L4, L5 and L6 all 0 this gives Ans1 ≈ 0 and Ans2 = 4. Sides that form no triangle make Sqrt
    ''' return NaN.
    ''' </summary>
    Public Sub Zahyou_Keisan1(ByVal L1 As Double, ByVal L2 As Double, ByVal L3 As Double, ByVal L4 As Double, ByVal L5 As Double, ByVal L6 As Double)
        '座標移動はXとＹしかないので一つの可変は３つまで
        '変数（Ans1～4）
        Dim S As Double
        Dim Sin1 As Double
        Dim Rad1 As Double

        S = (L1 + L2 + L3) / 2
        Ans4 = Math.Sqrt(S * (S - L1) * (S - L2) * (S - L3))
        Sin1 = Ans4 * 2 / L1 / L2

        ' Values within 1e-5 of 1 are set to π/2, because Asin returns NaN when rounding pushes
        ' the sine just above 1.
        If Math.Abs(Sin1) < 1.00001 And Math.Abs(Sin1) > 0.99999 Then
            Rad1 = PI / 2
        Else
            Rad1 = Math.Asin(Sin1)
        End If

        ' By the law of cosines, a negative L1² + L2² - L3² means the angle is obtuse. Asin only
        ' returns up to π/2, so the angle is mirrored to π - Rad1.
        If L1 ^ 2 + L2 ^ 2 - L3 ^ 2 < 0 Then
            Rad1 = PI - Rad1
        End If

        Rad1 = Rad1 - L4

        Ans3 = Rad1
        ' Measures the X offset in the minus direction, which is the only difference from
        ' Zahyou_Keisan2.
        Ans1 = L5 - L2 * Math.Cos(Rad1)
        Ans2 = L6 + L2 * Math.Sin(Rad1)
    End Sub

    ''' <summary>
    ''' Same triangle angle as Zahyou_Keisan1, but the point is placed at L5 + L2·cos, to the plus
    ''' side in X.
    ''' </summary>
    Public Sub Zahyou_Keisan2(ByVal L1 As Double, ByVal L2 As Double, ByVal L3 As Double, ByVal L4 As Double, ByVal L5 As Double, ByVal L6 As Double)
        '座標移動はXとＹしかないので一つの可変は３つまで
        '変数（Ans1～4）
        Dim S As Double
        Dim Sin1 As Double
        Dim Rad1 As Double

        S = (L1 + L2 + L3) / 2
        Ans4 = Math.Sqrt(S * (S - L1) * (S - L2) * (S - L3))
        Sin1 = Ans4 * 2 / L1 / L2

        If Math.Abs(Sin1) < 1.00001 And Math.Abs(Sin1) > 0.99999 Then
            Rad1 = PI / 2
        Else
            Rad1 = Math.Asin(Sin1)
        End If

        If L1 ^ 2 + L2 ^ 2 - L3 ^ 2 < 0 Then
            Rad1 = PI - Rad1
        End If

        Rad1 = Rad1 - L4

        Ans3 = Rad1
        Ans1 = L5 + L2 * Math.Cos(Rad1)
        Ans2 = L6 + L2 * Math.Sin(Rad1)
    End Sub

    ''' <summary>
    ''' Like Zahyou_Keisan1, but the angle L4 is added rather than subtracted, and the point is
    ''' placed at L5 + L2·cos(Ans3).
    ''' </summary>
    Public Sub Zahyou_Keisan1H(ByVal L1 As Double, ByVal L2 As Double, ByVal L3 As Double, ByVal L4 As Double, ByVal L5 As Double, ByVal L6 As Double)
        '座標移動はXとＹしかないので一つの可変は３つまで
        '変数（Ans1～4）
        Dim S As Double
        Dim Sin1 As Double
        Dim Rad1 As Double

        S = (L1 + L2 + L3) / 2
        Ans4 = Math.Sqrt(S * (S - L1) * (S - L2) * (S - L3))
        Sin1 = Ans4 * 2 / L1 / L2
        ' Atan(s/√(1−s²)) equals Asin(s). At s = 1 the divisor is 0, the quotient is +Infinity and
        ' Atan gives π/2, so no snapping is needed.
        Rad1 = Math.Atan(Sin1 / Math.Sqrt(-Sin1 * Sin1 + 1))
        ' Mirrors the angle when L1² + L2² - L3² > 0, the opposite of the test in Zahyou_Keisan1.
        ' For 3-4-5 neither version mirrors, since the value is 0.
        If L1 ^ 2 + L2 ^ 2 - L3 ^ 2 > 0 Then
            Rad1 = PI - Rad1
        End If

        Ans3 = Rad1 + L4
        Ans1 = L5 + L2 * Math.Cos(Ans3)
        Ans2 = L6 + L2 * Math.Sin(Ans3)
    End Sub

    Public Sub Zahyou_Keisan2H(ByVal L1 As Double, ByVal L2 As Double, ByVal L3 As Double, ByVal L4 As Double, ByVal L5 As Double, ByVal L6 As Double)
        '座標移動はXとＹしかないので一つの可変は３つまで
        '変数（Ans1～4）
        Dim S As Double
        Dim Sin1 As Double
        Dim Rad1 As Double

        S = (L1 + L2 + L3) / 2
        Ans4 = Math.Sqrt(S * (S - L1) * (S - L2) * (S - L3))
        Sin1 = Ans4 * 2 / L1 / L2
        Rad1 = Math.Atan(Sin1 / Math.Sqrt(-Sin1 * Sin1 + 1))
        If L1 ^ 2 + L2 ^ 2 - L3 ^ 2 < 0 Then
            Rad1 = PI - Rad1
        End If

        ' Ans3 = Rad1 - (π - L4). For example, Rad1 π/2 with L4 π gives Ans3 = π/2.
        Ans3 = Rad1 - (PI - L4)
        Ans1 = L5 + L2 * Math.Cos(Ans3)
        Ans2 = L6 + L2 * Math.Sin(Ans3)
    End Sub

    ''' <summary>
    ''' Loads BANKIN&lt;C&gt;.TMP into Fd's text box, with the leading space of Str removed as in
    ''' DXF_start; C = 0 reads BANKIN0.TMP. DXF_End must already have closed file 1.
    ''' </summary>
    Public Sub DxfOut(ByVal C As Byte)
        Dim TempS As String = ""
        Dim TempX As String = Right(Str(C), (Str(C).Length - 1))
        FileOpen(1, Pathf & "BANKIN" + TempX + ".TMP", OpenMode.Input)
        Do While Not EOF(1)
            TempS = TempS + LineInput(1) + ControlChars.NewLine
        Loop
        FileClose(1)
        Fd.RichTextBox1.Text = TempS
    End Sub

    Public Sub Zahyou1(ByVal D1 As Double, ByVal D2 As Double, ByVal CS_Start As Double, ByVal CS As Double, ByVal ZURE As Double)
        Dim k As Short
        ' k runs from 0 to Sepa/4 inclusive, so Sepa 16 gives 5 points per row. Row 0 lies on the
        ' circle of diameter D1, and row 1 on diameter D2 moved by -ZURE in X. Both rows start at
        ' angle π - CS_Start and step by CS.
        For k = 0 To Sepa / 4
            Xza(0, k) = D1 / 2 * Math.Cos(PI - CS_Start + k * CS)
            Yza(0, k) = D1 / 2 * Math.Sin(PI - CS_Start + k * CS)
        Next k
        For k = 0 To Sepa / 4
            Xza(1, k) = D2 / 2 * Math.Cos(PI - CS_Start + k * CS) - ZURE
            Yza(1, k) = D2 / 2 * Math.Sin(PI - CS_Start + k * CS)
        Next k
    End Sub
    ''' <summary>
    ''' Same points as Zahyou1 but starting at angle CS_Start.
    ''' </summary>
    Public Sub Zahyou2(ByVal D1 As Double, ByVal D2 As Double, ByVal CS_Start As Double, ByVal CS As Double, ByVal ZURE As Double)
        Dim k As Short
        For k = 0 To Sepa / 4
            Xza(0, k) = D1 / 2 * Math.Cos(CS_Start + k * CS)
            Yza(0, k) = D1 / 2 * Math.Sin(CS_Start + k * CS)
        Next k
        For k = 0 To Sepa / 4
            Xza(1, k) = D2 / 2 * Math.Cos(CS_Start + k * CS) - ZURE
            Yza(1, k) = D2 / 2 * Math.Sin(CS_Start + k * CS)
        Next k
    End Sub

    ''' <summary>
    ''' Same points as Zahyou1 but starting at angle 3π/2 - CS_Start.
    ''' </summary>
    Public Sub Zahyou3(ByVal D1 As Double, ByVal D2 As Double, ByVal CS_Start As Double, ByVal CS As Double, ByVal ZURE As Double)
        Dim k As Short
        For k = 0 To Sepa / 4
            Xza(0, k) = D1 / 2 * Math.Cos(PI * 3 / 2 - CS_Start + k * CS)
            Yza(0, k) = D1 / 2 * Math.Sin(PI * 3 / 2 - CS_Start + k * CS)
        Next k
        For k = 0 To Sepa / 4
            Xza(1, k) = D2 / 2 * Math.Cos(PI * 3 / 2 - CS_Start + k * CS) - ZURE
            Yza(1, k) = D2 / 2 * Math.Sin(PI * 3 / 2 - CS_Start + k * CS)
        Next k
    End Sub
    ''' <summary>
    ''' Same points as Zahyou1 but starting at angle π + CS_Start.
    ''' </summary>
    Public Sub Zahyou4(ByVal D1 As Double, ByVal D2 As Double, ByVal CS_Start As Double, ByVal CS As Double, ByVal ZURE As Double)
        Dim k As Short
        For k = 0 To Sepa / 4
            Xza(0, k) = D1 / 2 * Math.Cos(PI + CS_Start + k * CS)
            Yza(0, k) = D1 / 2 * Math.Sin(PI + CS_Start + k * CS)
        Next k
        For k = 0 To Sepa / 4
            Xza(1, k) = D2 / 2 * Math.Cos(PI + CS_Start + k * CS) - ZURE
            Yza(1, k) = D2 / 2 * Math.Sin(PI + CS_Start + k * CS)
        Next k
    End Sub

    Public Sub ENSOTO()
        Beep()
        MsgBox("排出口Bは四角形の内側とします。！！！　再入力して下さい。", MsgBoxStyle.OkOnly)
    End Sub

    Public Sub DXF_Kaishi()
        ' Tries paper rows from 4 down to 0 and takes the first whose extents exceed the drawing
        ' by more than 2 in both X and Y. Psize is the global field, so it keeps the chosen row,
        ' or -1 when none fits.
        For Psize = 4 To 0 Step -1
            If (ZS(Psize, 0) > LENGXX + 2) And (ZS(Psize, 1) > WIDEXX + 2) Then
                Call DXF_start(II, Psize)
                Exit Sub
            End If
        Next Psize
        Beep()
        Dim options As MsgBoxStyle
        Dim Style0 As MsgBoxStyle = MsgBoxStyle.DefaultButton1
        Dim Style1 As MsgBoxStyle = MsgBoxStyle.YesNo
        options = Style0 Or Style1
        MB = MsgBox("＊　用紙サイズがＡ０より大きくなります。ＤＸＦファイルを作成しますか？", options)
        ' When the user accepts, row 5 is sized to the drawing plus 2 and used. When the user
        ' declines, no file is opened, so the caller must not write entities.
        If MB = vbYes Then
            Psize = 5
            ZS(Psize, 0) = LENGXX + 2
            ZS(Psize, 1) = WIDEXX + 2
            Call DXF_start(II, Psize)
            Exit Sub
        End If

    End Sub

    Public Sub DXF_Kaishi2()
        ' Same paper choice as DXF_Kaishi, but the needed size is Danmen_H + 2 by WIDE(1, Sepa)·2
        ' + 2.
        For Psize = 4 To 0 Step -1
            If (ZS(Psize, 0) > Danmen_H + 2) And (ZS(Psize, 1) > WIDE(1, Sepa) * 2 + 2) Then
                Call DXF_start(II, Psize)
                Exit Sub
            End If
        Next Psize
        Beep()
        Dim options As MsgBoxStyle
        Dim Style0 As MsgBoxStyle = MsgBoxStyle.DefaultButton1
        Dim Style1 As MsgBoxStyle = MsgBoxStyle.YesNo
        options = Style0 Or Style1
        MB = MsgBox("＊　用紙サイズがＡ０より大きくなります。ＤＸＦファイルを作成しますか？ ＊", options)
        If MB = vbYes Then
            Psize = 5
            ZS(Psize, 0) = Danmen_H + 2
            ZS(Psize, 1) = WIDE(1, Sepa) * 2 + 2
            Call DXF_start(II, Psize)
            Exit Sub
        End If

    End Sub

    Public Sub DXF_Kaishi3()
        ' Same paper choice, but the needed size is LENGXmax(II)·2 + 2 by WIDEXmax(II) + Yay + 2.
        For Psize = 4 To 0 Step -1
            If (ZS(Psize, 0) > LENGXmax(II) * 2 + 2) And (ZS(Psize, 1) > WIDEXmax(II) + Yay + 2) Then
                Call DXF_start(II, Psize)
                Exit Sub
            End If
        Next Psize
        Beep()
        Dim options As MsgBoxStyle
        Dim Style0 As MsgBoxStyle = MsgBoxStyle.DefaultButton1
        Dim Style1 As MsgBoxStyle = MsgBoxStyle.YesNo
        options = Style0 Or Style1
        MB = MsgBox("＊　用紙サイズがＡ０より大きくなります。ＤＸＦファイルを作成しますか？ ＊", options)
        If MB = vbYes Then
            Psize = 5
            ZS(Psize, 0) = LENGXmax(II) * 2 + 2
            ZS(Psize, 1) = WIDEXmax(II) + Yay + 2
            Call DXF_start(II, Psize)
            Exit Sub
        End If

    End Sub

    Public Sub Bunkatu_kakunin(ByVal Xnn As Double, ByVal Ynn As Double)
    End Sub

    Public Sub Heiban_zahyou(ByVal R As Double, ByVal CS As Double, ByVal CRT As Double, ByVal CRL As Double)
        '                        壁面外周を回す座標　−−＞  ３Ｄ座標
        XC = -R * Math.Cos(CS) * Math.Cos(CRL)
        YC = R * (Math.Sin(CS) * Math.Cos(CRT) - Math.Cos(CS) * Math.Sin(CRL) * Math.Sin(CRT))
        ZC = R * (Math.Sin(CS) * Math.Sin(CRT) + Math.Cos(CS) * Math.Sin(CRL) * Math.Cos(CRT))
    End Sub

    Public Sub Go_Calc()
        Dim Temp(4) As Double
        Dim Temp2(4) As String
        Dim ANS, SS, G, L As Short
        Dim AnsO As Double
        Dim ATai_Old As String = Atai
        ' Splits Atai at each + - * / and applies the operators strictly left to right with no
        ' precedence. For example, "150-50/2" gives (150-50)/2 = 50. The result is written back
        ' with Format "##0.#", so 100/3 becomes "33.3".
        G = Len(Atai)
        SS = 1
        ANS = 1
        ' A leading "-" yields a first operand Val("") = 0, so "-5" evaluates to 0 - 5.
        For L = 1 To G
            Temp2(0) = Mid(Atai, L, 1)
            If Temp2(0) = "+" Or Temp2(0) = "-" Or Temp2(0) = "*" Or Temp2(0) = "/" Then
                Temp(ANS) = Val(Mid(Atai, SS, (L - SS)))
                Temp2(ANS) = Temp2(0)
                ANS = ANS + 1
                SS = L + 1
                ' Temp and Temp2 have slots 0 to 4, so a fourth operator, which would make ANS 5,
                ' stops the evaluation and Atai stays as entered.
                If ANS > 4 Then
                    Beep()
                    MsgBox("演算子が多すぎます。3つ以下としてください。", MsgBoxStyle.Exclamation)
                    Atai = ATai_Old
                    Exit Sub
                End If
            End If
        Next L
        ' After the For loop L is G + 1, so the Mid call takes the last operand up to the end.
        ' Text with no operator leaves Atai untouched.
        If ANS <> 1 Then
            Temp(ANS) = Val(Mid(Atai, SS, (L - SS)))
            AnsO = Temp(1)
            For L = 1 To ANS - 1
                If Temp2(L) = "+" Then AnsO = AnsO + Temp(L + 1)
                If Temp2(L) = "-" Then AnsO = AnsO - Temp(L + 1)
                If Temp2(L) = "*" Then AnsO = AnsO * Temp(L + 1)
                If Temp2(L) = "/" Then AnsO = AnsO / Temp(L + 1)
            Next L
            Atai = Format(AnsO, "##0.#")
        End If
    End Sub


    Public Sub Go_Massage()
        ' Values 6, 7, 8 and any unlisted MFlag leave Massage unchanged; 9 clears it.
        Select Case MFlag
            Case 1
                Massage = "クリックで電卓起動"
            Case 2
                Massage = "計算式で入力可 例）150-50/2 解）50　※演算子は左から順に実行される"
            Case 3
                Massage = "・計算式で入力可 例）150-50/2 解）50　※演算子は左から順に実行される" & ControlChars.NewLine & "・辺が等分される場合には1辺の全長入力で可。X2,Y2は入力不要"
            Case 4
                Massage = "チェックするとノズルが円錐壁面に対して直角にセットされる"
            Case 5
                Massage = "クリックで入力した形状を表示"
            Case 9
                Massage = ""
            Case 6, 7, 8
            Case Else
                Exit Sub
        End Select
    End Sub

    Public Sub DOut_Check()
        ' Flagp starts at 1 and drops to 0 only when the password differs from MPW and the current
        ' time is past Kigen. Either a matching password or a time before Kigen keeps it at 1.
        Flagp = 1
        If Password <> MPW And Now > Kigen Then
            MsgBox("ユーザー登録されていないため、データ出力はできません。", MsgBoxStyle.Exclamation)
            Flagp = 0
            Exit Sub
        End If
    End Sub

    Public Sub DXFKakidashi()
        ' With Outp_d 0 the result is only previewed in Fd, shown anew to list this output's files.
        ' Otherwise convert.exe from the program folder gets the BANKIN0.TMP path and Thick as
        ' arguments, and WaitForExit holds this thread until it ends.
        If Outp_d = 0 Then
            Fd.Hide() : Fd.Show()
            Exit Sub
        End If
        Dim p As New System.Diagnostics.Process '新しいプロセスを作成
        p.StartInfo.FileName = Module1.Path & "convert.exe"
        ' The temp-file path is wrapped in quotes so that spaces in the common data folder stay
        ' part of one argument; Thick follows as a second argument.
        p.StartInfo.Arguments = """" & Module1.Pathf & "BANKIN0.TMP"" " & Thick
        p.Start()
        p.WaitForExit()
        p.Close()
    End Sub


    Public Sub Rotation()
        Dim R1, R2, R3, R4, A1, A2, A3, A4 As Double
        ' Each of the four points goes to polar form, with its angle brought into [0, 2π), and
        ' comes back at its angle plus CNe at the same distance, which rotates it about the
        ' origin. For example, (0,-2) gets angle 3π/2.
        R1 = Math.Sqrt(Module1.Xa11 ^ 2 + Module1.Ya11 ^ 2)
        R2 = Math.Sqrt(Module1.Xa21 ^ 2 + Module1.Ya21 ^ 2)
        R3 = Math.Sqrt(Module1.Xa12 ^ 2 + Module1.Ya12 ^ 2)
        R4 = Math.Sqrt(Module1.Xa22 ^ 2 + Module1.Ya22 ^ 2)
        ' For X = 0, Atan of Y/0 gives ±π/2, or NaN for 0/0, but the tests that follow replace
        ' that value.
        A1 = (Math.Atan(Module1.Ya11 / Module1.Xa11))
        If Module1.Xa11 = 0 And Module1.Ya11 = 0 Then A1 = 0
        If Module1.Xa11 = 0 And Module1.Ya11 > 0 Then A1 = PI / 2
        If Module1.Xa11 = 0 And Module1.Ya11 < 0 Then A1 = PI * 3 / 2
        If Module1.Xa11 < 0 And Module1.Ya11 > 0 Then A1 = PI + Math.Atan(Module1.Ya11 / Module1.Xa11)
        If Module1.Xa11 < 0 And Module1.Ya11 <= 0 Then A1 = PI + Math.Atan(Module1.Ya11 / Module1.Xa11)
        If Module1.Xa11 > 0 And Module1.Ya11 < 0 Then A1 = 2 * PI + Math.Atan(Module1.Ya11 / Module1.Xa11)
        A2 = (Math.Atan(Module1.Ya21 / Module1.Xa21))
        If Module1.Xa21 = 0 And Module1.Ya21 = 0 Then A2 = 0
        If Module1.Xa21 = 0 And Module1.Ya21 > 0 Then A2 = PI / 2
        If Module1.Xa21 = 0 And Module1.Ya21 < 0 Then A2 = PI * 3 / 2
        If Module1.Xa21 < 0 And Module1.Ya21 > 0 Then A2 = PI + Math.Atan(Module1.Ya21 / Module1.Xa21)
        If Module1.Xa21 < 0 And Module1.Ya21 <= 0 Then A2 = PI + Math.Atan(Module1.Ya21 / Module1.Xa21)
        If Module1.Xa21 > 0 And Module1.Ya21 < 0 Then A2 = 2 * PI + Math.Atan(Module1.Ya21 / Module1.Xa21)
        A3 = (Math.Atan(Module1.Ya12 / Module1.Xa12))
        If Module1.Xa12 = 0 And Module1.Ya12 = 0 Then A3 = 0
        If Module1.Xa12 = 0 And Module1.Ya12 > 0 Then A3 = PI / 2
        If Module1.Xa12 = 0 And Module1.Ya12 < 0 Then A3 = PI * 3 / 2
        If Module1.Xa12 < 0 And Module1.Ya12 > 0 Then A3 = PI + Math.Atan(Module1.Ya12 / Module1.Xa12)
        If Module1.Xa12 < 0 And Module1.Ya12 <= 0 Then A3 = PI + Math.Atan(Module1.Ya12 / Module1.Xa12)
        If Module1.Xa12 > 0 And Module1.Ya12 < 0 Then A3 = 2 * PI + Math.Atan(Module1.Ya12 / Module1.Xa12)
        A4 = (Math.Atan(Module1.Ya22 / Module1.Xa22))
        If Module1.Xa22 = 0 And Module1.Ya22 = 0 Then A4 = 0
        If Module1.Xa22 = 0 And Module1.Ya22 > 0 Then A4 = PI / 2
        If Module1.Xa22 = 0 And Module1.Ya22 < 0 Then A4 = PI * 3 / 2
        If Module1.Xa22 < 0 And Module1.Ya22 > 0 Then A4 = PI + Math.Atan(Module1.Ya22 / Module1.Xa22)
        If Module1.Xa22 < 0 And Module1.Ya22 <= 0 Then A4 = PI + Math.Atan(Module1.Ya22 / Module1.Xa22)
        If Module1.Xa22 > 0 And Module1.Ya22 < 0 Then A4 = 2 * PI + Math.Atan(Module1.Ya22 / Module1.Xa22)
        Module1.Xa11 = R1 * Math.Cos(A1 + Module1.CNe)
        Module1.Ya11 = R1 * Math.Sin(A1 + Module1.CNe)
        Module1.Xa21 = R2 * Math.Cos(A2 + Module1.CNe)
        Module1.Ya21 = R2 * Math.Sin(A2 + Module1.CNe)
        Module1.Xa12 = R3 * Math.Cos(A3 + Module1.CNe)
        Module1.Ya12 = R3 * Math.Sin(A3 + Module1.CNe)
        Module1.Xa22 = R4 * Math.Cos(A4 + Module1.CNe)
        Module1.Ya22 = R4 * Math.Sin(A4 + Module1.CNe)
    End Sub
    Public Sub Rotationb()
        ' Rotates only Xa11/Ya11 and Xa21/Ya21 by CNe, in the same way as Rotation.
        Dim R1, R2, A1, A2 As Double
        R1 = Math.Sqrt(Module1.Xa11 ^ 2 + Module1.Ya11 ^ 2)
        R2 = Math.Sqrt(Module1.Xa21 ^ 2 + Module1.Ya21 ^ 2)
        A1 = (Math.Atan(Module1.Ya11 / Module1.Xa11))
        If Module1.Xa11 = 0 And Module1.Ya11 = 0 Then A1 = 0
        If Module1.Xa11 = 0 And Module1.Ya11 > 0 Then A1 = PI / 2
        If Module1.Xa11 = 0 And Module1.Ya11 < 0 Then A1 = PI * 3 / 2
        If Module1.Xa11 < 0 And Module1.Ya11 > 0 Then A1 = PI + Math.Atan(Module1.Ya11 / Module1.Xa11)
        If Module1.Xa11 < 0 And Module1.Ya11 <= 0 Then A1 = PI + Math.Atan(Module1.Ya11 / Module1.Xa11)
        If Module1.Xa11 > 0 And Module1.Ya11 < 0 Then A1 = 2 * PI + Math.Atan(Module1.Ya11 / Module1.Xa11)
        A2 = (Math.Atan(Module1.Ya21 / Module1.Xa21))
        If Module1.Xa21 = 0 And Module1.Ya21 = 0 Then A2 = 0
        If Module1.Xa21 = 0 And Module1.Ya21 > 0 Then A2 = PI / 2
        If Module1.Xa21 = 0 And Module1.Ya21 < 0 Then A2 = PI * 3 / 2
        If Module1.Xa21 < 0 And Module1.Ya21 > 0 Then A2 = PI + Math.Atan(Module1.Ya21 / Module1.Xa21)
        If Module1.Xa21 < 0 And Module1.Ya21 <= 0 Then A2 = PI + Math.Atan(Module1.Ya21 / Module1.Xa21)
        If Module1.Xa21 > 0 And Module1.Ya21 < 0 Then A2 = 2 * PI + Math.Atan(Module1.Ya21 / Module1.Xa21)
        Module1.Xa11 = R1 * Math.Cos(A1 + Module1.CNe)
        Module1.Ya11 = R1 * Math.Sin(A1 + Module1.CNe)
        Module1.Xa21 = R2 * Math.Cos(A2 + Module1.CNe)
        Module1.Ya21 = R2 * Math.Sin(A2 + Module1.CNe)
    End Sub

    Public Sub RotationAng()
        ' --- ※起動時の回転角を求める
        If Module1.Xa21 > Module1.Xa11 And Module1.Ya21 >= Module1.Ya11 Then Module1.CNe = Math.Atan((Module1.Ya21 - Module1.Ya11) / (Module1.Xa21 - Module1.Xa11))
        If Module1.Xa21 < Module1.Xa11 And Module1.Ya21 > Module1.Ya11 Then Module1.CNe = PI + Math.Atan((Module1.Ya21 - Module1.Ya11) / (Module1.Xa21 - Module1.Xa11))
        If Module1.Xa21 < Module1.Xa11 And Module1.Ya21 <= Module1.Ya11 Then Module1.CNe = PI + Math.Atan((Module1.Ya21 - Module1.Ya11) / (Module1.Xa21 - Module1.Xa11))
        If Module1.Xa21 > Module1.Xa11 And Module1.Ya21 < Module1.Ya11 Then Module1.CNe = 2 * PI + Math.Atan((Module1.Ya21 - Module1.Ya11) / (Module1.Xa21 - Module1.Xa11))
        If Module1.Xa21 = Module1.Xa11 And Module1.Ya21 >= Module1.Ya11 Then Module1.CNe = PI / 2
        If Module1.Xa21 = Module1.Xa11 And Module1.Ya21 <= Module1.Ya11 Then Module1.CNe = PI * 3 / 2
    End Sub

    Public Sub WeigthCalc()
        ' Weigth = density·Area·Thick/1000, with density 7.85, 7.93 or 8.82 by Material. For
        ' example, Material -1, Area 10000 and Thick 2 give 157. Any other Material leaves MateN
        ' and Weigth unchanged.
        Select Case Material
            Case -1
                MateN = "鉄"
                Weigth = 7.85 * Area * Thick / 1000
            Case -2
                MateN = "ｽﾃﾝ"
                Weigth = 7.93 * Area * Thick / 1000
            Case -3
                MateN = "銅"
                Weigth = 8.82 * Area * Thick / 1000
        End Select
    End Sub

    Public Sub Setuzokuhosei()
        ' Rows are patched in the order 1, 2, 3, each taking its start from X2 at DC + 1 of the
        ' previous row and its end from X1 at DC of the previous row. The end is then copied into
        ' segments 3 and 6, and the start into segment 1. Because of this order, a row reads its
        ' predecessor after the predecessor was patched.
        X1(1, 0) = X2(0, DC + 1) '（壁面①_接続補正）
        Y1(1, 0) = Y2(0, DC + 1)

        X2(1, 0) = X1(0, DC)
        Y2(1, 0) = Y1(0, DC)
        X1(1, 1) = X1(1, 0)
        Y1(1, 1) = Y1(1, 0)
        X2(1, 3) = X2(1, 0)
        Y2(1, 3) = Y2(1, 0)
        X2(1, 6) = X2(1, 0)
        Y2(1, 6) = Y2(1, 0)
        X1(2, 0) = X2(1, DC + 1) '（壁面②_接続補正）
        Y1(2, 0) = Y2(1, DC + 1)

        X2(2, 0) = X1(1, DC)
        Y2(2, 0) = Y1(1, DC)
        X1(2, 1) = X1(2, 0)
        Y1(2, 1) = Y1(2, 0)
        X2(2, 3) = X2(2, 0)
        Y2(2, 3) = Y2(2, 0)
        X2(2, 6) = X2(2, 0)
        Y2(2, 6) = Y2(2, 0)
        X1(3, 0) = X2(2, DC + 1) '（壁面③_接続補正）
        Y1(3, 0) = Y2(2, DC + 1)
        X2(3, 0) = X1(2, DC)
        Y2(3, 0) = Y1(2, DC)
        X1(3, 1) = X1(3, 0)
        Y1(3, 1) = Y1(3, 0)
        X2(3, 3) = X2(3, 0)
        Y2(3, 3) = Y2(3, 0)
        X2(3, 6) = X2(3, 0)
        Y2(3, 6) = Y2(3, 0)
    End Sub
    Public Sub Setuzokuhoseip()
        ' Same patching as Setuzokuhosei, but each row's index is (Owari - Kaishi + 1)·2 + 2 of
        ' the pair for that row. For example, Kaishi_2 1 and Owari_2 4 give 10, so the start comes
        ' from X2(0,11) and the end from X1(0,10).
        X1(1, 0) = X2(0, ((Owari_2 - Kaishi_2 + 1) * 2 + 2) + 1) '（壁面①_接続補正）
        Y1(1, 0) = Y2(0, ((Owari_2 - Kaishi_2 + 1) * 2 + 2) + 1)
        X2(1, 0) = X1(0, ((Owari_2 - Kaishi_2 + 1) * 2 + 2))
        Y2(1, 0) = Y1(0, ((Owari_2 - Kaishi_2 + 1) * 2 + 2))
        X1(1, 1) = X1(1, 0)
        Y1(1, 1) = Y1(1, 0)
        X2(1, 3) = X2(1, 0)
        Y2(1, 3) = Y2(1, 0)
        X2(1, 6) = X2(1, 0)
        Y2(1, 6) = Y2(1, 0)
        X1(2, 0) = X2(1, ((Owari_3 - Kaishi_3 + 1) * 2 + 2) + 1) '（壁面②_接続補正）
        Y1(2, 0) = Y2(1, ((Owari_3 - Kaishi_3 + 1) * 2 + 2) + 1)
        X2(2, 0) = X1(1, ((Owari_3 - Kaishi_3 + 1) * 2 + 2))
        Y2(2, 0) = Y1(1, ((Owari_3 - Kaishi_3 + 1) * 2 + 2))
        X1(2, 1) = X1(2, 0)
        Y1(2, 1) = Y1(2, 0)
        X2(2, 3) = X2(2, 0)
        Y2(2, 3) = Y2(2, 0)
        X2(2, 6) = X2(2, 0)
        Y2(2, 6) = Y2(2, 0)
        X1(3, 0) = X2(2, ((Owari_4 - Kaishi_4 + 1) * 2 + 2) + 1) '（壁面③_接続補正）
        Y1(3, 0) = Y2(2, ((Owari_4 - Kaishi_4 + 1) * 2 + 2) + 1)
        X2(3, 0) = X1(2, ((Owari_4 - Kaishi_4 + 1) * 2 + 2))
        Y2(3, 0) = Y1(2, ((Owari_4 - Kaishi_4 + 1) * 2 + 2))
        X1(3, 1) = X1(3, 0)
        Y1(3, 1) = Y1(3, 0)
        X2(3, 3) = X2(3, 0)
        Y2(3, 3) = Y2(3, 0)
        X2(3, 6) = X2(3, 0)
        Y2(3, 6) = Y2(3, 0)
    End Sub

    Public Sub Setuzokuhosei4()
        ' X2(0,6) is set first, because it is then copied into row 2 at index Sepa/2 + 1 and at
        ' the two last indices, Sepa - 1 and Sepa. With Sepa 16 these are 9, 15 and 16. Rows 3 and
        ' 4 repeat this with segments 9→11 and 14→16 of row 0.
        X2(0, 6) = X1(0, 4) '（壁面CB1_接続補正A1,2）
        Y2(0, 6) = Y1(0, 4)

        X1(2, Sepa / 2 + 1) = X2(0, 6)
        Y1(2, Sepa / 2 + 1) = Y2(0, 6)

        X2(2, Sepa - 1) = X2(0, 6)
        Y2(2, Sepa - 1) = Y2(0, 6)
        X2(2, Sepa) = X2(0, 6)
        Y2(2, Sepa) = Y2(0, 6)


        X2(0, 11) = X1(0, 9) '（壁面CB2_接続補正A1,3）
        Y2(0, 11) = Y1(0, 9)
        X1(3, Sepa / 2 + 1) = X2(0, 11)
        Y1(3, Sepa / 2 + 1) = Y2(0, 11)

        X2(3, Sepa - 1) = X2(0, 11)
        Y2(3, Sepa - 1) = Y2(0, 11)
        X2(3, Sepa) = X2(0, 11)
        Y2(3, Sepa) = Y2(0, 11)


        X2(0, 16) = X1(0, 14) '（壁面CB3_接続補正A1,4）
        Y2(0, 16) = Y1(0, 14)

        X1(4, Sepa / 2 + 1) = X2(0, 16)
        Y1(4, Sepa / 2 + 1) = Y2(0, 16)

        X2(4, Sepa - 1) = X2(0, 16)
        Y2(4, Sepa - 1) = Y2(0, 16)
        X2(4, Sepa) = X2(0, 16)
        Y2(4, Sepa) = Y2(0, 16)

    End Sub

    Public Sub Setuzokuhosei2()
        '起点：7 終点：15	終点：7 起点：15	（BB1_接続補正A_2,3）
        X2(2, Sepa - 1) = X1(0, 7)
        Y2(2, Sepa - 1) = Y1(0, 7)
        X2(2, Sepa) = X1(0, 7)
        Y2(2, Sepa) = Y1(0, 7)

        X2(3, Sepa - 1) = X1(0, 11)
        Y2(3, Sepa - 1) = Y1(0, 11)
        X2(3, Sepa) = X1(0, 11)
        Y2(3, Sepa) = Y1(0, 11)

        X2(4, Sepa - 1) = X1(0, 15)
        Y2(4, Sepa - 1) = Y1(0, 15)
        X2(4, Sepa) = X1(0, 15)
        Y2(4, Sepa) = Y1(0, 15)

    End Sub

    Public Sub SetuzokuhoseiB1()
        ' Row 1 starts at Sepa + 1 and ends at Sepa·2 - 1 and Sepa·2, all taken from the end of
        ' segment 1 of row 0; with Sepa 8 these are 9, 15 and 16. Row 0 segments 5 and 6 are then
        ' joined to segment 4, and row 2 is tied to the start of segment 4.
        X1(1, Sepa + 1) = X2(0, 1) '（BAB1_終点を始点に補正）
        Y1(1, Sepa + 1) = Y2(0, 1)
        X2(1, Sepa * 2 - 1) = X2(0, 1)
        Y2(1, Sepa * 2 - 1) = Y2(0, 1)
        X2(1, Sepa * 2) = X2(0, 1)
        Y2(1, Sepa * 2) = Y2(0, 1)
        X1(0, 5) = X2(0, 4)
        Y1(0, 5) = Y2(0, 4)
        X1(0, 6) = X1(0, 4)
        Y1(0, 6) = Y1(0, 4)
        X2(0, 6) = X2(0, 4)
        Y2(0, 6) = Y2(0, 4)
        X1(2, Sepa + 1) = X1(0, 4) '（BB1_接続補正A_1,2）
        Y1(2, Sepa + 1) = Y1(0, 4)

        X2(2, Sepa * 2 - 1) = X1(0, 4)
        Y2(2, Sepa * 2 - 1) = Y1(0, 4)

        X2(2, Sepa * 2) = X1(0, 4)
        Y2(2, Sepa * 2) = Y1(0, 4)

    End Sub
    Public Sub SetuzokuhoseiB2()
        ' Same pattern as SetuzokuhoseiB1, but row 1 is tied to the end of segment 3 of row 0 and
        ' row 2 to the end of segment 7. Segments 5 and 6 of row 0 take the end of row 1's segment
        ' 0.
        X1(1, Sepa + 1) = X2(0, 3) '（BAB1_終点を始点に補正）
        Y1(1, Sepa + 1) = Y2(0, 3)
        X2(1, Sepa * 2 - 1) = X2(0, 3)
        Y2(1, Sepa * 2 - 1) = Y2(0, 3)
        X2(1, Sepa * 2) = X2(0, 3)
        Y2(1, Sepa * 2) = Y2(0, 3)
        X2(0, 5) = X2(1, 0)
        Y2(0, 5) = Y2(1, 0)
        X1(0, 6) = X2(1, 0)
        Y1(0, 6) = Y2(1, 0)
        X1(2, Sepa + 1) = X2(0, 7) '（BB1_接続補正A_1,2）
        Y1(2, Sepa + 1) = Y2(0, 7)
        X2(2, Sepa * 2 - 1) = X2(0, 7)
        Y2(2, Sepa * 2 - 1) = Y2(0, 7)
        X2(2, Sepa * 2) = X2(0, 7)
        Y2(2, Sepa * 2) = Y2(0, 7)
    End Sub

End Module
