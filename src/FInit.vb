''' <summary>
''' Settings: TxtSg and TxtTg (the S and t that every form's Load puts in TxtS and TxtT),
''' ToolPass (the offset of the cut lines on layer 0-1, 0 for none), Material (-1 鉄, -2 ｽﾃﾝ,
''' -3 銅), Color (the DXF colour number), Outp (0 puts each part in its own DXF), Outp_s (-1
''' labels each line with its length) and Outp_d (0 shows the DXF in Fd, else convert.exe runs).
''' They are kept in INIT.DAT beside ZUMEN.DAT, one a line in that order, and read at start.
''' </summary>
Public Class FInit

    Public Sub Init_Read()
        FileOpen(1, Path & "INIT.DAT", OpenMode.Input)
        Input(1, TxtSg) : Input(1, TxtTg) : Input(1, ToolPass) : Input(1, Material)
        Input(1, Color) : Input(1, Outp) : Input(1, Outp_s) : Input(1, Outp_d)
        FileClose(1)
    End Sub

    Private Sub FInit_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        TxtS.Text = TxtSg : TxtT.Text = TxtTg : TxtP.Text = ToolPass : TxtColor.Text = Color
        RadioButton1.Checked = (Material = -1) : RadioButton2.Checked = (Material = -2) : RadioButton3.Checked = (Material = -3)
        CheckBox1.Checked = (Outp <> 0) : CheckBox2.Checked = (Outp_s <> 0) : CheckBox3.Checked = (Outp_d <> 0)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        TxtSg = TxtS.Text : TxtTg = TxtT.Text : ToolPass = Val(TxtP.Text) : Color = Val(TxtColor.Text)
        If RadioButton1.Checked Then Material = -1
        If RadioButton2.Checked Then Material = -2
        If RadioButton3.Checked Then Material = -3
        ' True is -1: a checked box gives -1, an empty one 0.
        Outp = CheckBox1.Checked : Outp_s = CheckBox2.Checked : Outp_d = CheckBox3.Checked
        FileOpen(1, Path & "INIT.DAT", OpenMode.Output)
        PrintLine(1, TxtSg) : PrintLine(1, TxtTg) : PrintLine(1, ToolPass) : PrintLine(1, Material)
        PrintLine(1, Color) : PrintLine(1, Outp) : PrintLine(1, Outp_s) : PrintLine(1, Outp_d)
        FileClose(1)
        Me.Hide()
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Hide()
    End Sub

    Private Sub FInit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True : Me.Hide()
    End Sub
End Class
