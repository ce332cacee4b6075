''' <summary>
''' The common steps of the tests: the main window, the folders, the licence date and the
''' message boxes.
''' </summary>
Friend Module Helper
    Friend Main As FMain
    ' The texts of the message boxes that the last Osu answered.
    Friend Messages As New List(Of String)
    Friend FileToChoose As String
    Private Answered As Form
    Private Ayamari As New List(Of Exception)

    ''' <summary>
    ''' Opens a calculation form as its menu item does. Path is the build folder (ZUMEN.DAT,
    ''' INIT.DAT, manual/), Pathf a fresh folder for the .TMP files; the start reads the
    ''' settings.
    ''' </summary>
    Friend Function Hiraku(ByVal Name As String) As Form
        If Main Is Nothing Then
            Path = IO.Path.GetDirectoryName(New Uri(GetType(FMain).Assembly.CodeBase).LocalPath) & "/"
            Pathf = IO.Path.Combine(IO.Path.GetTempPath(), "bankin-tests") & "/"
            If IO.Directory.Exists(Pathf) Then IO.Directory.Delete(Pathf, True)
            IO.Directory.CreateDirectory(Pathf)
            ' An exception in a window's own events (a paint) is kept for the click that caused it.
            AddHandler Application.ThreadException, Sub(Sender, E) Ayamari.Add(E.Exception)
            Main = New FMain : Main.Show()
        End If
        For Each Menu As ToolStripMenuItem In Main.MenuStrip1.Items
            For Each Item As ToolStripItem In Menu.DropDownItems
                If Name.Equals(Item.Tag) Then
                    Item.PerformClick()
                    Return Saigo(Name)
                End If
            Next
        Next
        Return Nothing
    End Function

    ' The newest open form of that class.
    Friend Function Saigo(ByVal Name As String) As Form
        For I As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            If Application.OpenForms(I).GetType().Name = Name Then Return Application.OpenForms(I)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Clicks the button. A timer keeps firing inside each message box's loop: it keeps the
    ''' box's text in Messages and answers Yes (OK where that is the only button).
    ''' </summary>
    Friend Sub Osu(ByVal Button As Button)
        Kotaenagara(AddressOf Button.PerformClick)
    End Sub

    ' Chooses a menu item the same way; a file dialog is answered with FileToChoose.
    Friend Sub Erabu(ByVal Item As ToolStripMenuItem)
        Kotaenagara(AddressOf Item.PerformClick)
    End Sub

    Friend Sub Kotaenagara(ByVal Click As Action)
        Dim Timer As New Timer With {.Interval = 50}
        Messages.Clear() : Answered = Nothing : Ayamari.Clear()
        AddHandler Timer.Tick, AddressOf Kotaeru
        Timer.Start()
        Try
            Click()
        Finally
            Timer.Dispose()
            Application.DoEvents()
        End Try
        If Ayamari.Count > 0 Then Throw New Exception("exception in a window's event", Ayamari(0))
    End Sub

    ' The number that follows Title in the report, after spaces and an "=" where there is one.
    Friend Function Ato(ByVal Title As String) As Double
        Dim M = Text.RegularExpressions.Regex.Match(Report(), Text.RegularExpressions.Regex.Escape(Title) & "\s*=?\s*(-?[0-9.]+)")
        Assert.True(M.Success, Title & " is not in the report")
        Return Val(M.Groups(1).Value)
    End Function

    ' Moves the focus off the box, as a user does after typing into it.
    Friend Sub Hanareru(ByVal Box As Control)
        Kotaenagara(Sub() GetType(Control).GetMethod("OnLostFocus", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box, {EventArgs.Empty}))
    End Sub

    ' Clicks the form's picture, which shows the shape preview.
    Friend Sub Mieru(ByVal Picture As Control)
        Kotaenagara(Sub() GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Picture, {EventArgs.Empty}))
    End Sub

    ' Presses ﾃﾞｰﾀ出力 on a form with no calculation to put out: no DXF, CalCheck's message.
    Friend Sub Kotowarareru(ByVal F As Form)
        IO.File.Delete(Pathf & "BANKIN0.TMP")
        Assert.Throws(Of IO.FileNotFoundException)(Function() Shutsuryoku(F))
        Assert.Contains("計算されてないため出力しません。", Messages)
    End Sub

    Private Sub Kotaeru(ByVal sender As Object, ByVal e As EventArgs)
        For Each F As Form In Application.OpenForms
            If F.GetType().Name.Contains("MessageBox") Then
                For Each Member In F.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    If Member.FieldType Is GetType(String) AndAlso Member.GetValue(F) IsNot Nothing Then Messages.Add(Member.GetValue(F))
                Next
                F.DialogResult = DialogResult.Yes
                Exit Sub
            End If
        Next
        For Each F As Form In Application.OpenForms
            If F.GetType().FullName.Contains("CommonDialog") And F IsNot Answered Then
                ' A file dialog: types FileToChoose into its file name box and presses its button
                ' once this tick is over, so that a question it asks is answered by the next.
                Dim Dialog = Field(F, "owner")
                Field(Dialog, "fileNameComboBox").Text = FileToChoose
                F.BeginInvoke(New Action(AddressOf Field(Dialog, "openSaveButton").PerformClick))
                Answered = F
            End If
        Next
    End Sub

    Private Function Field(ByVal Owner As Object, ByVal Name As String) As Object
        Dim T As Type = Owner.GetType()
        Do While T.GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) Is Nothing
            T = T.BaseType
        Loop
        Return T.GetField(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Owner)
    End Function

    ''' <summary>
    ''' Presses 計算; Shutsuryoku then presses ﾃﾞｰﾀ出力 behind the licence check, which lets a
    ''' test pass by setting Kigen, the time until which output is allowed, and returns the DXF.
    ''' </summary>
    Friend Sub Keisan(ByVal F As Form)
        Osu(F.Controls.Find("Button1", True)(0))
    End Sub

    Friend Function Shutsuryoku(ByVal F As Form) As String
        Kigen = Now.AddHours(1)
        Try
            Osu(F.Controls.Find("Button3", True)(0))
        Finally
            Kigen = Nothing
        End Try
        Return IO.File.ReadAllText(Pathf & "BANKIN0.TMP")
    End Function

    ' The text of BANKIN.TMP, the report of the last 計算.
    Friend Function Report() As String
        Return IO.File.ReadAllText(Pathf & "BANKIN.TMP")
    End Function

    ' The number after "Name=" in the report.
    Friend Function Suuchi(ByVal Name As String) As Double
        Dim M = Text.RegularExpressions.Regex.Match(Report(), "\s" & Name & "=\s*(-?[0-9.]+)")
        Assert.True(M.Success, Name & " is not in the report")
        Return Val(M.Groups(1).Value)
    End Function

    ''' <summary>
    ''' The numbers after the row key No on the first such row below the report line that
    ''' holds Title.
    ''' </summary>
    Friend Function Gyou(ByVal Title As String, ByVal No As String) As Double()
        Dim Lines() As String = Report().Split(CChar(vbLf))
        Dim I As Integer = Array.FindIndex(Lines, Function(L) L.Contains(Title))
        Assert.True(I >= 0, Title & " is not in the report")
        For I = I + 1 To Lines.Length - 1
            Dim Words() As String = Lines(I).Split(New Char() {" "c, CChar(vbCr)}, StringSplitOptions.RemoveEmptyEntries)
            If Words.Length > 1 AndAlso Words(0) = No Then Return Words.Skip(1).Select(Function(W) Val(W)).ToArray()
        Next
        Throw New Xunit.Sdk.XunitException("row " & No & " is not under " & Title)
    End Function

    ' The length of a line that runs Run across and Rise up.
    Friend Function Slant(ByVal Run As Double, ByVal Rise As Double) As Double
        Return Math.Sqrt(Run ^ 2 + Rise ^ 2)
    End Function

    ''' <summary>
    ''' The surface that joins a half circle of radius R1 round (X1, 0) at height 0 to one of
    ''' radius R2 round (X2, 0) at height H, point to point at equal angles: fine triangles.
    ''' </summary>
    Friend Function HalfCone(ByVal R1 As Double, ByVal X1 As Double, ByVal R2 As Double, ByVal X2 As Double, ByVal H As Double) As Double
        Dim Point = Function(R As Double, X As Double, Z As Double, A As Double) New Double() {X + R * Math.Cos(A), R * Math.Sin(A), Z}
        Dim Triangle = Function(P() As Double, Q() As Double, S() As Double)
                           Dim U() As Double = {Q(0) - P(0), Q(1) - P(1), Q(2) - P(2)}, V() As Double = {S(0) - P(0), S(1) - P(1), S(2) - P(2)}
                           Return Math.Sqrt((U(1) * V(2) - U(2) * V(1)) ^ 2 + (U(2) * V(0) - U(0) * V(2)) ^ 2 + (U(0) * V(1) - U(1) * V(0)) ^ 2) / 2
                       End Function
        HalfCone = 0
        For I As Integer = 0 To 719
            Dim A As Double = Math.PI * (I / 720 - 0.5), B As Double = A + Math.PI / 720
            HalfCone += Triangle(Point(R1, X1, 0, A), Point(R2, X2, H, A), Point(R1, X1, 0, B)) + Triangle(Point(R2, X2, H, A), Point(R2, X2, H, B), Point(R1, X1, 0, B))
        Next
    End Function

    ' The number of entities of that kind in the DXF, of that line type where one is given.
    Friend Function Kazu(ByVal Dxf As String, ByVal Entity As String, Optional ByVal LineType As String = "") As Integer
        Dim Count As Integer = 0
        For Each M As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(Dxf, "\r\n" & Entity & "\r\n  8\r\n[^\r]*\r\n(  6\r\n([^\r]*)\r\n)*")
            If LineType = "" OrElse M.Groups(2).Captures.Cast(Of Text.RegularExpressions.Capture).Any(Function(C) C.Value = LineType) Then Count += 1
        Next
        Return Count
    End Function
End Module
