<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FKakuma6
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FKakuma6))
        Me.RadioButton2 = New System.Windows.Forms.RadioButton
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.Label8 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.TxtJ = New System.Windows.Forms.TextBox
        Me.TxtD = New System.Windows.Forms.TextBox
        Me.TxtY2 = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.TxtS = New System.Windows.Forms.TextBox
        Me.TxtT = New System.Windows.Forms.TextBox
        Me.TxtY1 = New System.Windows.Forms.TextBox
        Me.TxtX2 = New System.Windows.Forms.TextBox
        Me.TxtX1 = New System.Windows.Forms.TextBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.TxtH = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.TxtMassage = New System.Windows.Forms.TextBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadioButton2
        '
        Me.RadioButton2.Location = New System.Drawing.Point(70, 10)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(55, 18)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "内径"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(15, 10)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(55, 18)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "外径"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(40, 257)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 16)
        Me.Label8.TabIndex = 128
        Me.Label8.Text = "径寸法基準"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RadioButton2)
        Me.GroupBox1.Controls.Add(Me.RadioButton1)
        Me.GroupBox1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(156, 247)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(128, 32)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(27, 172)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(123, 16)
        Me.Label6.TabIndex = 126
        Me.Label6.Text = "・中心軸長さJmm"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(40, 121)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 16)
        Me.Label10.TabIndex = 125
        Me.Label10.Text = "口　　径  Dmm"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(40, 97)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 16)
        Me.Label11.TabIndex = 124
        Me.Label11.Text = "幅　　　 Y2mm"
        '
        'TxtJ
        '
        Me.TxtJ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtJ.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtJ.Location = New System.Drawing.Point(156, 172)
        Me.TxtJ.Name = "TxtJ"
        Me.TxtJ.Size = New System.Drawing.Size(128, 21)
        Me.TxtJ.TabIndex = 6
        Me.TxtJ.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtD
        '
        Me.TxtD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtD.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtD.Location = New System.Drawing.Point(156, 121)
        Me.TxtD.Name = "TxtD"
        Me.TxtD.Size = New System.Drawing.Size(128, 21)
        Me.TxtD.TabIndex = 4
        Me.TxtD.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtY2
        '
        Me.TxtY2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtY2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtY2.Location = New System.Drawing.Point(156, 97)
        Me.TxtY2.Name = "TxtY2"
        Me.TxtY2.Size = New System.Drawing.Size(128, 21)
        Me.TxtY2.TabIndex = 3
        Me.TxtY2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(40, 199)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 16)
        Me.Label7.TabIndex = 123
        Me.Label7.Text = "口径分割数 S"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(40, 223)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 16)
        Me.Label4.TabIndex = 122
        Me.Label4.Text = "板　　厚  tmm"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(40, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 16)
        Me.Label3.TabIndex = 121
        Me.Label3.Text = "幅　　　 Y1mm"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(40, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 16)
        Me.Label2.TabIndex = 120
        Me.Label2.Text = "幅　　　 X2mm"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(40, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 16)
        Me.Label1.TabIndex = 119
        Me.Label1.Text = "幅　　　 X1mm"
        '
        'TxtS
        '
        Me.TxtS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtS.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtS.Location = New System.Drawing.Point(156, 199)
        Me.TxtS.Name = "TxtS"
        Me.TxtS.Size = New System.Drawing.Size(128, 21)
        Me.TxtS.TabIndex = 7
        Me.TxtS.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtT
        '
        Me.TxtT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtT.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtT.Location = New System.Drawing.Point(156, 223)
        Me.TxtT.Name = "TxtT"
        Me.TxtT.Size = New System.Drawing.Size(128, 21)
        Me.TxtT.TabIndex = 8
        Me.TxtT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtY1
        '
        Me.TxtY1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtY1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtY1.Location = New System.Drawing.Point(156, 73)
        Me.TxtY1.Name = "TxtY1"
        Me.TxtY1.Size = New System.Drawing.Size(128, 21)
        Me.TxtY1.TabIndex = 2
        Me.TxtY1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtX2
        '
        Me.TxtX2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtX2.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtX2.Location = New System.Drawing.Point(156, 49)
        Me.TxtX2.Name = "TxtX2"
        Me.TxtX2.Size = New System.Drawing.Size(128, 21)
        Me.TxtX2.TabIndex = 1
        Me.TxtX2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TxtX1
        '
        Me.TxtX1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtX1.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtX1.Location = New System.Drawing.Point(156, 25)
        Me.TxtX1.Name = "TxtX1"
        Me.TxtX1.Size = New System.Drawing.Size(128, 21)
        Me.TxtX1.TabIndex = 0
        Me.TxtX1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(300, 105)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(238, 147)
        Me.PictureBox1.TabIndex = 118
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
        Me.Button4.TabIndex = 12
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
        Me.Button3.TabIndex = 11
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
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "計算"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Fuchsia
        Me.Label5.Location = New System.Drawing.Point(153, 291)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(337, 14)
        Me.Label5.TabIndex = 129
        Me.Label5.Text = "・丸面が丸中心と角中心を結んだ線に直角に位置する形状"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(26, 148)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 16)
        Me.Label9.TabIndex = 131
        Me.Label9.Text = "・高　　さ  Hmm"
        '
        'TxtH
        '
        Me.TxtH.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtH.Font = New System.Drawing.Font("ＭＳ ゴシック", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TxtH.Location = New System.Drawing.Point(156, 148)
        Me.TxtH.Name = "TxtH"
        Me.TxtH.Size = New System.Drawing.Size(128, 21)
        Me.TxtH.TabIndex = 5
        Me.TxtH.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.SystemColors.Info
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.Location = New System.Drawing.Point(22, 144)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(266, 52)
        Me.Label12.TabIndex = 132
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(11, 158)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(22, 14)
        Me.Label13.TabIndex = 133
        Me.Label13.Text = "Or"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.DarkOrange
        Me.Label14.Location = New System.Drawing.Point(40, 300)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(52, 14)
        Me.Label14.TabIndex = 135
        Me.Label14.Text = "[NOTE]"
        '
        'TxtMassage
        '
        Me.TxtMassage.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.TxtMassage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMassage.ForeColor = System.Drawing.Color.DarkOrange
        Me.TxtMassage.Location = New System.Drawing.Point(43, 317)
        Me.TxtMassage.Multiline = True
        Me.TxtMassage.Name = "TxtMassage"
        Me.TxtMassage.Size = New System.Drawing.Size(481, 28)
        Me.TxtMassage.TabIndex = 134
        Me.TxtMassage.TabStop = False
        '
        'FKakuma6
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(552, 358)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.TxtMassage)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtH)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.TxtJ)
        Me.Controls.Add(Me.TxtD)
        Me.Controls.Add(Me.TxtY2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtS)
        Me.Controls.Add(Me.TxtT)
        Me.Controls.Add(Me.TxtY1)
        Me.Controls.Add(Me.TxtX2)
        Me.Controls.Add(Me.TxtX1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label12)
        Me.Font = New System.Drawing.Font("MS UI Gothic", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(40, 100)
        Me.MaximizeBox = False
        Me.Name = "FKakuma6"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "角丸_4"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TxtJ As System.Windows.Forms.TextBox
    Friend WithEvents TxtD As System.Windows.Forms.TextBox
    Friend WithEvents TxtY2 As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtS As System.Windows.Forms.TextBox
    Friend WithEvents TxtT As System.Windows.Forms.TextBox
    Friend WithEvents TxtY1 As System.Windows.Forms.TextBox
    Friend WithEvents TxtX2 As System.Windows.Forms.TextBox
    Friend WithEvents TxtX1 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TxtH As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TxtMassage As System.Windows.Forms.TextBox
End Class
