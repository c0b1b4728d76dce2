<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Bt_SP = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Txb_SS = New System.Windows.Forms.TextBox()
        Me.Bt_SS = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Bt_oA = New System.Windows.Forms.Button()
        Me.Bt_oB = New System.Windows.Forms.Button()
        Me.Bt_iA = New System.Windows.Forms.Button()
        Me.Bt_iB = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Bt_RS = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Bt_SP
        '
        Me.Bt_SP.Location = New System.Drawing.Point(27, 22)
        Me.Bt_SP.Name = "Bt_SP"
        Me.Bt_SP.Size = New System.Drawing.Size(130, 60)
        Me.Bt_SP.TabIndex = 0
        Me.Bt_SP.Text = "通　信" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "【接続(緑)/停止(赤)】"
        Me.Bt_SP.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(27, 90)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(130, 20)
        Me.ComboBox1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Txb_SS)
        Me.Panel1.Controls.Add(Me.Bt_SS)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Bt_SP)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(368, 120)
        Me.Panel1.TabIndex = 2
        '
        'Txb_SS
        '
        Me.Txb_SS.ForeColor = System.Drawing.Color.Red
        Me.Txb_SS.Location = New System.Drawing.Point(211, 90)
        Me.Txb_SS.Name = "Txb_SS"
        Me.Txb_SS.Size = New System.Drawing.Size(130, 19)
        Me.Txb_SS.TabIndex = 5
        Me.Txb_SS.Text = "通信停止中"
        Me.Txb_SS.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Bt_SS
        '
        Me.Bt_SS.Location = New System.Drawing.Point(211, 22)
        Me.Bt_SS.Name = "Bt_SS"
        Me.Bt_SS.Size = New System.Drawing.Size(130, 60)
        Me.Bt_SS.TabIndex = 4
        Me.Bt_SS.Text = "システム" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "【運用(緑)/停止(赤)】"
        Me.Bt_SS.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(235, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(83, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "② システム設定"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(53, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "① 通信設定"
        '
        'Bt_oA
        '
        Me.Bt_oA.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Bt_oA.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Bt_oA.Location = New System.Drawing.Point(30, 30)
        Me.Bt_oA.Name = "Bt_oA"
        Me.Bt_oA.Size = New System.Drawing.Size(120, 60)
        Me.Bt_oA.TabIndex = 0
        Me.Bt_oA.Text = "出力 A"
        Me.Bt_oA.UseVisualStyleBackColor = False
        '
        'Bt_oB
        '
        Me.Bt_oB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Bt_oB.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Bt_oB.Location = New System.Drawing.Point(30, 100)
        Me.Bt_oB.Name = "Bt_oB"
        Me.Bt_oB.Size = New System.Drawing.Size(120, 60)
        Me.Bt_oB.TabIndex = 0
        Me.Bt_oB.Text = "出力 B"
        Me.Bt_oB.UseVisualStyleBackColor = False
        '
        'Bt_iA
        '
        Me.Bt_iA.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Bt_iA.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Bt_iA.Location = New System.Drawing.Point(30, 30)
        Me.Bt_iA.Name = "Bt_iA"
        Me.Bt_iA.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Bt_iA.Size = New System.Drawing.Size(120, 60)
        Me.Bt_iA.TabIndex = 0
        Me.Bt_iA.Text = "入力 A"
        Me.Bt_iA.UseVisualStyleBackColor = False
        '
        'Bt_iB
        '
        Me.Bt_iB.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Bt_iB.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Bt_iB.Location = New System.Drawing.Point(30, 100)
        Me.Bt_iB.Name = "Bt_iB"
        Me.Bt_iB.Size = New System.Drawing.Size(120, 60)
        Me.Bt_iB.TabIndex = 0
        Me.Bt_iB.Text = "入力 B"
        Me.Bt_iB.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Controls.Add(Me.ComboBox2)
        Me.Panel2.Location = New System.Drawing.Point(0, 268)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(0, 0)
        Me.Panel2.TabIndex = 2
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(29, 15)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(120, 60)
        Me.Button6.TabIndex = 0
        Me.Button6.Text = "Button1"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(29, 88)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(120, 20)
        Me.ComboBox2.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.Bt_oB)
        Me.Panel3.Controls.Add(Me.Bt_oA)
        Me.Panel3.Location = New System.Drawing.Point(200, 140)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(180, 210)
        Me.Panel3.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(3, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(175, 12)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "基板へ出力【ON(緑)/OFF(グレー)】"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel4.Controls.Add(Me.Bt_RS)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.Bt_iA)
        Me.Panel4.Controls.Add(Me.Bt_iB)
        Me.Panel4.Location = New System.Drawing.Point(12, 140)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(180, 210)
        Me.Panel4.TabIndex = 4
        '
        'Bt_RS
        '
        Me.Bt_RS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Bt_RS.Location = New System.Drawing.Point(30, 170)
        Me.Bt_RS.Name = "Bt_RS"
        Me.Bt_RS.Size = New System.Drawing.Size(120, 30)
        Me.Bt_RS.TabIndex = 4
        Me.Bt_RS.Text = "リセット"
        Me.Bt_RS.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(17, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(147, 12)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "基板から入力【ON(赤 点滅)】"
        '
        'SerialPort1
        '
        '
        'Timer1
        '
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel6.Location = New System.Drawing.Point(341, 199)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(0, 0)
        Me.Panel6.TabIndex = 6
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Panel5.Location = New System.Drawing.Point(341, 133)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(0, 0)
        Me.Panel5.TabIndex = 6
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 400
        '
        'Timer3
        '
        Me.Timer3.Interval = 20
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 359)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(273, 12)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "電子工作サイト 【http://demo-site.example/】"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 377)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel4)
        Me.Name = "Form1"
        Me.Text = "RS485通信"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Bt_SP As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Bt_oA As System.Windows.Forms.Button
    Friend WithEvents Bt_oB As System.Windows.Forms.Button
    Friend WithEvents Bt_iA As System.Windows.Forms.Button
    Friend WithEvents Bt_iB As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Bt_RS As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Bt_SS As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Txb_SS As System.Windows.Forms.TextBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
