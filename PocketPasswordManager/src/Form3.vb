''' <summary>
''' Options, shown by ctl_form, which applies them when it closes: the back and fore colour of each field
''' group, masking of the passwords, encryption and its KeyCode, and a new login user name and password.
''' OK keeps the choices; Cancel leaves everything as it was.
''' </summary>
Public Class Form3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Choices for all eight colour boxes; a colour is kept and handed back as its name text, not
    ''' as a Color value.
    ''' </summary>
    Private ReadOnly ColorNames() As String = {"White", "Black", "LightSteelBlue", "MistyRose", "LightGoldenrodYellow", _
        "PaleGoldenrod", "LightBlue", "LightGreen", "LightPink", "Yellow", "Blue", "Red", "Green", "Gray", "Navy"}
    ''' <summary>
    ''' Index i sits in column i Mod 2 and row i \ 2, so even indexes are back colours and odd ones
    ''' fore colours; e.g. index 5 lands at (148, 54), the ID3 fore colour.
    ''' </summary>
    Private Frm3ComboBox(7) As System.Windows.Forms.ComboBox
    Friend WithEvents Frm3CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Frm3CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Frm3TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Frm3TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Frm3TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Frm3Button1 As System.Windows.Forms.Button
    Friend WithEvents Frm3Button2 As System.Windows.Forms.Button

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Dim i As Integer
        Dim rows() As String = {"ID1/PW1", "ID2/PW2", "ID3/PW3", "メモ"}
        Me.SuspendLayout()
        For i = 0 To 3
            Me.Controls.Add(New System.Windows.Forms.Label With {.Text = rows(i), .Location = New System.Drawing.Point(4, 9 + i * 24), .Size = New System.Drawing.Size(60, 20)})
        Next
        For i = 0 To 7
            Frm3ComboBox(i) = New System.Windows.Forms.ComboBox
            Frm3ComboBox(i).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Frm3ComboBox(i).Items.AddRange(ColorNames)
            Frm3ComboBox(i).Location = New System.Drawing.Point(64 + (i Mod 2) * 84, 6 + (i \ 2) * 24)
            Frm3ComboBox(i).Name = "Frm3ComboBox" & (i + 1)
            Frm3ComboBox(i).Size = New System.Drawing.Size(80, 21)
            Me.Controls.Add(Frm3ComboBox(i))
        Next
        Me.Frm3CheckBox1 = New System.Windows.Forms.CheckBox With {.Name = "Frm3CheckBox1", .Text = "パスワードを * で隠す", .Location = New System.Drawing.Point(4, 102), .Size = New System.Drawing.Size(224, 20)}
        Me.Frm3CheckBox2 = New System.Windows.Forms.CheckBox With {.Name = "Frm3CheckBox2", .Text = "暗号化して保存する", .Location = New System.Drawing.Point(4, 124), .Size = New System.Drawing.Size(224, 20)}
        Me.Frm3TextBox1 = New System.Windows.Forms.TextBox With {.Name = "Frm3TextBox1", .Location = New System.Drawing.Point(100, 148), .Size = New System.Drawing.Size(128, 21)}
        Me.Frm3TextBox2 = New System.Windows.Forms.TextBox With {.Name = "Frm3TextBox2", .Location = New System.Drawing.Point(100, 172), .Size = New System.Drawing.Size(128, 21)}
        Me.Frm3TextBox3 = New System.Windows.Forms.TextBox With {.Name = "Frm3TextBox3", .Location = New System.Drawing.Point(100, 196), .Size = New System.Drawing.Size(128, 21)}
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = "KeyCode", .Location = New System.Drawing.Point(4, 151), .Size = New System.Drawing.Size(96, 20)})
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = "新ユーザ名", .Location = New System.Drawing.Point(4, 175), .Size = New System.Drawing.Size(96, 20)})
        Me.Controls.Add(New System.Windows.Forms.Label With {.Text = "新パスワード", .Location = New System.Drawing.Point(4, 199), .Size = New System.Drawing.Size(96, 20)})
        Me.Frm3Button1 = New System.Windows.Forms.Button With {.Name = "Frm3Button1", .Text = "OK", .Location = New System.Drawing.Point(24, 226), .Size = New System.Drawing.Size(72, 28)}
        Me.Frm3Button2 = New System.Windows.Forms.Button With {.Name = "Frm3Button2", .Text = "Cancel", .Location = New System.Drawing.Point(136, 226), .Size = New System.Drawing.Size(72, 28)}
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Frm3CheckBox1, Frm3CheckBox2, Frm3TextBox1, Frm3TextBox2, Frm3TextBox3, Frm3Button1, Frm3Button2})
        Me.ClientSize = New System.Drawing.Size(232, 262)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "オプション"
        Me.ResumeLayout(False)
    End Sub

    Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Order must match the combo indexes and the assignments in Frm3Button1_Click.
        Dim current() As String = {id1_Bcol, id1_Fcol, id2_Bcol, id2_Fcol, id3_Bcol, id3_Fcol, memo_Bcol, memo_Fcol}
        Dim i As Integer
        For i = 0 To 7
            ' A stored name missing from ColorNames is added so it can still be selected; an empty
            ' name is not added, so that box starts with nothing chosen.
            If current(i) <> "" And Not Frm3ComboBox(i).Items.Contains(current(i)) Then
                Frm3ComboBox(i).Items.Add(current(i))
            End If
            Frm3ComboBox(i).SelectedItem = current(i)
        Next
        Frm3CheckBox1.Checked = PassBright
        Frm3CheckBox2.Checked = enc_dec
        Frm3TextBox1.Text = key_code
    End Sub

    Private Sub Frm3Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm3Button1.Click
        id1_Bcol = Frm3ComboBox(0).Text
        id1_Fcol = Frm3ComboBox(1).Text
        id2_Bcol = Frm3ComboBox(2).Text
        id2_Fcol = Frm3ComboBox(3).Text
        id3_Bcol = Frm3ComboBox(4).Text
        id3_Fcol = Frm3ComboBox(5).Text
        memo_Bcol = Frm3ComboBox(6).Text
        memo_Fcol = Frm3ComboBox(7).Text
        ' Set on every OK, even when no colour changed.
        Color_Change = True
        PassBright = Frm3CheckBox1.Checked
        enc_dec = Frm3CheckBox2.Checked
        key_code = Frm3TextBox1.Text
        ' An empty box keeps the current login name; otherwise both globals get the new text.
        If Frm3TextBox2.Text <> "" Then
            user_new_name = Frm3TextBox2.Text
            user_name = user_new_name
        End If
        If Frm3TextBox3.Text <> "" Then
            pass_new_name = Frm3TextBox3.Text
            pass_name = pass_new_name
        End If
        Me.Close()
    End Sub

    Private Sub Frm3Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frm3Button2.Click
        ' Closes without writing any global.
        Me.Close()
    End Sub
End Class
