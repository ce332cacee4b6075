''' <summary>
''' Changes the settings through the settings window, as a user does. It then checks that a
''' calculation form opened afterwards takes S and T, that the report's material and weight and the
''' DXF follow the other choices, and that a new FMain reads the settings back. Each test keeps the
''' text of INIT.DAT from the build folder, then in Finally writes it back and has Fi reread it, so
''' later tests start from the shipped settings.
''' </summary>
Public Class SettingsTests
    ' Sets the values in the settings window, as a user does, and presses OK.
    Private Sub Settei(ByVal S As String, ByVal T As String, ByVal P As String, ByVal Sus As Boolean, ByVal Nagasa As Boolean)
        Erabu(Main.InitMenu)
        Assert.True(Fi.Visible)
        Fi.TxtS.Text = S : Fi.TxtT.Text = T : Fi.TxtP.Text = P
        If Sus Then Fi.RadioButton2.Checked = True Else Fi.RadioButton1.Checked = True
        Fi.CheckBox2.Checked = Nagasa
        Osu(Fi.Button1)
        Assert.False(Fi.Visible)
    End Sub

    Private Function Cone() As FEnen1
        Dim F As FEnen1 = Hiraku("FEnen1")
        F.TxtD1.Text = "100" : F.TxtD2.Text = "200" : F.TxtH.Text = "150"
        Return F
    End Function

    <Fact>
    Public Sub AChangedSettingReachesTheFormsAndTheirOutput()
        ' Hiraku sets Path and creates Main on first use, and both are needed before INIT.DAT is
        ' read and the menu item is chosen.
        Hiraku("FEnen1").Close()
        Dim Shipped As String = IO.File.ReadAllText(Path & "INIT.DAT")
        Try
            Settei("24", "2", "5", True, True)
            Dim F As FEnen1 = Cone()
            Assert.Equal({"24", "2"}, {F.TxtS.Text, F.TxtT.Text})
            Keisan(F)
            ' ｽﾃﾝ weighs 7.93 g/cm3: the weight in kg from the area in cm2 and t = 2 mm.
            Assert.Contains("(ｽﾃﾝ)", Report())
            ' For an Area of 1000 cm² this gives 7.93 × 1000 × 0.2 / 1000 = 1.586 kg, compared to
            ' one decimal place.
            Assert.Equal(7.93 * Suuchi("Area") * 0.2 / 1000, Suuchi("Weigth"), 1)
            Dim Dxf As String = Shutsuryoku(F)
            Assert.Contains(vbCrLf & "0-1" & vbCrLf, Dxf)
            ' The four lines of the two straight edges carry their lengths.
            Assert.Equal(4, Text.RegularExpressions.Regex.Matches(Dxf, "\r\nTEXT\r\n").Count)
            F.Close()

            ' For 鉄 with t = 3 mm the weight uses 7.85 g/cm3 and 0.3 cm, and the DXF loses the 0-1
            ' line and every TEXT entity.
            Settei("16", "3", "0", False, False)
            F = Cone()
            Keisan(F)
            Assert.Contains("(鉄)", Report())
            Assert.Equal(7.85 * Suuchi("Area") * 0.3 / 1000, Suuchi("Weigth"), 1)
            Dxf = Shutsuryoku(F)
            Assert.DoesNotContain(vbCrLf & "0-1" & vbCrLf, Dxf)
            Assert.DoesNotContain(vbCrLf & "TEXT" & vbCrLf, Dxf)
            F.Close()
        Finally
            IO.File.WriteAllText(Path & "INIT.DAT", Shipped)
            Fi.Init_Read()
        End Try
    End Sub

    <Fact>
    Public Sub TheStartReadsTheSettingsBack()
        Hiraku("FEnen1").Close()
        Dim Shipped As String = IO.File.ReadAllText(Path & "INIT.DAT")
        Try
            Settei("32", "4.5", "2", True, True)
            ' Empties the globals, so the values checked below can only come from the new window's
            ' start.
            TxtSg = "" : TxtTg = "" : ToolPass = 0 : Material = 0 : Outp_s = 0
            Dim Start As New FMain
            Start.Show()
            Assert.Equal({"32", "4.5"}, {TxtSg, TxtTg})
            Assert.Equal(2, ToolPass)
            Assert.Equal(-2, Material)
            Assert.Equal(-1, Outp_s)
            Start.Dispose()
        Finally
            IO.File.WriteAllText(Path & "INIT.DAT", Shipped)
            Fi.Init_Read()
        End Try
    End Sub
End Class
