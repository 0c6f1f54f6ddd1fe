''' <summary>Help: the program's name and what each button and menu item does.</summary>
Public Class Form6
    Inherits System.Windows.Forms.Form

    Friend WithEvents Frm6Label1 As System.Windows.Forms.Label
    Friend WithEvents Frm6Button1 As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Frm6Label1 = New System.Windows.Forms.Label
        Me.Frm6Button1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Frm6Label1.Location = New System.Drawing.Point(4, 4)
        Me.Frm6Label1.Name = "Frm6Label1"
        Me.Frm6Label1.Size = New System.Drawing.Size(224, 222)
        Me.Frm6Label1.Text = "PocketPasswordManager" & vbCrLf & vbCrLf & _
            "上段: ルート追加 / 子・孫追加 / 削除 / 名称変更 / すべて展開 / すべて閉じる / 入力開始 / 登録" & vbCrLf & _
            "下段: ノードのコピー / 切り取り / 貼り付け" & vbCrLf & _
            "ツールバー: 開く / 保存 / 文字のコピー / 切り取り / 貼り付け / オプション / ヘルプ" & vbCrLf & _
            "メニュー: 開く / 名前を付けて保存 / オプション (色・パスワード表示・暗号化とKeyCode・ユーザ名とパスワード) / ヘルプ"
        Me.Frm6Button1.Location = New System.Drawing.Point(80, 230)
        Me.Frm6Button1.Name = "Frm6Button1"
        Me.Frm6Button1.Size = New System.Drawing.Size(72, 28)
        Me.Frm6Button1.Text = "閉じる"
        Me.ClientSize = New System.Drawing.Size(232, 262)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frm6Label1)
        Me.Controls.Add(Me.Frm6Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ヘルプ"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' The only way out of help, as the form has no control box or border.
    ''' </summary>
    Private Sub Frm6Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm6Button1.Click
        Me.Close()
    End Sub
End Class
