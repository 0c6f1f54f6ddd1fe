''' <summary>
''' Prompts for a text answer: on load it centers itself on the primary screen, and each button sets
''' the shared strAns variable before closing the form, so code reading strAns after the form closes
''' gets the outcome.
''' </summary>
Public Class Form2

    Public Sub New()
        MyBase.New()

        '----------------------------------------------------------------
        'Windows フォーム デザイナ サポートに必要です
        '----------------------------------------------------------------
        InitializeComponent()

        '----------------------------------------------------------------
        'InitializeComponent() 呼び出しの後で初期化処理を追加します
        '----------------------------------------------------------------

    End Sub

    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim rec As Rectangle = Screen.PrimaryScreen.Bounds
        ' The / operator yields a Double that is rounded into Point's Integer arguments; a
        ' 240-pixel-wide screen with a 200-pixel-wide form gives X = 20.
        Me.Location = New Point((rec.Width - Me.Width) / 2, (rec.Height - Me.Height) / 2)

    End Sub

    Private Sub Frm2Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm2Button1.Click
        ' strAns is assigned before Close so the answer is already stored when the form closes.
        strAns = Frm2TextBox1.Text
        Me.Close()
    End Sub

    Private Sub Frm2Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm2Button2.Click
        ' Clearing strAns keeps any earlier answer from surviving this button.
        strAns = ""
        Me.Close()
    End Sub
End Class
