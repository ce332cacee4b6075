Public Class DxfTests
    <Fact>
    Public Sub DriveShowsEachFileOfTheOutputAndSavesIt()
        Dim F As FEnen11 = Hiraku("FEnen11")
        F.TxtD1.Text = "100" : F.TxtD2.Text = "200" : F.TxtH.Text = "150" : F.TxtX.Text = "20" : F.TxtY.Text = "20"
        Keisan(F)
        Outp = 0
        Try
            Shutsuryoku(F)
        Finally
            Outp = -1
        End Try
        ' Outp 0 puts the cylinder and the cone in two files; the drive lists both.
        Assert.True(Fd.Visible)
        Assert.Equal({"BANKIN0.TMP", "BANKIN1.TMP"}, Fd.ComboBox1.Items.Cast(Of String))
        Fd.ComboBox1.SelectedIndex = 1
        Dim Dxf As String = IO.File.ReadAllText(Pathf & "BANKIN1.TMP")
        Assert.Equal(Dxf.Replace(vbCr, ""), Fd.RichTextBox1.Text.Replace(vbCr, ""))
        FileToChoose = Pathf & "kata.dxf"
        Osu(Fd.Button1)
        Assert.Equal(Dxf, IO.File.ReadAllText(Pathf & "kata.dxf"))
        Fd.Close()
        Assert.False(Fd.Visible)
        F.Close()
    End Sub

    <Fact>
    Public Sub ConverterRunsOnTheOutput()
        Dim F As FEnen2 = Hiraku("FEnen2")
        F.TxtD1.Text = "100" : F.TxtD2.Text = "200" : F.TxtH.Text = "150" : F.TxtX.Text = "20" : F.TxtT.Text = "4.5"
        Keisan(F)
        ' The data folder takes the company's and product's names, which may hold a space.
        Dim Moto As String = Pathf
        Pathf = Moto & "bankin data/" : IO.Directory.CreateDirectory(Pathf)
        Outp_d = -1
        Try
            Dim Dxf As String = Shutsuryoku(F)
            ' The program waited: the converter's report of BANKIN0.TMP is there.
            Dim Lines As Integer = Text.RegularExpressions.Regex.Matches(Dxf, "\r\nLINE\r\n").Count
            Dim Kekka As String = IO.File.ReadAllText(Pathf & "BANKIN0.txt")
            Assert.Contains("BANKIN0.TMP", Kekka)
            Assert.Contains("thickness: 4.5", Kekka)
            Assert.Contains("LINE: " & Lines, Kekka)
        Finally
            Outp_d = 0 : Pathf = Moto
        End Try
        F.Close()
    End Sub
End Class
