<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FKakuda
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FKakuda))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtS = New System.Windows.Forms.TextBox
        Me.TxtB2 = New System.Windows.Forms.TextBox
        Me.TxtA2 = New System.Windows.Forms.TextBox
        Me.TxtB1 = New System.Windows.Forms.TextBox
        Me.TxtA1 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtD = New System.Windows.Forms.TextBox
        Me.TxtC = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TxtMassage = New System.Windows.Forms.TextBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(316, 97)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(228, 188)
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
        Me.Label7.Location = New System.Drawing.Point(40, 169)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 16)
        Me.Label7.TabIndex = 68
        Me.Label7.Text = "展開分割数 S"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(40, 97)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 16)
        Me.Label4.TabIndex = 66
        Me.Label4.Text = "口　　径 B2mm"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(40, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 16)
        Me.Label3.TabIndex = 65
        Me.Label3.Text = "口　　径 A2mm"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(40, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 16)
        Me.Label2.TabIndex = 64
        Me.Label2.Text = "口　　径 B1mm"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 16)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "口　　径 A1mm"
        '
        'TxtS
        '
        Me.TxtS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtS.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtS.Location = New System.Drawing.Point(156, 169)
        Me.TxtS.Name = "TxtS"
        Me.TxtS.Size = New System.Drawing.Size(128, 21)
        Me.TxtS.TabIndex = 6
        Me.TxtS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtB2
        '
        Me.TxtB2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtB2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtB2.Location = New System.Drawing.Point(156, 97)
        Me.TxtB2.Name = "TxtB2"
        Me.TxtB2.Size = New System.Drawing.Size(128, 21)
        Me.TxtB2.TabIndex = 3
        Me.TxtB2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtA2
        '
        Me.TxtA2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtA2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtA2.Location = New System.Drawing.Point(156, 73)
        Me.TxtA2.Name = "TxtA2"
        Me.TxtA2.Size = New System.Drawing.Size(128, 21)
        Me.TxtA2.TabIndex = 2
        Me.TxtA2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtB1
        '
        Me.TxtB1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtB1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtB1.Location = New System.Drawing.Point(156, 49)
        Me.TxtB1.Name = "TxtB1"
        Me.TxtB1.Size = New System.Drawing.Size(128, 21)
        Me.TxtB1.TabIndex = 1
        Me.TxtB1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtA1
        '
        Me.TxtA1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtA1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtA1.Location = New System.Drawing.Point(156, 25)
        Me.TxtA1.Name = "TxtA1"
        Me.TxtA1.Size = New System.Drawing.Size(128, 21)
        Me.TxtA1.TabIndex = 0
        Me.TxtA1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(40, 145)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 16)
        Me.Label5.TabIndex = 77
        Me.Label5.Text = "寸　　法  Dmm"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(40, 121)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 16)
        Me.Label6.TabIndex = 76
        Me.Label6.Text = "寸　　法  Cmm"
        '
        'TxtD
        '
        Me.TxtD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtD.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtD.Location = New System.Drawing.Point(156, 145)
        Me.TxtD.Name = "TxtD"
        Me.TxtD.Size = New System.Drawing.Size(128, 21)
        Me.TxtD.TabIndex = 5
        Me.TxtD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtC
        '
        Me.TxtC.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtC.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtC.Location = New System.Drawing.Point(156, 121)
        Me.TxtC.Name = "TxtC"
        Me.TxtC.Size = New System.Drawing.Size(128, 21)
        Me.TxtC.TabIndex = 4
        Me.TxtC.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.DarkOrange
        Me.Label8.Location = New System.Drawing.Point(40, 278)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(52, 14)
        Me.Label8.TabIndex = 95
        Me.Label8.Text = "[NOTE]"
        '
        'TxtMassage
        '
        Me.TxtMassage.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TxtMassage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMassage.ForeColor = System.Drawing.Color.DarkOrange
        Me.TxtMassage.Location = New System.Drawing.Point(43, 295)
        Me.TxtMassage.Name = "TxtMassage"
        Me.TxtMassage.Size = New System.Drawing.Size(481, 14)
        Me.TxtMassage.TabIndex = 94
        Me.TxtMassage.TabStop = False
        '
        'FKakuda
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(557, 320)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TxtMassage)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxtD)
        Me.Controls.Add(Me.TxtC)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtS)
        Me.Controls.Add(Me.TxtB2)
        Me.Controls.Add(Me.TxtA2)
        Me.Controls.Add(Me.TxtB1)
        Me.Controls.Add(Me.TxtA1)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(40, 100)
        Me.MaximizeBox = False
        Me.Name = "FKakuda"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "角ダクト"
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
    Friend WithEvents TxtS As System.Windows.Forms.TextBox
    Friend WithEvents TxtB2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtA2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtB1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtA1 As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TxtD As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtMassage As System.Windows.Forms.TextBox
    Friend WithEvents TxtC As System.Windows.Forms.TextBox
End Class
