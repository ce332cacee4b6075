<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSukurr
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FSukurr))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtP = New System.Windows.Forms.TextBox()
        Me.TxtDi2 = New System.Windows.Forms.TextBox()
        Me.TxtDi1 = New System.Windows.Forms.TextBox()
        Me.TxtDo2 = New System.Windows.Forms.TextBox()
        Me.TxtDo1 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtN = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtT = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtMassage = New System.Windows.Forms.TextBox()
        Me.TxtS = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(332, 97)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(192, 132)
        Me.PictureBox1.TabIndex = 73
        Me.PictureBox1.TabStop = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button4.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button4.Location = New System.Drawing.Point(436, 57)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(88, 24)
        Me.Button4.TabIndex = 10
        Me.Button4.Text = "閉じる"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button3.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button3.Location = New System.Drawing.Point(436, 25)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(88, 24)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "ﾃﾞｰﾀ出力"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.Button1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Button1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(340, 25)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(88, 24)
        Me.Button1.TabIndex = 7
        Me.Button1.Text = "計算"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(40, 121)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 16)
        Me.Label7.TabIndex = 68
        Me.Label7.Text = "ピッチ    Pmm"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(40, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 16)
        Me.Label4.TabIndex = 66
        Me.Label4.Text = "軸　　径 d2mm"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(40, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 16)
        Me.Label3.TabIndex = 65
        Me.Label3.Text = "軸　　径 d1mm"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(40, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 16)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "外　　径 D2mm"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 16)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "外　　径 D1mm"
        '
        'TxtP
        '
        Me.TxtP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtP.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtP.Location = New System.Drawing.Point(156, 121)
        Me.TxtP.Name = "TxtP"
        Me.TxtP.Size = New System.Drawing.Size(128, 21)
        Me.TxtP.TabIndex = 4
        Me.TxtP.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtDi2
        '
        Me.TxtDi2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDi2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtDi2.Location = New System.Drawing.Point(156, 97)
        Me.TxtDi2.Name = "TxtDi2"
        Me.TxtDi2.Size = New System.Drawing.Size(128, 21)
        Me.TxtDi2.TabIndex = 3
        Me.TxtDi2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtDi1
        '
        Me.TxtDi1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDi1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtDi1.Location = New System.Drawing.Point(156, 73)
        Me.TxtDi1.Name = "TxtDi1"
        Me.TxtDi1.Size = New System.Drawing.Size(128, 21)
        Me.TxtDi1.TabIndex = 2
        Me.TxtDi1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtDo2
        '
        Me.TxtDo2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDo2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtDo2.Location = New System.Drawing.Point(156, 49)
        Me.TxtDo2.Name = "TxtDo2"
        Me.TxtDo2.Size = New System.Drawing.Size(128, 21)
        Me.TxtDo2.TabIndex = 1
        Me.TxtDo2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtDo1
        '
        Me.TxtDo1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDo1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtDo1.Location = New System.Drawing.Point(156, 25)
        Me.TxtDo1.Name = "TxtDo1"
        Me.TxtDo1.Size = New System.Drawing.Size(128, 21)
        Me.TxtDo1.TabIndex = 0
        Me.TxtDo1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(40, 145)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 16)
        Me.Label5.TabIndex = 75
        Me.Label5.Text = "ピッチ数  N"
        '
        'TxtN
        '
        Me.TxtN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtN.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtN.Location = New System.Drawing.Point(156, 145)
        Me.TxtN.Name = "TxtN"
        Me.TxtN.Size = New System.Drawing.Size(128, 21)
        Me.TxtN.TabIndex = 5
        Me.TxtN.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(40, 199)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 16)
        Me.Label6.TabIndex = 77
        Me.Label6.Text = "板　　厚  Tmm"
        Me.Label6.Visible = False
        '
        'TxtT
        '
        Me.TxtT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtT.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtT.Location = New System.Drawing.Point(156, 199)
        Me.TxtT.Name = "TxtT"
        Me.TxtT.Size = New System.Drawing.Size(128, 21)
        Me.TxtT.TabIndex = 6
        Me.TxtT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TxtT.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.DarkOrange
        Me.Label8.Location = New System.Drawing.Point(40, 230)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 14)
        Me.Label8.TabIndex = 96
        Me.Label8.Text = "[NOTE]"
        '
        'TxtMassage
        '
        Me.TxtMassage.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TxtMassage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMassage.ForeColor = System.Drawing.Color.DarkOrange
        Me.TxtMassage.Location = New System.Drawing.Point(43, 247)
        Me.TxtMassage.Name = "TxtMassage"
        Me.TxtMassage.Size = New System.Drawing.Size(481, 14)
        Me.TxtMassage.TabIndex = 95
        Me.TxtMassage.TabStop = False
        '
        'TxtS
        '
        Me.TxtS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtS.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtS.Location = New System.Drawing.Point(156, 172)
        Me.TxtS.Name = "TxtS"
        Me.TxtS.Size = New System.Drawing.Size(128, 21)
        Me.TxtS.TabIndex = 6
        Me.TxtS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(40, 175)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 16)
        Me.Label9.TabIndex = 98
        Me.Label9.Text = "展開分割数 S" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'FSukurr
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(557, 270)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtS)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TxtMassage)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxtT)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TxtN)
        Me.Controls.Add(Me.TxtP)
        Me.Controls.Add(Me.TxtDi2)
        Me.Controls.Add(Me.TxtDi1)
        Me.Controls.Add(Me.TxtDo2)
        Me.Controls.Add(Me.TxtDo1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(40, 100)
        Me.MaximizeBox = False
        Me.Name = "FSukurr"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "スクリュー羽根（ﾚｼﾞｭｰｽ）"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtDo2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtDo1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtP As System.Windows.Forms.TextBox
    Friend WithEvents TxtDi2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtDi1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtN As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtMassage As System.Windows.Forms.TextBox
    Friend WithEvents TxtS As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtT As System.Windows.Forms.TextBox
End Class
