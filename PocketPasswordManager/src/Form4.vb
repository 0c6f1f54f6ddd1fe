''' <summary>
''' The login that user_data_load shows (key_code_input = False): the user name and password must equal
''' user_name and pass_name. With key_code_input = True, as Form1_Load shows it for encrypted files, it
''' asks for the KeyCode and sets key_code. Quitting sets ApliExite and ends the program.
''' </summary>
Public Class Form4
    Inherits System.Windows.Forms.Form

    Friend WithEvents Frm4Label1 As System.Windows.Forms.Label
    Friend WithEvents Frm4Label2 As System.Windows.Forms.Label
    Friend WithEvents Frm4TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Frm4TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Frm4Button1 As System.Windows.Forms.Button
    Friend WithEvents Frm4Button2 As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Frm4Label1 = New System.Windows.Forms.Label
        Me.Frm4Label2 = New System.Windows.Forms.Label
        Me.Frm4TextBox1 = New System.Windows.Forms.TextBox
        Me.Frm4TextBox2 = New System.Windows.Forms.TextBox
        Me.Frm4Button1 = New System.Windows.Forms.Button
        Me.Frm4Button2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Frm4Label1.Location = New System.Drawing.Point(8, 11)
        Me.Frm4Label1.Size = New System.Drawing.Size(72, 20)
        Me.Frm4Label1.Text = "ユーザ名"
        Me.Frm4TextBox1.Location = New System.Drawing.Point(80, 8)
        Me.Frm4TextBox1.Name = "Frm4TextBox1"
        Me.Frm4TextBox1.Size = New System.Drawing.Size(136, 21)
        Me.Frm4Label2.Location = New System.Drawing.Point(8, 39)
        Me.Frm4Label2.Size = New System.Drawing.Size(72, 20)
        Me.Frm4Label2.Text = "パスワード"
        Me.Frm4TextBox2.Location = New System.Drawing.Point(80, 36)
        Me.Frm4TextBox2.Name = "Frm4TextBox2"
        Me.Frm4TextBox2.PasswordChar = "*"c
        Me.Frm4TextBox2.Size = New System.Drawing.Size(136, 21)
        Me.Frm4Button1.Location = New System.Drawing.Point(24, 68)
        Me.Frm4Button1.Name = "Frm4Button1"
        Me.Frm4Button1.Size = New System.Drawing.Size(72, 28)
        Me.Frm4Button1.Text = "OK"
        Me.Frm4Button2.Location = New System.Drawing.Point(128, 68)
        Me.Frm4Button2.Name = "Frm4Button2"
        Me.Frm4Button2.Size = New System.Drawing.Size(72, 28)
        Me.Frm4Button2.Text = "終了"
        Me.AcceptButton = Me.Frm4Button1
        Me.ClientSize = New System.Drawing.Size(224, 104)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frm4Label1)
        Me.Controls.Add(Me.Frm4TextBox1)
        Me.Controls.Add(Me.Frm4Label2)
        Me.Controls.Add(Me.Frm4TextBox2)
        Me.Controls.Add(Me.Frm4Button1)
        Me.Controls.Add(Me.Frm4Button2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ログイン"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' key_code_input is read only here and on OK, so it must be set before the form is shown;
    ''' KeyCode mode hides the user name row and reuses the masked box.
    ''' </summary>
    Private Sub Form4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If key_code_input Then
            Me.Text = "KeyCode入力"
            Frm4Label1.Visible = False
            Frm4TextBox1.Visible = False
            Frm4Label2.Text = "KeyCode"
        End If
    End Sub

    Private Sub Frm4Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm4Button1.Click
        ' The KeyCode is only checked for being non-empty here; an empty one keeps the form open.
        If key_code_input Then
            If Frm4TextBox2.Text = "" Then
                MsgBox("KeyCodeを入力して下さい。", MsgBoxStyle.Exclamation, "入力エラー")
                Exit Sub
            End If
            key_code = Frm4TextBox2.Text
            Me.Close()
        ElseIf Frm4TextBox1.Text = "" Or Frm4TextBox2.Text = "" Then
            MsgBox("ユーザ名とパスワードを入力して下さい。", MsgBoxStyle.Exclamation, "入力エラー")
        ElseIf Frm4TextBox1.Text = user_name And Frm4TextBox2.Text = pass_name Then
            Me.Close()
        Else
            MsgBox("ユーザ名またはパスワードが違います。", MsgBoxStyle.Exclamation, "ログインエラー")
            Frm4TextBox2.Text = ""
        End If
    End Sub

    Private Sub Frm4Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm4Button2.Click
        ' ApliExite is set before Close so it is already true when the form's closing is handled;
        ' Application.Exit then ends the program.
        ApliExite = True
        Me.Close()
        Application.Exit()
    End Sub
End Class
