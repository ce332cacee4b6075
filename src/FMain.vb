''' <summary>
''' The main window. Its menus open the calculation forms by their titles; ファイル holds 開く, 保存,
''' 設定 and 終了.
''' </summary>
Public Class FMain
    ' Menu, class name and title of each calculation form.
    Private ReadOnly Keisan(,) As String = {
        {"円錐", "FEnen1", "円円錐_１"}, {"円錐", "FEnen2", "円円錐_2"}, {"円錐", "FEnen3", "円円錐_3"},
        {"円錐", "FEnen4", "円円錐_4"}, {"円錐", "FEnen5", "円円錐_5"}, {"円錐", "FEnen6", "円錐斜断"},
        {"円錐", "FEnen7", "ﾉｽﾞﾙ付円錐_1"}, {"円錐", "FEnen8", "ﾉｽﾞﾙ付円錐_2"}, {"円錐", "FEnen9", "ﾉｽﾞﾙ付円錐_3"},
        {"円錐", "FEnen10", "ﾉｽﾞﾙ付円錐_4"}, {"円錐", "FEnen13", "ﾉｽﾞﾙ付円錐_5"}, {"円錐", "FEnen14", "ﾉｽﾞﾙ付円錐_6"},
        {"円錐", "FEnen11", "円筒円錐"}, {"円錐", "FEnen12", "ベルマウス_1"}, {"円錐", "FEnen15", "ベルマウス_2"},
        {"円筒", "FEnhei1", "円筒平板_1"}, {"円筒", "FEnhei2", "円筒平板_2"}, {"円筒", "FEnkaku", "円筒角錐"},
        {"円筒", "FEntoni1", "円筒二片_1"}, {"円筒", "FEntoni2", "円筒二片_2"}, {"円筒", "FIento1", "異径円筒連結_1"},
        {"円筒", "FIento2", "異径円筒連結_2"}, {"円筒", "FKagami", "ﾉｽﾞﾙ付鏡板"},
        {"エルボ", "FEbi1", "海老管_S"}, {"エルボ", "FEbi2", "海老管_R"}, {"エルボ", "FErupai", "エルボに交わる円筒"},
        {"エルボ", "FErupai1", "エルボに交わる円筒(芯ズレ)"}, {"エルボ", "FErupai2", "円筒に交わるエルボ"},
        {"エルボ", "FErupai3", "エルボに交わる円筒(傾斜）"}, {"エルボ", "FKakuer", "角エルボ"},
        {"分岐", "FFutama1", "二又管_1"}, {"分岐", "FFutama2", "二又管_2"}, {"分岐", "FFutama3", "二又角_1"},
        {"分岐", "FFutama4", "二又角_2"}, {"分岐", "FTokan1", "ト管_1"}, {"分岐", "FTokan2", "ト管_1補強付"}, {"分岐", "FTokan6", "丸角ト管"}, {"分岐", "FTokan11", "カド柱"}, {"分岐", "FTokan3", "ト管_2"},
        {"分岐", "FTokan4", "円錐ト管"}, {"分岐", "FTokan5", "ト管角丸"}, {"分岐", "FKkan", "Ｋ管"}, {"分岐", "FYkan", "Ｙ管"},
        {"角", "FKakuda", "角ダクト"}, {"角", "FKakuensui", "角筒円錐"}, {"角", "FKakuma1", "角丸_1"},
        {"角", "FKakuma2", "角丸_2"}, {"角", "FKakuma3", "角丸_3"}, {"角", "FKakuma6", "角丸_4"}, {"角", "FKakuma5", "角丸_5"},
        {"角", "FKakuma4", "角丸面取"}, {"角", "FKakusu1", "台形台"}, {"角", "FKakusu2", "台形台面取り"},
        {"角", "FKakusu3", "台形台斜断"}, {"角", "FKakusu4", "台形台ヒネリ"},
        {"その他", "FSessen1", "接線投入_丸"}, {"その他", "FSessen2", "接線投入_角"},
        {"その他", "FSukurr", "スクリュー羽根（ﾚｼﾞｭｰｽ）"}, {"その他", "FSukurs", "スクリュー羽根（ｽﾄﾚｰﾄ）"}}

    Private Sub FMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' No registration exists: MPW is a value that no Password can equal, and Kigen stays
        ' unset, so DOut_Check refuses data output.
        MPW = Guid.NewGuid().ToString()
        Fi.Init_Read()
        For I As Short = 0 To Keisan.GetUpperBound(0)
            If Not MenuStrip1.Items.ContainsKey(Keisan(I, 0)) Then
                MenuStrip1.Items.Add(New ToolStripMenuItem(Keisan(I, 0)) With {.Name = Keisan(I, 0)})
            End If
            Dim Item As New ToolStripMenuItem(Keisan(I, 2)) With {.Tag = Keisan(I, 1)}
            AddHandler Item.Click, AddressOf Keisan_Click
            CType(MenuStrip1.Items(Keisan(I, 0)), ToolStripMenuItem).DropDownItems.Add(Item)
        Next I
    End Sub

    Private Sub Keisan_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        OpenForm(sender.Tag)
    End Sub

    ''' <summary>
    ''' Creates and shows the calculation form of that class name, not yet calculated (CC = 0);
    ''' Nothing when no menu names it.
    ''' </summary>
    Friend Function OpenForm(ByVal Name As String) As Form
        For I As Short = 0 To Keisan.GetUpperBound(0)
            If Keisan(I, 1) = Name Then
                OpenForm = Activator.CreateInstance(Type.GetType("bankin." & Name))
                CC = 0
                OpenForm.Show()
                Exit Function
            End If
        Next I
        OpenForm = Nothing
    End Function

    Private Sub SaveMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveMenu.Click
        If File_S <> 1 Then
            MsgBox("保存するデータがありません。計算してから保存して下さい。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then FileCopy(Pathf & "SAVE.TMP", SaveFileDialog1.FileName)
    End Sub

    ''' <summary>
    ''' Opens the form that a saved file names and feeds it the saved values one at a time
    ''' through its own Activated handler: a box with Index = its TabIndex and Cald = its text,
    ''' radio group k with Index = nT + k and its flags in Cald, Caldr (and Caldrr); the pairs
    ''' run to the end of the file.
    ''' </summary>
    Private Sub OpenMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenMenu.Click
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        Dim Lines As New List(Of String)
        FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input)
        Do While Not EOF(1)
            Lines.Add(Trim(LineInput(1)))
        Loop
        FileClose(1)
        Dim F As Form = Nothing
        If Lines.Count > 2 Then F = OpenForm(Lines(0))
        If F Is Nothing Then
            MsgBox("計算フォームのデータではありません。", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Dim nR As Short = Val(Lines(1)), nT As Short = Val(Lines(2)), R As Short = 0
        ' Each group holds the flags of its buttons: the form's radio buttons shared among nR.
        Do While F.Controls.Find("RadioButton" & (R + 1), True).Length > 0
            R = R + 1
        Loop
        Dim Flags As Short = If(nR = 0, 0, R \ nR)
        For K As Short = 0 To nR - 1
            Index = nT + K : Cald = Lines(3 + K * Flags) : Caldr = Lines(4 + K * Flags)
            If Flags > 2 Then Caldrr = Lines(5 + K * Flags)
            Kasseika(F)
        Next K
        For K As Short = 3 + nR * Flags To Lines.Count - 2 Step 2
            Index = Val(Lines(K)) : Cald = Lines(K + 1)
            Kasseika(F)
        Next K
    End Sub

    Private Sub InitMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InitMenu.Click
        Fi.Show()
    End Sub

    Private Sub ExitMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExitMenu.Click
        Me.Close()
    End Sub

    Private Sub FMain_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Temp_Del()
    End Sub
End Class
