''' <summary>
''' Shown by user_data_load when the tree file is not registered or the start found no usable files.
''' It registers (ID and code, checked as PPMFileConv checks them, which sets Regist), restores a saved
''' tree file and data file into PassNode, kkx and pass() for user_data_load and pass2_load to show,
''' goes on without either, or quits (ApliExite; the program ends).
''' </summary>
Public Class Form7
    Inherits System.Windows.Forms.Form

    Friend WithEvents Frm7Label1 As System.Windows.Forms.Label
    Friend WithEvents Frm7Label2 As System.Windows.Forms.Label
    Friend WithEvents Frm7Label3 As System.Windows.Forms.Label
    Friend WithEvents Frm7TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Frm7TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Frm7Button1 As System.Windows.Forms.Button
    Friend WithEvents Frm7Button2 As System.Windows.Forms.Button
    Friend WithEvents Frm7Button3 As System.Windows.Forms.Button
    Friend WithEvents Frm7Button4 As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.Frm7Label1 = New System.Windows.Forms.Label
        Me.Frm7Label2 = New System.Windows.Forms.Label
        Me.Frm7Label3 = New System.Windows.Forms.Label
        Me.Frm7TextBox1 = New System.Windows.Forms.TextBox
        Me.Frm7TextBox2 = New System.Windows.Forms.TextBox
        Me.Frm7Button1 = New System.Windows.Forms.Button
        Me.Frm7Button2 = New System.Windows.Forms.Button
        Me.Frm7Button3 = New System.Windows.Forms.Button
        Me.Frm7Button4 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.Frm7Label1.Location = New System.Drawing.Point(8, 8)
        Me.Frm7Label1.Size = New System.Drawing.Size(208, 36)
        Me.Frm7Label1.Text = "未登録です。登録するか、保存したファイルから復元して下さい。"
        Me.Frm7Label2.Location = New System.Drawing.Point(8, 51)
        Me.Frm7Label2.Size = New System.Drawing.Size(72, 20)
        Me.Frm7Label2.Text = "ID"
        Me.Frm7TextBox1.Location = New System.Drawing.Point(80, 48)
        Me.Frm7TextBox1.Name = "Frm7TextBox1"
        Me.Frm7TextBox1.Size = New System.Drawing.Size(136, 21)
        Me.Frm7Label3.Location = New System.Drawing.Point(8, 79)
        Me.Frm7Label3.Size = New System.Drawing.Size(72, 20)
        Me.Frm7Label3.Text = "登録コード"
        Me.Frm7TextBox2.Location = New System.Drawing.Point(80, 76)
        Me.Frm7TextBox2.Name = "Frm7TextBox2"
        Me.Frm7TextBox2.Size = New System.Drawing.Size(136, 21)
        Me.Frm7Button1.Location = New System.Drawing.Point(8, 106)
        Me.Frm7Button1.Name = "Frm7Button1"
        Me.Frm7Button1.Size = New System.Drawing.Size(100, 28)
        Me.Frm7Button1.Text = "登録"
        Me.Frm7Button2.Location = New System.Drawing.Point(116, 106)
        Me.Frm7Button2.Name = "Frm7Button2"
        Me.Frm7Button2.Size = New System.Drawing.Size(100, 28)
        Me.Frm7Button2.Text = "ファイルから復元"
        Me.Frm7Button3.Location = New System.Drawing.Point(8, 140)
        Me.Frm7Button3.Name = "Frm7Button3"
        Me.Frm7Button3.Size = New System.Drawing.Size(100, 28)
        Me.Frm7Button3.Text = "続行"
        Me.Frm7Button4.Location = New System.Drawing.Point(116, 140)
        Me.Frm7Button4.Name = "Frm7Button4"
        Me.Frm7Button4.Size = New System.Drawing.Size(100, 28)
        Me.Frm7Button4.Text = "終了"
        Me.ClientSize = New System.Drawing.Size(224, 176)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frm7Label1)
        Me.Controls.Add(Me.Frm7Label2)
        Me.Controls.Add(Me.Frm7TextBox1)
        Me.Controls.Add(Me.Frm7Label3)
        Me.Controls.Add(Me.Frm7TextBox2)
        Me.Controls.Add(Me.Frm7Button1)
        Me.Controls.Add(Me.Frm7Button2)
        Me.Controls.Add(Me.Frm7Button3)
        Me.Controls.Add(Me.Frm7Button4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "登録／復元"
        Me.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Each character of both boxes is shifted down three code points ("d" becomes "a"), and both
    ''' results must equal the fixed strings; empty boxes never match.
    ''' </summary>
    Private Sub Frm7Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm7Button1.Click
        Dim num As Integer
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim Strid3 As String
        Dim Strpass3 As String
        Dim z As String = ""
        Dim j As String = ""

        str3 = Frm7TextBox1.Text
        str4 = Frm7TextBox2.Text
        Strid3 = "jh4hmd0"
        Strpass3 = "0455261"

        For num = 1 To Len(str3)
            z = z & Chr(Asc(Mid(str3, num, 1)) - 3)
        Next
        For num = 1 To Len(str4)
            j = j & Chr(Asc(Mid(str4, num, 1)) - 3)
        Next

        If z = Strid3 And j = Strpass3 Then
            ' Success disables the inputs and the button so registration cannot repeat; the form
            ' stays open to continue or restore.
            Regist = True
            Frm7TextBox1.Enabled = False
            Frm7TextBox2.Enabled = False
            Frm7Button1.Enabled = False
        Else
            MsgBox("登録コードが間違っています。正しいコードを入力して下さい。", MsgBoxStyle.Exclamation, "登録コードエラー")
        End If
    End Sub

    Private Sub Frm7Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm7Button2.Click
        ' One dialog is reused: the first choice is the tree file, the second the data file, whose
        ' path stays in sod.FileName; cancelling either exits before anything is read.
        Dim sod As New OpenFileDialog
        Dim tree_file As String
        Dim root, child, mago, i As Integer
        Dim rt As System.IO.BinaryReader = Nothing

        sod.InitialDirectory = "\My Documents\"
        sod.Filter = "ノードデータ(*.dat)|*.dat"
        If sod.ShowDialog() <> DialogResult.OK Then Exit Sub
        tree_file = sod.FileName
        sod.Filter = "ユーザデータ(*.dat)|*.dat"
        If sod.ShowDialog() <> DialogResult.OK Then Exit Sub

        Try
            rt = New System.IO.BinaryReader(New System.IO.FileStream(tree_file, System.IO.FileMode.Open, System.IO.FileAccess.Read))
            ' 11 × 6 × 6 = 396 strings are read in root, child, mago order straight into PassNode,
            ' so a failure part way leaves it partly overwritten.
            For root = 0 To 10
                For child = 0 To 5
                    For mago = 0 To 5
                        PassNode(root, child, mago) = rt.ReadString
                    Next
                Next
            Next
            rt.Close()
            ' The record count is stored as text in PassNode(0, 0, 1); "12" reads pass(0) to
            ' pass(11), and non-numeric text gives 0 records.
            kkx = Val(PassNode(0, 0, 1))
            rt = New System.IO.BinaryReader(New System.IO.FileStream(sod.FileName, System.IO.FileMode.Open, System.IO.FileAccess.Read))
            ' Each record is eight strings in this fixed order.
            For i = 0 To kkx - 1
                pass(i).id1 = rt.ReadString
                pass(i).pass1 = rt.ReadString
                pass(i).id2 = rt.ReadString
                pass(i).pass2 = rt.ReadString
                pass(i).id3 = rt.ReadString
                pass(i).pass3 = rt.ReadString
                pass(i).memo = rt.ReadString
                pass(i).TrPath = rt.ReadString
            Next
            rt.Close()
        Catch ex As Exception
            ' Any read error, such as a file ending too soon, lands here; no flag is set and the
            ' form stays open.
            MsgBox("ノードデータとユーザデータが合致していないと思われます。" + vbCrLf + "ユーザデータを確認し再度ロードして下さい。", MsgBoxStyle.Exclamation, "ロードエラー")
            If rt IsNot Nothing Then rt.Close()
            Exit Sub
        End Try

        ' Reached only when both files were read; cr_Filename gets the data file's path.
        cr_Filename = sod.FileName
        user_tree_file_load = True
        user_data_file_load = True
        Me.Close()
    End Sub

    Private Sub Frm7Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm7Button3.Click
        ' Continues without registering or restoring anything.
        Me.Close()
    End Sub

    Private Sub Frm7Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm7Button4.Click
        ApliExite = True
        Me.Close()
        Application.Exit()
    End Sub
End Class
