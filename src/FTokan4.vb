''' <summary>
''' Computes the flat patterns for a D1 pipe joined to a conical branch running from D2 to D3, from
''' six inputs: D1, D2, D3, height H, division count S and thickness t. Button1_Click fills the
''' shared LENG/WIDE point tables, where row 0 holds arc length and height along the D1
''' circumference and row 1 holds the polar angle and radius of the branch sector. It then derives
''' areas and weights, builds line and arc arrays for the drawing, writes a text report and an input
''' record, and sets CC to 1. Button3_Click needs those tables and CC, and writes the same outlines
''' plus outlines offset by ToolPass through the DXF_ routines. While CheckBox1 is checked,
''' D3_keisan recomputes D3, and Flag_D3 stops that computed write from unchecking the box. Label
''' clicks and FTokan4_Activated carry a field value out through Index and Cald and back, and the
''' MouseMove handlers show the Go_Massage text chosen by MFlag.
''' </summary>
Public Class FTokan4
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds TxtD3's text before D3_keisan runs and its result afterwards; each caller writes it
    ''' back to TxtD3, so with CheckBox1 unchecked TxtD3 just gets its own text again.
    ''' </summary>
    Friend D3 As String
    ''' <summary>
    ''' Set to 1 when D2 &lt; D3, otherwise 0; it chooses between the two formula branches in both
    ''' Button1_Click and Button3_Click.
    ''' </summary>
    Friend Flag As Byte
    ''' <summary>
    ''' Raised to 1 by D3_keisan just before a computed D3 is written, so TxtD3_TextChanged can tell
    ''' that write apart from a user edit.
    ''' </summary>
    Friend Flag_D3 As Byte

	Private Sub Button4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button4.Click
		Me.Close()
	End Sub

	Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click

		Dim X As Short
		Dim Theta1, Theta2 As Double
		Dim Rs1, Rs2 As Double
		Dim DrA1, DrB2 As Double
		Dim A, B As Double
		Dim R2, Alpha1, Alpha2 As Double
		Dim K3A, K3B As Double
		Dim R1 As Double
		Dim C As Short
		Dim A1, B1, B2 As Double
		Dim Weigth1, Weigth2 As Double

		' Runtime errors jump to ErrE, and so do the two hand-set checks (equal D2 and D3, NaN
		' area); ErrE shows Err_Message and returns focus to TxtD1.
		On Error GoTo ErrE

		ReDim LENGXmax(1)
		ReDim WIDEXmax(1)
		ReDim Ya(0)

		' Equal D2 and D3 make (R1 - DrB2) zero once both are shifted by the same thickness, and
		' that value is the divisor in A below.
		If Val(TxtD2.Text) = Val(TxtD3.Text) Then
			Err.Number = 7
			GoTo ErrE
		End If


		If Val(TxtD2.Text) < Val(TxtD3.Text) Then
			Flag = 1
		Else
			Flag = 0
		End If
		Flag_D3 = 0

		'１回目の計算
		Alpha2 = R1 / 2 * Math.Sin(Theta1 * X) / A

		' Hight, Sepa and Thick are shared fields read later by Button3_Click; CShort rounds S, so
		' 12.4 becomes 12 and values above 32767 raise an error into ErrE.
		Area1 = 0
		Area2 = 0
		Hight = Val(TxtH.Text)
		Sepa = CShort(Val(TxtS.Text))
		Thick = Val(TxtT.Text)

		' Each row holds Sepa + 1 points, indices 0 to Sepa. The line arrays get Sepa + 5 slots,
		' which covers Sepa curve segments plus the extra frame lines of row 0.
		ReDim LENG(1, Sepa)
		ReDim WIDE(1, Sepa)
		ReDim Xa(0)
		' Ya(0) is reset to 0 here, so the on-screen pattern has no vertical margin; Button3_Click
		' sets it to 20 for the DXF.
		ReDim Ya(0)
		ReDim W(0)
		ReDim H(0)
		ReDim Startangle(0)
		ReDim Sweepangle(0)

		ReDim X1(1, Sepa + 4)
		ReDim Y1(1, Sepa + 4)
		ReDim X2(1, Sepa + 4)
		ReDim Y2(1, Sepa + 4)

		' With RadioButton1 checked, every diameter is reduced by one thickness; otherwise each is
		' increased by one. For example, D1 = 500 and t = 6 give DrA1 = 494 or 506.
		If RadioButton1.Checked = True Then
			DrA1 = Val(TxtD1.Text) - Thick
			DrB2 = Val(TxtD2.Text) - Thick
			R1 = Val(TxtD3.Text) - Thick
		Else
			DrA1 = Val(TxtD1.Text) + Thick
			DrB2 = Val(TxtD2.Text) + Thick
			R1 = Val(TxtD3.Text) + Thick
		End If

		' Angular step per division, e.g. S = 12 gives 0.5236 rad (30°).
		Theta1 = 2 * 3.14159265358979 / Sepa
		DD1 = DrA1 * Pai
		DD2 = DrB2 * Pai
		' The side line drops (Hight - DrA1/2) over a radial change of |R1 - DrB2|/2, and scaling
		' that slope by R1/2 gives A. For example, D1 = 500, D2 = 300, D3 = 600, H = 1000 and t =
		' 0 give 750 / 150 × 300 = 1500.
		A = (Hight - DrA1 / 2) / Math.Abs((R1 - DrB2) / 2) * (R1 / 2)

		'A = 補助線Sの交点
		'B = A-DrA1/2（Asinθ)

		'y=x*tanθA+Bが接線の式
		B = A - DrA1 / 2
		' With the example numbers, Theta2 = atan(300/1500) = 0.1974 rad and B = 1500 - 250 =
		' 1250.
		Theta2 = Math.Atan(R1 / 2 / A)

		Rs2 = DD2 / Sepa

		' RD2 is the inner radius of the branch sector. In the example (Flag = 1) it is (1500 +
		' 250 - 1000) / cos 0.1974 = 764.9.
		If Flag = 1 Then
			RD2 = (A + DrA1 / 2 - Hight) / Math.Cos(Theta2)
		Else
			RD2 = (A - DrA1 / 2 + Hight) / Math.Cos(Theta2)
		End If

		' Tenkaku is the sector angle, arc length over radius: DD2 = 300 × Pai ≈ 942.5, and 942.5
		' / 764.9 ≈ 1.232 rad (about 70.6°).
		Tenkaku = DD2 / RD2
		' For each point X, row 1 gets the polar angle Tenkaku·X/Sepa and the radius B2. Row 0
		' gets the arc length on the DrA1 circle, LENG, and the height, WIDE.
		For X = 0 To Sepa
			If Flag = 1 Then
				LENG(1, X) = Tenkaku / Sepa * X
				Alpha1 = Math.Abs(Math.Atan(R1 / 2 * Math.Sin(Theta1 * X) / A))
				R2 = (A + DrA1 / 2) * Math.Tan(Alpha1)
				' A1 is the larger root of (m²+1)u² - 2·R2·u + (R2² - r²) = 0, with m = tan(π/2 -
				' Alpha1) and r = DrA1/2, multiplied by m. If the Sqrt argument is negative, the
				' result is NaN and flows on into the tables.
				A1 = (2 * R2 + Math.Sqrt(4 * R2 ^ 2 - 4 * (Math.Tan(1.570796326794895 - Alpha1) ^ 2 + 1) * (R2 ^ 2 - (DrA1 / 2) ^ 2))) / (2 * (Math.Tan(1.570796326794895 - Alpha1) ^ 2 + 1)) * Math.Tan(1.570796326794895 - Alpha1)
				' At X = 0 in the example, Alpha1 = 0, R2 = 0 and A1 ≈ 250, so WIDE(1,0) = (1500 +
				' 250 - 250) / 0.9806 ≈ 1529.7.
				B2 = (A + DrA1 / 2 - A1) / Math.Cos(Theta2)
				WIDE(1, X) = B2
				B1 = (A + DrA1 / 2 - A1) * Math.Tan(Theta2)
				K3A = B1 * Math.Sin(Theta1 * X) / (DrA1 / 2)
				' Atan(k/Sqrt(1-k²)) equals Asin(k) for |k| < 1; beyond that the Sqrt gives NaN.
				' At X = 0, K3A = 0, so LENG(0,0) = 0.
				LENG(0, X) = Math.Atan(K3A / Math.Sqrt(-K3A * K3A + 1)) * DrA1 / 2
				K3B = (A + DrA1 / 2 - A1) * Math.Tan(Theta2)
				' At X = 0 in the example, K3B = 1500 × 0.2 = 300, so WIDE(0,0) = 300 - 300 = 0.
				K3B = R1 / 2 - K3B * Math.Cos(Theta1 * X)
				WIDE(0, X) = K3B

			Else
				LENG(1, X) = Tenkaku / Sepa * X
				Alpha1 = Math.Abs(Math.Atan(R1 / 2 * Math.Sin(Theta1 * X) / A))
				R2 = B * Math.Tan(Alpha1)
				' This branch takes the smaller root and multiplies by tan(π/2 + Alpha1).
				A1 = (2 * R2 - Math.Sqrt(4 * R2 ^ 2 - 4 * (Math.Tan(1.570796326794895 - Alpha1) ^ 2 + 1) * (R2 ^ 2 - (DrA1 / 2) ^ 2))) / (2 * (Math.Tan(1.570796326794895 - Alpha1) ^ 2 + 1)) * Math.Tan(1.570796326794895 + Alpha1)
				' At these points sin(Theta1·X) is 0, so Alpha1 is 0 and its tangent terms blow
				' up; A1 is pinned to the radius instead. With an odd Sepa, Sepa/2 is fractional
				' and the middle test never matches.
				If X = 0 Or X = (Sepa / 2) Or X = Sepa Then A1 = DrA1 / 2
				B2 = (B + A1) / Math.Cos(Theta2)
				WIDE(1, X) = B2
				B1 = (B + A1) * Math.Tan(Theta2)
				K3A = B1 * Math.Sin(Theta1 * X) / (DrA1 / 2)
				LENG(0, X) = Math.Atan(K3A / Math.Sqrt(-K3A * K3A + 1)) * DrA1 / 2
				K3B = (B + A1) * Math.Tan(Theta2)
				K3B = R1 / 2 - K3B * Math.Cos(Theta1 * X)
				WIDE(0, X) = K3B
			End If
		Next X

		'込み寸法
		For X = 0 To CShort(Sepa / 2 - 1)
			' Trapezoid rule over the first half of row 0: the step in LENG times the mean of the
			' two WIDE values. CShort(Sepa/2 - 1) is 5 for Sepa = 12; for Sepa = 13 it is 5.5,
			' which rounds to 6.
			Area1 = Area1 + (LENG(0, X + 1) - LENG(0, X)) * (WIDE(0, X) + (WIDE(0, X + 1) - WIDE(0, X)) / 2)
		Next X

		' The half is doubled for the symmetric side; the report drops the sign with Math.Abs.
		Area1 = -Area1 * 2

		Area = Area1
		' WeigthCalc works through the shared Area and Weigth fields, so Area must be set before
		' each call and Weigth read straight after.
		WeigthCalc()
		Weigth1 = Weigth

		'展開寸法
		For X = 0 To CShort(Sepa / 2 - 1)
			' The two terms add up to r1·r2·sin(Δ)/2, the triangle between the apex and two
			' neighbouring points, where Δ = Tenkaku/Sepa is the same for every step.
			Area2 = Area2 + ((WIDE(1, X + 1)) ^ 2 * (Math.Cos(LENG(1, X + 1) - LENG(1, X))) * Math.Sin(LENG(1, X + 1) - LENG(1, X))) / 2
			Area2 = Area2 + ((WIDE(1, X) - (WIDE(1, X + 1) * Math.Cos(LENG(1, X + 1) - LENG(1, X)))) * WIDE(1, X + 1) * Math.Sin(LENG(1, X + 1) - LENG(1, X))) / 2
		Next X

		' The doubled fan minus the sector inside RD2 leaves the band area. In the example that
		' sector is 764.9² × 1.232 / 2 ≈ 360,400 mm².
		Area2 = (Area2 * 2) - RD2 ^ 2 * Tenkaku / 2

		Area = Area2
		WeigthCalc()

		Weigth2 = Weigth

		'最大値(MAX)の検索
		For C = 0 To 1
			' Each running maximum starts from point 0 rather than zero, so rows with all-negative
			' values still give their true maximum.
			LENGXmax(C) = LENG(C, 0)
			WIDEXmax(C) = WIDE(C, 0)
			For X = 0 To Sepa
				If LENG(C, X) > LENGXmax(C) Then
					LENGXmax(C) = LENG(C, X)
				End If
				If WIDE(C, X) > WIDEXmax(C) Then
					WIDEXmax(C) = WIDE(C, X)
				End If
			Next X
		Next C

		' The scale Red is one hundredth of the larger drawing extent. Width is measured against
		' twice the branch maximum because the sector spans both sides of its apex. For example,
		' DD1 ≈ 1570.8 gives REDX ≈ 15.7.
		If DD1 > DD2 Then
			LENGXX = DD1
			REDX = DD1 / 100
		Else
			LENGXX = DD2
			REDX = DD2 / 100
		End If

		If WIDEXmax(0) > WIDEXmax(1) * 2 Then
			WIDEXX = WIDEXmax(0)
			REDY = WIDEXmax(0) / 100
		Else
			WIDEXX = WIDEXmax(1) * 2
			REDY = (WIDEXmax(1) * 2) / 100
		End If

		If REDX > REDY Then
            Red = REDX
		Else
            Red = REDY
		End If

		'端部展開図(Pk2 主管）
		II = 0
		' The main pattern is shifted right by DD1/2, so LENG = 0 lies on the centreline, and
		' every coordinate gets a 1-unit margin.
		For X = 0 To CShort(Sepa - 1)
			X1(II, X) = CSng(LENG(II, X) + DD1 / 2 + 1)
			Y1(II, X) = CSng(WIDE(II, X) + Ya(0) + 1)
			X2(II, X) = CSng(LENG(II, X + 1) + DD1 / 2 + 1)
			Y2(II, X) = CSng(WIDE(II, X + 1) + Ya(0) + 1)
		Next X

		' After the For loop X equals Sepa, so the centreline and the four edges of the DD1-wide
		' frame fill slots Sepa to Sepa+4.
		X1(II, X) = CSng(DD1 / 2 + 1)
		Y1(II, X) = 1
		X2(II, X) = CSng(DD1 / 2 + 1)
		Y2(II, X) = CSng(WIDEXmax(II) + Ya(0) * 2 + 1)

		X1(II, X + 1) = 1
		Y1(II, X + 1) = 1
		X2(II, X + 1) = CSng(DD1 + 1)
		Y2(II, X + 1) = 1

		X1(II, X + 2) = 1
		Y1(II, X + 2) = CSng(WIDEXmax(II) + Ya(0) * 2 + 1)
		X2(II, X + 2) = CSng(DD1 + 1)
		Y2(II, X + 2) = CSng(WIDEXmax(II) + Ya(0) * 2 + 1)

		X1(II, X + 3) = 1
		Y1(II, X + 3) = 1
		X2(II, X + 3) = 1
		Y2(II, X + 3) = CSng(WIDEXmax(II) + Ya(0) * 2 + 1)

		X1(II, X + 4) = CSng(DD1 + 1)
		Y1(II, X + 4) = 1
		X2(II, X + 4) = CSng(DD1 + 1)
		Y2(II, X + 4) = CSng(WIDEXmax(II) + Ya(0) * 2 + 1)

		'端部展開図（Pk2 枝管１）
		II = 1
		' The sector apex sits at (WIDEXmax(1)+1, WIDEXmax(1)+1), and the bounding box of the RD2
		' circle is placed around it so the whole fan stays in positive coordinates.
		Xa(0) = WIDEXmax(II) + 1 - RD2
		Ya(0) = WIDEXmax(II) + 1 - RD2
		W(0) = RD2 * 2
		H(0) = RD2 * 2
		Startangle(0) = 360
		' Tenkaku is converted to degrees and added to 360; for 1.232 rad that gives about 430.6.
		Sweepangle(0) = CSng(360 + Tenkaku * 180 / 3.14159265358979)

		X1(II, 0) = CSng(WIDEXmax(II) + 1)
		Y1(II, 0) = CSng(WIDEXmax(II) + 1)
		' When Flag is 1 the two straight sector edges run from the apex out to WIDE(1,Sepa);
		' otherwise they stop at radius RD2.
		If Flag = 1 Then
            X2(II, 0) = CSng(X1(II, 0) + WIDE(II, Sepa))
		Else
			X2(II, 0) = CSng(X1(II, 0) + RD2)
		End If
		Y2(II, 0) = Y1(II, 0)

		X1(II, 1) = CSng(WIDEXmax(II) + 1)
		Y1(II, 1) = CSng(WIDEXmax(II) + 1)
		If Flag = 1 Then
			X2(II, 1) = CSng(X1(II, 1) + (WIDE(II, Sepa)) * Math.Cos(Tenkaku))
			Y2(II, 1) = CSng(Y1(II, 1) + (WIDE(II, Sepa)) * Math.Sin(Tenkaku))
		Else
			X2(II, 1) = CSng(X1(II, 1) + RD2 * Math.Cos(Tenkaku))
			Y2(II, 1) = CSng(Y1(II, 1) + RD2 * Math.Sin(Tenkaku))
		End If

		For X = 0 To CShort(Sepa - 1)
			' Curve points are polar about the apex: radius WIDE(1,X) at angle LENG(1,X).
			X1(II, X + 2) = CSng(WIDEXmax(II) + 1 + WIDE(II, X) * Math.Cos(LENG(II, X)))
			Y1(II, X + 2) = CSng(WIDEXmax(II) + 1 + WIDE(II, X) * Math.Sin(LENG(II, X)))
			X2(II, X + 2) = CSng(WIDEXmax(II) + 1 + WIDE(II, X + 1) * Math.Cos(LENG(II, X + 1)))
			Y2(II, X + 2) = CSng(WIDEXmax(II) + 1 + WIDE(II, X + 1) * Math.Sin(LENG(II, X + 1)))
		Next X

		ArcCount = 0
		PicCount = 1
		LineCount = Sepa + 4

		' A NaN Area1 is reported as error 6.
		If Double.IsNaN(Area1) Then
			Err.Number = 6
			GoTo ErrE
		Else

			'展開データを残す。
			FileOpen(1, Pathf & "BANKIN.TMP", OpenMode.Output)
			PrintLine(1, TAB(20), "＊＊＊　円錐ト管展開データ　＊＊＊")
			PrintLine(1)
			' Print leaves the line open, so the following PrintLine puts the diameter-type suffix
			' on the same line.
			Print(1, TAB(20), "1.口径1（主管）mm          D1= " & TxtD1.Text)
			If RadioButton1.Checked = True Then
				PrintLine(1, "(外径)")
			Else
				PrintLine(1, "(内径)")
			End If

			Print(1, TAB(20), "2.口径2（枝管）mm          D2= " & TxtD2.Text)
			If RadioButton1.Checked = True Then
				PrintLine(1, "(外径)")
			Else
				PrintLine(1, "(内径)")
			End If
			Print(1, TAB(20), "3.口径3（枝管）mm          D3= " & TxtD3.Text)
			If RadioButton1.Checked = True Then
				PrintLine(1, "(外径)")
			Else
				PrintLine(1, "(内径)")
			End If
			PrintLine(1, TAB(20), "4.高さ mm                   H= " & TxtH.Text)
			PrintLine(1, TAB(20), "5.口径分割数                S= " & TxtS.Text)
			PrintLine(1, TAB(20), "6.板厚 mm                   t= " & TxtT.Text)

			' Areas are divided by 100 to print in cm² beside mm inputs, e.g. 360,400 becomes
			' 3604; weights are divided by 1000 for the kg label.
			PrintLine(1, TAB(20), "・D1開口展開面積 cm2　  Area1= " & Format(Math.Abs(Area1 / 100), "#######0"))
			PrintLine(1, TAB(20), "・部材質量 kg         Weigth1= " & Format(Weigth1 / 1000, "####0.##") & "(" & MateN & ")")

			PrintLine(1, TAB(20), "・D2展開面積 cm2        Area2= " & Format(Math.Abs(Area2 / 100), "#######0"))
			PrintLine(1, TAB(20), "・部材質量 kg         Weigth2= " & Format(Weigth2 / 1000, "####0.##") & "(" & MateN & ")")
			PrintLine(1)
			PrintLine(1, TAB(20), "＊＊　主管データ　＊＊")
			PrintLine(1)
			PrintLine(1, TAB(20), "・円周長 (mm)                  " & Format(DD1, "####0.0"))
			PrintLine(1, TAB(20), " No.", TAB(30), "X (mm) Y (mm)")
			PrintLine(1)

			For X = 0 To Sepa
				Print(1, TAB(20), Str(X))
				PrintLine(1, TAB(30), Format(LENG(0, X), "####0.0"), TAB(50), Format(WIDE(0, X), "####0.0"))
			Next X

			PrintLine(1)
			PrintLine(1, TAB(20), "＊＊　枝管データ　＊＊")
			PrintLine(1)
			PrintLine(1, TAB(20), "・展開半径　mm              R= " & Format(RD2, "#######0"))
			PrintLine(1, TAB(20), "・展開弦長さ　mm           AX= " & Format(Rs2, "#######0"))
			PrintLine(1, TAB(20), " No. RX (mm)")
			PrintLine(1)
			For X = 0 To Sepa
				Print(1, TAB(20), Str(X))
				PrintLine(1, TAB(30), TAB(50), Format(WIDE(1, X), "####0.0"))
			Next X

			FileClose(1)

			' CC = 1 is what lets Button3_Click go past its CC = 0 check.
			Call Print_C()
			CC = 1

			'MODに使用するデータを書き込む。
			FileOpen(1, Pathf & "SAVE.TMP", OpenMode.Output)
			PrintLine(1, "FTokan4")		  'フォームの名前
			PrintLine(1, 1)			  'アクティブボタン番号
			PrintLine(1, 6)			  'コントロール最大数
			If RadioButton1.Checked = True Then
				PrintLine(1, 1) '外径
				PrintLine(1, 0) '内径
			Else
				PrintLine(1, 0) '外径
				PrintLine(1, 1) '内径
			End If
			PrintLine(1, 0)			 'TxtD1コントロールインデックス
			PrintLine(1, TxtD1.Text)	 'TxtD1の内容
			PrintLine(1, 1)			 'TxtD2コントロールインデックス
			PrintLine(1, TxtD2.Text)	 'TxtD2の内容
			PrintLine(1, 2)			 'TxtD3コントロールインデックス
			PrintLine(1, TxtD3.Text) 'TxtD3の内容
			PrintLine(1, 3)			 'TxtHコントロールインデックス
			PrintLine(1, TxtH.Text) 'TxtHの内容
			PrintLine(1, 4)			 'TxtSコントロールインデックス
			PrintLine(1, TxtS.Text)	 'TxtSの内容
			PrintLine(1, 5)			 'TxtTコントロールインデックス
			PrintLine(1, TxtT.Text)	 'TxtTの内容
			FileClose(1)

			File_S = 1

			Exit Sub

		End If

ErrE:
		Call Err_Message(Err.Number)
		TxtD1.Focus()

	End Sub

	''' <summary>
	''' Writes the patterns as DXF from the tables Button1_Click left in the shared fields, adding a
	''' second outline offset by ToolPass.
	''' </summary>
	Private Sub Button3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button3.Click

		Dim XPos As Single
		Dim YPos As Single
        Dim A, B As Double
        Dim C, D As Double
        Dim Theta, Theta1, Theta2 As Double
        Dim Alpha As Double
        Dim ARC1 As Double
        Dim Arc2 As Double
        Dim ARC3 As Double
        Dim H, K As Double
        Dim R As Double
        Dim F As Double
        Dim G As Double
        Dim E As Double
        Dim X As Short
        On Error GoTo ErrE

		' DOut_Check sets Flagp; when it is 0 nothing is written.
		Call DOut_Check()

		If Flagp = 0 Then
			Exit Sub
		End If

		If CC = 0 Then '　最後に計算した？
			Call CalCheck()
			Exit Sub
		End If

		ReDim HLENG(1, Sepa)
		ReDim HWIDE(1, Sepa)
		ReDim Ac(1, Sepa)
		ReDim Bc(1, Sepa)

		' Unlike the on-screen data, the DXF main pattern is raised by 20 and its frame is 40
		' taller.
		Ya(0) = 20

		Call Start()

        '端部展開図　DXFファイルを開く
        II = 0
		Call DXF_Kaishi()

		Layer = "0-0"

			' Each segment is drawn, and DXF_Katamuki_1 leaves Aconst/Bconst. The code below uses
			' these as slope and intercept of a line y = Ac·x + Bc and intersects neighbouring
			' ones.
			For X = 0 To CShort(Sepa - 1)
				A = LENG(II, X) + DD1 / 2
				B = WIDE(II, X) + Ya(0)
				C = LENG(II, X + 1) + DD1 / 2
				D = WIDE(II, X + 1) + Ya(0)
                Call DXF_Line(Layer, A + 1, B + 1, C + 1, D + 1)
				Call DXF_Katamuki_1(A, B, C, D)
				Ac(II, X) = Aconst
				Bc(II, X) = Bconst
			Next X

			A = DD1 / 2
			B = 0
			C = DD1 / 2
			D = WIDEXmax(II) + Ya(0) * 2
            Call DXF_Line_d(Layer, A + 1, B + 1, C + 1, D + 1)

			A = 0
			B = 0
			C = DD1
			D = 0
            Call DXF_Line(Layer, A + 1, B + 1, C + 1, D + 1)

            A = 0
            B = WIDEXmax(II) + Ya(0) * 2
            C = DD1
            D = WIDEXmax(II) + Ya(0) * 2
            Call DXF_Line(Layer, A + 1, B + 1, C + 1, D + 1)

			A = 0
			B = 0
			C = 0
			D = WIDEXmax(II) + Ya(0) * 2
            Call DXF_Line(Layer, A + 1, B + 1, C + 1, D + 1)

			A = DD1
			B = 0
			C = DD1
			D = WIDEXmax(II) + Ya(0) * 2
			Call DXF_Line(Layer, A + 1, B + 1, C + 1, D + 1)

			HLENG(II, 0) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0))
			HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)

			For X = 0 To CShort(Sepa - 2)
				' Solving Ac(X)·x + Bc(X) = Ac(X+1)·x + Bc(X+1) gives x = (Bc(X+1) - Bc(X)) /
				' (Ac(X) - Ac(X+1)).
				HLENG(II, X + 1) = (Bc(II, X + 1) - Bc(II, X)) / (Ac(II, X) - Ac(II, X + 1))
				HWIDE(II, X + 1) = Ac(II, X) * HLENG(II, X + 1) + Bc(II, X)
			Next X

			HLENG(II, Sepa) = (Bc(II, 0) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Ac(II, 0))
            HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)

			'DXF出力
			For X = 0 To CShort(Sepa - 1)
				A = HLENG(II, X)
				B = HWIDE(II, X)
				C = HLENG(II, X + 1)
				D = HWIDE(II, X + 1)
				Call DXF_Line_p(Layer, A + 1, B + 1, C + 1, D + 1)
			Next X

			' The frame is pushed out by ToolPass on every side; for the top edge ToolPass is
			' added inside the call instead.
			A = -ToolPass
			B = -ToolPass
			C = DD1 + ToolPass
			D = -ToolPass
			Call DXF_Line_p(Layer, A + 1, B + 1, C + 1, D + 1)

			A = -ToolPass
			B = WIDEXmax(II) + Ya(0) * 2
			C = DD1 + ToolPass
			D = WIDEXmax(II) + Ya(0) * 2
			Call DXF_Line_p(Layer, A + 1, B + 1 + ToolPass, C + 1, D + 1 + ToolPass)

			A = -ToolPass
			B = -ToolPass
            C = -ToolPass
			D = WIDEXmax(II) + Ya(0) * 2 + ToolPass
            Call DXF_Line_p(Layer, A + 1, B + 1, C + 1, D + 1)

			A = DD1 + ToolPass
			B = -ToolPass
			C = DD1 + ToolPass
			D = WIDEXmax(II) + Ya(0) * 2 + ToolPass
            Call DXF_Line_p(Layer, A + 1, B + 1, C + 1, D + 1)
            '主管端部開先終り
            If Outp = 0 Then '全形状のとき
                'データ終了
                Call DXF_End()
                '次のデータスタート
                II = 1
                ' When Outp is 0, the main-pipe data is ended and a fresh DXF data set is started
                ' for the branch; otherwise both go into one.
                Call DXF_Kaishi()
            End If

            '枝管端部
            II = 1
			Layer = "0-1"

			WIDEXX = WIDEXX / 2

            ' The arc is centred at the apex with radius RD2 and ends at E, Tenkaku in degrees.
            ' Only the centre gets the +1 margin; radius and angles are passed as they are.
            A = 0
            B = 0
            C = RD2
            D = 0
            E = Tenkaku * 180 / 3.14159265358979
            Call DXF_Arc(Layer, A + 1, B + 1, C, D, E)

            A = 0
            B = 0
            C = RD2
            D = 0
            Call DXF_Line_d(Layer, A + 1, B + 1, C + 1, D + 1)

            ' The edge at angle 0 is dashed up to RD2 and solid from RD2 to WIDE(1,0); the edge at
            ' angle Tenkaku is built the same way.
            A = RD2
            B = 0
            C = WIDE(1, 0)
            D = 0
            Call DXF_Line(Layer, A + 1, B + 1, C + 1, D + 1)

            A = 0
            B = 0
            C = RD2 * Math.Cos(Tenkaku)
            D = RD2 * Math.Sin(Tenkaku)
            Call DXF_Line_d(Layer, A + 1, B + 1, C + 1, D + 1)

            ' The solid part of the Tenkaku edge starts where the dashed part ended.
            A = CDbl(C)
            B = CDbl(D)
            C = WIDE(1, Sepa) * Math.Cos(LENG(1, Sepa))
            D = WIDE(1, Sepa) * Math.Sin(LENG(1, Sepa))
            Call DXF_Line(Layer, A + 1, B + 1, C + 1, D + 1)

            For X = 0 To CShort(Sepa - 1)
                A = WIDE(1, X) * Math.Cos(LENG(1, X))
                B = WIDE(1, X) * Math.Sin(LENG(1, X))
                C = WIDE(1, X + 1) * Math.Cos(LENG(1, X + 1))
                D = WIDE(1, X + 1) * Math.Sin(LENG(1, X + 1))
				Call DXF_Line(Layer, A + 1, B + 1, C + 1, D + 1)
				If Flag = 1 Then
                Call DXF_Katamuki_2(A, B, C, D)
				Else
				Call DXF_Katamuki_1(A, B, C, D)
				End If
				' Ac and Bc row 1 now hold the branch segment lines, overwriting nothing from row
				' 0.
				Ac(1, X) = Aconst
				Bc(1, X) = Bconst
			Next X

				' The first vertex lies on the 0° edge moved to y = -ToolPass: Ac·x + Bc =
				' -ToolPass gives x = (Bc + ToolPass) / -Ac.
				HLENG(II, 0) = (Bc(II, 0) + ToolPass) / -Ac(II, 0)
				HWIDE(II, 0) = Ac(II, 0) * HLENG(II, 0) + Bc(II, 0)

                For X = 0 To CShort(Sepa - 2)
                    HLENG(II, X + 1) = (Bc(II, X + 1) - Bc(II, X)) / (Ac(II, X) - Ac(II, X + 1))
                    HWIDE(II, X + 1) = Ac(II, X) * HLENG(II, X + 1) + Bc(II, X)
                Next X

                ' The last vertex meets the edge at angle L = LENG(1,Sepa), moved sideways by
                ' ToolPass as y = tan(L)·x + ToolPass/cos(L); solving with the segment line gives
                ' this x.
                HLENG(II, Sepa) = (ToolPass / Math.Cos(LENG(1, Sepa)) - Bc(II, Sepa - 1)) / (Ac(II, Sepa - 1) - Math.Tan(LENG(1, Sepa)))
                HWIDE(II, Sepa) = Ac(II, Sepa - 1) * HLENG(II, Sepa) + Bc(II, Sepa - 1)

                For X = 0 To CShort(Sepa - 1)
                    A = HLENG(1, X)
                    B = HWIDE(1, X)
                    C = HLENG(1, X + 1)
                    D = HWIDE(1, X + 1)
                    Call DXF_Line_p(Layer, A + 1, B + 1, C + 1, D + 1)
                Next X

                '円弧データ
				If Flag = 1 Then
                ' When Flag is 1, the offset arc lies inside, with radius RD2 - ToolPass, and
                ' starts where y = -ToolPass meets it. If ToolPass were 5 and RD2 764.9, A ≈ 759.9
                ' and E ≈ -0.38°.
                A = Math.Sqrt((RD2 - ToolPass) ^ 2 - ToolPass ^ 2)
                B = -ToolPass
                C = HLENG(1, 0)
                D = B
                Call DXF_Line_p(Layer, A + 1, B + 1, C + 1, D + 1)

				E = -Math.Atan(ToolPass / A) * 180 / Pai

                ' The offset Tenkaku edge y = Acc·x + Bcc is put into x² + y² = R², which gives
                ' (1+Acc²)x² + 2·Acc·Bcc·x + Bcc² - R² = 0. The minus root is taken when the edge
                ' points to negative x.
                Acc = Math.Tan(Tenkaku)
                Bcc = ToolPass / Math.Cos(Tenkaku)

                If Tenkaku > (Pai / 2) And Tenkaku < (3 * Pai / 2) Then '第２〜３象限の条件
                    A = (-2 * Acc * Bcc - Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + (Acc ^ 2)) * ((Bcc ^ 2) - (RD2 - ToolPass) ^ 2))) / (2 * (1 + (Acc ^ 2)))
                Else
                    A = (-2 * Acc * Bcc + Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + (Acc ^ 2)) * ((Bcc ^ 2) - (RD2 - ToolPass) ^ 2))) / (2 * (1 + (Acc ^ 2)))
                End If
                B = Acc * A + Bcc
                C = HLENG(1, Sepa)
                D = HWIDE(1, Sepa)
                Call DXF_Line_p(Layer, A + 1, B + 1, C + 1, D + 1)
                H = 0
                K = 0
                R = RD2 - ToolPass

				Else

                ' When Flag is 0, the offset arc lies outside, with radius RD2 + ToolPass, and is
                ' built the same way.
                A = Math.Sqrt((RD2 + ToolPass) ^ 2 - ToolPass ^ 2)
                B = -ToolPass
                C = HLENG(1, 0)
                D = B
                Call DXF_Line_p(Layer, A + 1, B + 1, C + 1, D + 1)

				E = -Math.Atan(ToolPass / A) * 180 / Pai

                Acc = Math.Tan(Tenkaku)
                Bcc = ToolPass / Math.Cos(Tenkaku)

                If Tenkaku > (Pai / 2) And Tenkaku < (3 * Pai / 2) Then '第２〜３象限の条件
                    A = (-2 * Acc * Bcc - Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + (Acc ^ 2)) * ((Bcc ^ 2) - (RD2 + ToolPass) ^ 2))) / (2 * (1 + (Acc ^ 2)))
                Else
                    A = (-2 * Acc * Bcc + Math.Sqrt((2 * Acc * Bcc) ^ 2 - 4 * (1 + (Acc ^ 2)) * ((Bcc ^ 2) - (RD2 + ToolPass) ^ 2))) / (2 * (1 + (Acc ^ 2)))
                End If
                B = Acc * A + Bcc
                C = HLENG(1, Sepa)
                D = HWIDE(1, Sepa)
                Call DXF_Line_p(Layer, A + 1, B + 1, C + 1, D + 1)
                H = 0
                K = 0
                R = RD2 + ToolPass

				End If

				' Atan returns -90° to 90°; CInt(True) is -1, so the two terms add 180 when
				' Tenkaku is between Pai/2 and 1.5·Pai and 360 when above 1.5·Pai. For Tenkaku =
				' 1.232 neither applies.
				Alpha = CDbl(Math.Atan(B / A) * 180 / Pai) - CInt((((1.5 * Pai > Tenkaku) And (Tenkaku > (Pai / 2))))) * 180 - CInt((Tenkaku > 1.5 * Pai)) * 360

                Call DXF_Arc_p(Layer, H + 1, K + 1, R, E, Alpha)

            'データ終了
            Call DXF_End()
            ' DXF_End closes the current data before DXFKakidashi is called.
            Call DXFKakidashi()

ErrE:
            Call Err_Message(Err.Number)

	End Sub

	Private Sub FTokan4_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		PictureBox1.Image = System.Drawing.Image.FromFile(Path & "manual/tokan4.gif")
        ' TxtS and TxtT start from the shared defaults TxtSg and TxtTg.
        TxtS.Text = TxtSg
        TxtT.Text = TxtTg

    End Sub

    ''' <summary>
    ''' Each label hands its text box's TabIndex and text to Calc through Index and Cald;
    ''' FTokan4_Activated later writes Cald back, so TabIndex values 0–5 must follow its Select Case
    ''' order.
    ''' </summary>
    Private Sub Label1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label1.Click
        Index = TxtD1.TabIndex
        Cald = TxtD1.Text
        Call Calc()
    End Sub

    Private Sub Label2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label2.Click
        Index = TxtD2.TabIndex
        Cald = TxtD2.Text
        Call Calc()
    End Sub

    Private Sub Label6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label6.Click
        Index = TxtD3.TabIndex
        Cald = TxtD3.Text
        Call Calc()
    End Sub

    Private Sub Label3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label3.Click
        Index = TxtH.TabIndex
        Cald = TxtH.Text
        Call Calc()
    End Sub

    Private Sub Label7_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label7.Click
        Index = TxtS.TabIndex
        Cald = TxtS.Text
        Call Calc()
    End Sub

    Private Sub Label4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Label4.Click
        Index = TxtT.TabIndex
        Cald = TxtT.Text
        Call Calc()
    End Sub

    Private Sub FTokan4_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Select Case Index
            Case 0
                TxtD1.Text = Cald
                TxtD1.Focus()
            Case 1
                TxtD2.Text = Cald
				TxtD2.Focus()
			Case 2
				TxtD3.Text = Cald
				TxtD3.Focus()
            Case 3
                TxtH.Text = Cald
                TxtH.Focus()
            Case 4
                TxtS.Text = Cald
                TxtS.Focus()
            Case 5
                TxtT.Text = Cald
                TxtT.Focus()
			' Index 6 restores both radio buttons from Cald and Caldr.
			Case 6
				RadioButton1.Checked = CBool(Cald)
				RadioButton2.Checked = CBool(Caldr)
			End Select
        ' Cald and Index are cleared after each activation, so later activations leave the fields
        ' alone.
        Cald = "0"
        Index = 99
    End Sub

    Private Sub TxtS_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtS.LostFocus
        ' Each LostFocus handler passes its text through Go_Calc via the shared Atai and writes
        ' Atai back.
        Atai = TxtS.Text
        Call Go_Calc()
        TxtS.Text = Atai
        Scheck = Val(TxtS.Text)
        Call TxtS_Check()
        ' An S of zero, an empty one too, would divide by zero in Theta1, so the default TxtSg is restored.
        If Scheck = 0 Then
            TxtS.Focus()
            TxtS.Text = TxtSg
        End If
    End Sub

    Private Sub TxtD1_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtD1.LostFocus
        Atai = TxtD1.Text
        Call Go_Calc()
        TxtD1.Text = Atai
    End Sub

	Private Sub TxtD2_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtD2.LostFocus
		Atai = TxtD2.Text
		Call Go_Calc()
		TxtD2.Text = Atai
	End Sub

	Private Sub TxtD3_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtD3.LostFocus
		Atai = TxtD3.Text
		Call Go_Calc()
		TxtD3.Text = Atai
	End Sub

	Private Sub TxtH_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtH.LostFocus
		Atai = TxtH.Text
		Call Go_Calc()
		TxtH.Text = Atai
	End Sub

	Private Sub TxtT_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtT.LostFocus
		Atai = TxtT.Text
		Call Go_Calc()
		TxtT.Text = Atai
	End Sub

	Private Sub CheckBox1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1.CheckStateChanged
		' If D3_keisan raises an error, the box is unchecked and a message asks for values before
		' checking.
		On Error GoTo ERR_Renamed

		D3 = TxtD3.Text
		D3_keisan(TxtD1.Text, TxtD2.Text, TxtH.Text, TxtT.Text)
		TxtD3.Text = D3
		Exit Sub
ERR_Renamed:
		Beep()
		MsgBox("数値を入力してからチェックしてください。", MsgBoxStyle.Exclamation)
		CheckBox1.Checked = False
		TxtD1.Focus()
	End Sub

	''' <summary>
	''' Edits of D1, D2 and H recompute D3; a change to TxtT alone does not.
	''' </summary>
	Private Sub TxtD1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtD1.TextChanged

		D3 = TxtD3.Text
		D3_keisan(TxtD1.Text, TxtD2.Text, TxtH.Text, TxtT.Text)
		TxtD3.Text = D3

	End Sub

	Private Sub TxtD2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtD2.TextChanged

		D3 = TxtD3.Text
		D3_keisan(TxtD1.Text, TxtD2.Text, TxtH.Text, TxtT.Text)
		TxtD3.Text = D3

	End Sub

	Private Sub TxtH_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtH.TextChanged

		D3 = TxtD3.Text
		D3_keisan(TxtD1.Text, TxtD2.Text, TxtH.Text, TxtT.Text)
		TxtD3.Text = D3

	End Sub

	''' <summary>
	''' Inside this method TxtD1, TxtD2, TxtH and TxtT are the string parameters, not the controls
	''' they share names with. The result goes into the D3 field, and nothing is done unless
	''' CheckBox1 is checked.
	''' </summary>
	Friend Sub D3_keisan(ByVal TxtD1 As String, ByVal TxtD2 As String, ByVal TxtH As String, ByVal TxtT As String)

		Dim Ox3 As Double
		Dim K1 As Double
		Dim Theta As Double
		Dim Thazo As Double
		Dim OxK As Double
		Dim OxC As Double
		Dim kk11 As Double
		Dim kk22 As Double

		If CheckBox1.Checked = True Then

			If RadioButton1.Checked = True Then
				' kk11 and kk22 are the thickness-shifted D1 and D2; the result is shifted back by
				' one thickness at the end.
				kk11 = Val(TxtD1) - Val(TxtT)
				kk22 = Val(TxtD2) - Val(TxtT)
			Else
				kk11 = Val(TxtD1) + Val(TxtT)
				kk22 = Val(TxtD2) + Val(TxtT)
			End If

			If kk22 > kk11 Then
				' Int(x·10)/10 truncates to 0.1. For example, D1 = 500, D2 = 600, H = 1000 and t =
				' 0 give 100/1000 × 250 + 500 = 525.0.
				D3 = CStr(Int(((kk22 - kk11) / Val(TxtH) * kk11 / 2 + kk11) * 10) / 10)
			Else
				' Ox3 is the distance to (kk22/2, H), and Acos returns NaN if kk11/2 exceeds it.
				' For D1 = 500, D2 = 300, H = 1000: Ox3 ≈ 1011.2, K1 ≈ 0.1489, Theta ≈ 1.3210,
				' Thazo ≈ 0.1009.
				Ox3 = Math.Sqrt((kk22 / 2) ^ 2 + (Val(TxtH)) ^ 2)
				K1 = Math.Atan(kk22 / 2 / Val(TxtH))
				Theta = Math.Acos(kk11 / 2 / Ox3)
				Thazo = 1.570796326794895 - K1 - Theta
				OxK = kk11 / 2 * Math.Cos(Thazo) * 2
				OxC = Val(TxtH) - kk11 / 2 * Math.Sin(Thazo)
				' Continuing the example, OxK ≈ 497.5 and OxC ≈ 974.8, so D3 = 197.5 / 974.8 × 750
				' + 300 ≈ 451.9.
				D3 = CStr(Int(((OxK - kk22) / OxC * (Val(TxtH) - kk11 / 2) + kk22) * 10) / 10)
			End If
			If RadioButton1.Checked = True Then
				D3 = CStr(Val(D3) + Val(TxtT))
			Else
				D3 = CStr(Val(D3) - Val(TxtT))
			End If
			' Set only on the computing path, so the TxtD3 write that follows does not uncheck the
			' box.
			Flag_D3 = 1
		End If
	End Sub

	Private Sub TxtD3_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtD3.MouseMove
		MFlag = 2
		Call Go_Massage()
		TxtMassage.Text = Massage
	End Sub

	''' <summary>
	''' A TxtD3 change with Flag_D3 at 0 is a user edit and unchecks the box; the flag is cleared on
	''' every change, so only one computed write is exempt.
	''' </summary>
	Private Sub TxtD3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtD3.TextChanged
		If Flag_D3 = 0 Then
			CheckBox1.Checked = False
		End If
		Flag_D3 = 0
	End Sub

	''' <summary>
	''' The radio button changes the direction of the thickness shift, so D3 is recomputed.
	''' </summary>
	Private Sub RadioButton1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles RadioButton1.CheckedChanged

		D3 = TxtD3.Text
		D3_keisan(TxtD1.Text, TxtD2.Text, TxtH.Text, TxtT.Text)
		TxtD3.Text = D3

	End Sub

    ''' <summary>
    ''' MFlag selects the Go_Massage text: 9 for the form, 2 for text boxes, 1 for labels and 5 for
    ''' the picture.
    ''' </summary>
    Private Sub FTokan4_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

        MFlag = 9
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub TxtS_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtS.MouseMove

        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub TxtT_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtT.MouseMove

        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub Label1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label1.MouseMove

        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub Label2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label2.MouseMove

        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub Label3_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label3.MouseMove

        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub Label4_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label4.MouseMove

        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub Label6_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label6.MouseMove

        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub Label7_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Label7.MouseMove

        MFlag = 1
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub TxtH_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtH.MouseMove

        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub TxtD1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtD1.MouseMove

        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    Private Sub TxtD2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TxtD2.MouseMove

        MFlag = 2
        Call Go_Massage()
        TxtMassage.Text = Massage

	End Sub

    ''' <summary>
    ''' Builds a side-view sketch: a D1 circle plus two side lines that run from (±RL/2, Hight) to
    ''' (±RS/2, Rr/2) and are cut off where they meet the circle.
    ''' </summary>
    Private Sub KEIJYOU()

        Dim Rr As Double
        Dim RL As Double
        Dim RS As Double
        Dim Hight1 As Double
        Dim K As Double
		Dim BB As Double
		Dim BB4 As Double
        Dim ruto As Double

		' (RS - RL) is the divisor in both slopes below, so equal D2 and D3 are rejected.
		If Val(TxtD2.Text) = Val(TxtD3.Text) Then
			Err.Number = 7
			GoTo ERR_Renamed
		End If

		Call Fk.Hide()

		Rr = Val(TxtD1.Text)
		RL = Val(TxtD2.Text)
		RS = Val(TxtD3.Text)
		Hight = Val(TxtH.Text)

        ReDim X1(0, 4)
        ReDim X2(0, 4)
        ReDim Y1(0, 4)
        ReDim Y2(0, 4)

        ReDim Xa(0)
        ReDim Ya(0)
        ReDim W(0)
        ReDim H(0)
        ReDim Startangle(0)
        ReDim Sweepangle(0)

        ' Rr, RL and RS are the raw diameters with no thickness shift.
        Red = (Hight + Rr / 2) / 200

        ' The picture places the circle centre at (0.6·Rr, Hight1) with y pointing down; Rr = 500
        ' and H = 1000 put the centre at (300, 1050) and the top edge at y = 50.
        Hight1 = Hight + 0.1 * Rr

        Xa(0) = 0.1 * Rr
        Ya(0) = Hight1 - Rr / 2
        W(0) = Rr
        H(0) = Rr
        Startangle(0) = 0
        Sweepangle(0) = 360

		' A1, B1, A2 and B2 are not locals here, so these assignments write fields outside this
		' method.
		A1 = (Hight - Rr / 2) / ((RS - RL) / 2)
		B1 = Hight + RL / 2 * A1

		A2 = -(Hight - Rr / 2) / ((RS - RL) / 2)
		B2 = Hight - RL / 2 * A2

		' Putting y = A·x + B into x² + y² = (Rr/2)² gives K·x² + BB·x + BB4 = 0. ruto picks the
		' root sign from the slope sign, so each line keeps the intersection on its own side.
		K = 1 + A1 ^ 2
        BB = 2 * A1 * B1
		BB4 = B1 ^ 2 - (Rr / 2) ^ 2
		If A1 < 0 Then
			ruto = 1
		Else
			ruto = -1
		End If

		X1(0, 0) = CSng((-BB - ruto * Math.Sqrt(BB * BB - 4 * K * BB4)) / (2 * K))
		Y1(0, 0) = CSng(Math.Abs(A1 * X1(0, 0) + B1))
		' Side lines end at the top edge, y = Hight1 - Hight = 0.1·Rr; the intersection points are
		' then moved into picture coordinates by adding 0.6·Rr and flipping y.
		X2(0, 0) = CSng((0.6 * Rr) - (RL / 2))
		Y2(0, 0) = CSng(Hight1 - Hight)
		X1(0, 0) = CSng((0.6 * Rr) + (X1(0, 0)))
		Y1(0, 0) = CSng(Hight1 - Y1(0, 0))

        K = 1 + A2 ^ 2
        BB = 2 * A2 * B2
        BB4 = B2 ^ 2 - (Rr / 2) ^ 2
		If A2 < 0 Then
			ruto = 1
		Else
			ruto = -1
		End If

            X1(0, 1) = CSng((-BB - ruto * Math.Sqrt(BB * BB - 4 * K * BB4)) / (2 * K))
            Y1(0, 1) = CSng(Math.Abs(A2 * X1(0, 1) + B2))

            X2(0, 1) = CSng((0.6 * Rr) + ((RL / 2)))
            Y2(0, 1) = Y2(0, 0)
            X1(0, 1) = CSng((0.6 * Rr) + (X1(0, 1)))
            Y1(0, 1) = CSng(Hight1 - Y1(0, 1))

            X1(0, 2) = X2(0, 0)
            Y1(0, 2) = Y2(0, 0)
            X2(0, 2) = X2(0, 1)
            Y2(0, 2) = Y1(0, 2)

            ' A vertical centreline runs from 0.6·Rr below the circle centre up to y = 0.
            X1(0, 3) = CSng(0.6 * Rr)
            Y1(0, 3) = CSng(Hight1 + 0.6 * Rr)
            X2(0, 3) = CSng(0.6 * Rr)
            Y2(0, 3) = CSng(Y1(0, 2) - 0.1 * Rr)

            ' A horizontal line runs through the circle centre across 1.2·Rr.
            X1(0, 4) = 0
            Y1(0, 4) = CSng(Hight1)
            X2(0, 4) = CSng(1.2 * Rr)
            Y2(0, 4) = Y1(0, 4)

            ArcCount = 0
            DotCountr = 0
            PicCount = 0
            LineCount = 2
            DotCounts = 4
            Fk.Show()

            Exit Sub

ERR_Renamed:
        Call Err_Message(Err.Number)
        TxtD1.Focus()

    End Sub

    Private Sub PictureBox1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PictureBox1.Click
        Call KEIJYOU()
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove

        MFlag = 5
        Call Go_Massage()
        TxtMassage.Text = Massage

    End Sub

End Class
