Partial Class Form2
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'フォームが Dispose されるときに Dispose をオーバーライドしてコンポーネント一覧をクリーンアップします。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    '----------------------------------------------------------------
    'Windows フォーム デザイナで必要です
    '----------------------------------------------------------------
    Friend WithEvents Frm2Button1 As System.Windows.Forms.Button
    Friend WithEvents Frm2Button2 As System.Windows.Forms.Button
    Friend WithEvents Frm2TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    '----------------------------------------------------------------
    'Windows フォーム デザイナを使用して変更します
    'コード エディタを使用しないでください
    '----------------------------------------------------------------
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form2))
        Me.Frm2TextBox1 = New System.Windows.Forms.TextBox()
        Me.Frm2Button1 = New System.Windows.Forms.Button()
        Me.Frm2Button2 = New System.Windows.Forms.Button()
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.SuspendLayout()
        '
        'Frm2TextBox1
        '
        Me.Frm2TextBox1.Location = New System.Drawing.Point(8, 8)
        Me.Frm2TextBox1.Name = "Frm2TextBox1"
        Me.Frm2TextBox1.Size = New System.Drawing.Size(208, 21)
        Me.Frm2TextBox1.TabIndex = 2
        '
        'Frm2Button1
        '
        Me.Frm2Button1.Location = New System.Drawing.Point(24, 32)
        Me.Frm2Button1.Name = "Frm2Button1"
        Me.Frm2Button1.Size = New System.Drawing.Size(64, 32)
        Me.Frm2Button1.TabIndex = 1
        Me.Frm2Button1.Text = "OK"
        '
        'Frm2Button2
        '
        Me.Frm2Button2.Location = New System.Drawing.Point(136, 32)
        Me.Frm2Button2.Name = "Frm2Button2"
        Me.Frm2Button2.Size = New System.Drawing.Size(56, 32)
        Me.Frm2Button2.TabIndex = 0
        Me.Frm2Button2.Text = "Cancel"
        '
        'InputPanel1
        '
        Me.InputPanel1.Enabled = True
        '
        'Form2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(224, 72)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frm2Button2)
        Me.Controls.Add(Me.Frm2Button1)
        Me.Controls.Add(Me.Frm2TextBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu1
        Me.MinimizeBox = False
        Me.Name = "Form2"
        Me.Text = "入力画面"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
