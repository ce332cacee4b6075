''' <summary>
''' Shows the DXF of the last data output (DXFKakidashi with Outp_d 0). ComboBox1 picks among its
''' files BANKIN0.TMP, BANKIN1.TMP... (one a part when Outp is 0), and 保存 copies the shown one
''' to a .dxf file, since Temp_Del deletes the .TMP files.
''' </summary>
Public Class FDrive

    Private Sub FDrive_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        Dim C As Byte = 0
        ComboBox1.Items.Clear()
        ' Every output starts with BANKIN0.TMP; a numbered file older than it is left from an
        ' earlier output.
        Do While FileIO.FileSystem.FileExists(Pathf & "BANKIN" & C & ".TMP")
            If FileDateTime(Pathf & "BANKIN" & C & ".TMP") < FileDateTime(Pathf & "BANKIN0.TMP") Then Exit Do
            ComboBox1.Items.Add("BANKIN" & C & ".TMP") : C = C + 1
        Loop
        If C > 0 Then ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        DxfOut(ComboBox1.SelectedIndex)
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If ComboBox1.SelectedIndex < 0 Then Exit Sub
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            FileCopy(Pathf & ComboBox1.Text, SaveFileDialog1.FileName)
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Me.Hide()
    End Sub

    Private Sub FDrive_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True : Me.Hide()
    End Sub
End Class
