''' <summary>PPMFileConv: each job run through Form1 as a user runs it.</summary>
Public Class FileConvTests
    ''' <summary>
    ''' Every test writes and checks its files in Dir. xUnit builds a new instance for each test, so
    ''' the directory listings asserted at the end of a test see only that test's files.
    ''' </summary>
    Private ReadOnly Dir As String = Ui.TempDir()

    ''' <summary>
    ''' Show runs the form's Load before returning, so a test can drive the controls at once.
    ''' </summary>
    Private Shared Function Open() As PPM_File_Conv.Form1
        Dim f As New PPM_File_Conv.Form1()
        f.Show()
        Return f
    End Function
    Private Shared Function Box(ByVal f As Form, ByVal name As String) As TextBox
        Return Ui.Ctl(Of TextBox)(f, name)
    End Function
    Private Shared Function Tree(ByVal f As Form) As TreeView
        Return Ui.Ctl(Of TreeView)(f, "TreeView1")
    End Function
    ''' <summary>
    ''' Button13 takes the key from TextBox18. KeyCodeMustBeSetAndIsShown shows that it refuses an
    ''' empty box and afterwards echoes the key in TextBox19.
    ''' </summary>
    Private Shared Sub SetKey(ByVal f As Form, ByVal key As String)
        Box(f, "TextBox18").Text = key
        Ui.Click(f, "Button13")
    End Sub
    ''' <summary>Enables what a correct registration enables; the check itself stays in force.</summary>
    Private Shared Sub Registered(ByVal f As Form)
        ' Button1 is the button that opens tree files, and a wrong registration code leaves it
        ' disabled, so tests about other jobs set it directly.
        Ui.Ctl(Of Button)(f, "Button1").Enabled = True
    End Sub
    ''' <summary>Opens a plain tree file and its data file; by default the tree A, A.B, A.B.C, D with
    ''' records for A.B and A.B.C.</summary>
    Private Function Loaded(Optional ByVal tree As String = Nothing, Optional ByVal data As String = Nothing) As PPM_File_Conv.Form1
        Dim f = Open()
        Registered(f)
        ' RadioButton2 picks the plain .dat format and RadioButton1 the encrypted .ppm one, as the
        ' filter checks in the open tests show.
        Ui.Ctl(Of RadioButton)(f, "RadioButton2").Checked = True
        ' The default tree is written as registered with a record count of 2, matching the two
        ' records of the default data file.
        Ui.File(If(tree, Files.Tree(Path.Combine(Dir, "tree.dat"), True, 2, {"A", "A.B", "A.B.C", "D"})))
        Ui.Click(f, "Button1")
        Ui.File(If(data, Files.Data(Path.Combine(Dir, "data.dat"), "A.B=ab", "A.B.C=abc")))
        Ui.Click(f, "Button2")
        ' Dialogs raised while loading are cleared, so assertions on Seen count only what the test
        ' body raises.
        Ui.Seen.Clear()
        Return f
    End Function

    <Fact>
    Public Sub RegistrationWithWrongCodeIsRefused()
        Ui.Run(Sub()
                   Dim f = Open()
                   Box(f, "TextBox16").Text = "someone"
                   Box(f, "TextBox17").Text = "1234567"
                   Ui.Ok()
                   Ui.Click(f, "Button5")
                   ' The wrong code gives exactly one dialog, and Button1 stays disabled.
                   Assert.Equal({"登録コードエラー"}, Ui.Seen)
                   Assert.False(Ui.Ctl(Of Button)(f, "Button1").Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub KeyCodeMustBeSetAndIsShown()
        Ui.Run(Sub()
                   Dim f = Open()
                   Ui.Ok()
                   Ui.Click(f, "Button13")
                   Assert.Equal({"KeyCode未設定エラー"}, Ui.Seen)
                   SetKey(f, "secret")
                   Assert.Equal("secret", Box(f, "TextBox19").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpensPlainTreeFileWithItsComments()
        Ui.Run(Sub()
                   Dim f = Loaded()
                   ' In plain mode the open filter offers *.dat. The two roots are A and D, and
                   ' finding A.B.C shows the third level is read too.
                   Assert.Contains("*.dat", Ui.Filters(0))
                   Assert.Equal(2, Tree(f).Nodes.Count)
                   Assert.NotNull(Ui.Node(f, "A.B.C"))
                   ' These are the two comments Files.Tree writes at n(0,0,3) = "user" and
                   ' n(0,0,4) = "1111".
                   Assert.Equal("user", Box(f, "TextBox10").Text)
                   Assert.Equal("1111", Box(f, "TextBox11").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub OpensEncryptedTreeFileWithTheKeyCode()
        ' Only the tree.ppm made by EncryptFile is left in Dir, so the form can open nothing but
        ' the encrypted file.
        Dim plain = Files.Tree(Path.Combine(Dir, "tree.dat"), True, 0, {"A", "A.B"})
        PPM_File_Conv.Form1.EncryptFile(plain, "secret")
        File.Delete(plain)
        Ui.Run(Sub()
                   Dim f = Open()
                   Registered(f)
                   SetKey(f, "secret")
                   Ui.File(Path.Combine(Dir, "tree.ppm"))
                   Ui.Click(f, "Button1")
                   Assert.Contains("*.ppm", Ui.Filters(0))
                   Assert.NotNull(Ui.Node(f, "A.B"))
               End Sub)
        ' After the load Dir still holds just tree.ppm, so opening an encrypted file leaves no
        ' decrypted copy behind.
        Assert.Equal({"tree.ppm"}, Directory.GetFiles(Dir).Select(AddressOf Path.GetFileName))
    End Sub

    <Fact>
    Public Sub RefusesUnregisteredDamagedAndWronglyKeyedTreeFiles()
        ' Three refusals are set up. free.dat is written unregistered, broken.ppm holds forty
        ' bytes not made by EncryptFile, and keyed.ppm is encrypted with "12345678" while the form
        ' is given "abcdefgh".
        Files.Tree(Path.Combine(Dir, "free.dat"), False, 0, {"A"})
        File.WriteAllBytes(Path.Combine(Dir, "broken.ppm"), Enumerable.Range(1, 40).Select(Function(i) CByte(i * 7 Mod 256)).ToArray())
        PPM_File_Conv.Form1.EncryptFile(Files.Tree(Path.Combine(Dir, "keyed.dat"), True, 0, {"A"}), "12345678")
        Ui.Run(Sub()
                   Dim f = Open()
                   Registered(f)
                   Ui.Ctl(Of RadioButton)(f, "RadioButton2").Checked = True
                   Ui.File(Path.Combine(Dir, "free.dat")) : Ui.Ok()
                   Ui.Click(f, "Button1")
                   Ui.Ctl(Of RadioButton)(f, "RadioButton1").Checked = True
                   SetKey(f, "abcdefgh")
                   Ui.File(Path.Combine(Dir, "broken.ppm")) : Ui.Ok()
                   Ui.Click(f, "Button1")
                   Ui.File(Path.Combine(Dir, "keyed.ppm")) : Ui.Ok()
                   Ui.Click(f, "Button1")
                   ' Each attempt shows the open dialog and then the load error, and none of the
                   ' three puts a node into the tree.
                   Assert.Equal({"Open", "ロードエラー", "Open", "ロードエラー", "Open", "ロードエラー"}, Ui.Seen)
                   Assert.Equal(0, Tree(f).Nodes.Count)
               End Sub)
        ' No file with the .001 extension may be left in Dir after the failed loads.
        Assert.Empty(Directory.GetFiles(Dir, "*.001"))
    End Sub

    <Fact>
    Public Sub OpensDataFileAtRecordZero()
        Ui.Run(Sub()
                   Dim f = Loaded()
                   ' Files.Data turns "A.B=ab" into id1 "ab" and memo "abmemo", and A.B is the
                   ' first record written.
                   Assert.Equal("ab", Box(f, "TextBox1").Text)
                   Assert.Equal("abmemo", Box(f, "TextBox7").Text)
                   Assert.Equal("2", Box(f, "TextBox9").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub BrowsesRecordsAndShowsTheSelectedNodesRecord()
        Ui.Run(Sub()
                   Dim f = Loaded()
                   ' Button14 steps to the next record, A.B.C, whose position shows as 1 in
                   ' TextBox9. Button15 steps back.
                   Ui.Click(f, "Button14")
                   Assert.Equal("abc", Box(f, "TextBox1").Text)
                   Assert.Equal("1", Box(f, "TextBox9").Text)
                   Ui.Click(f, "Button15")
                   Assert.Equal("ab", Box(f, "TextBox1").Text)
                   ' Selecting a node shows the record whose path field matches it: A.B.C's second
                   ' field is "abcp1".
                   Tree(f).SelectedNode = Ui.Node(f, "A.B.C")
                   Assert.Equal("abcp1", Box(f, "TextBox2").Text)
                   ' D has no record, so the record boxes clear while TextBox8 still shows the
                   ' node's path.
                   Tree(f).SelectedNode = Ui.Node(f, "D")
                   Assert.Equal("", Box(f, "TextBox1").Text)
                   Assert.Equal("D", Box(f, "TextBox8").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangesAndAddsRecords()
        Ui.Run(Sub()
                   Dim f = Loaded()
                   Tree(f).SelectedNode = Ui.Node(f, "A.B")
                   Box(f, "TextBox1").Text = "changed"
                   ' Button16 overwrites the selected node's record. Button17, clicked on D, which
                   ' has no record, adds one.
                   Ui.Click(f, "Button16")
                   Tree(f).SelectedNode = Ui.Node(f, "D")
                   Box(f, "TextBox1").Text = "new"
                   Ui.Click(f, "Button17")
                   Tree(f).SelectedNode = Ui.Node(f, "A.B")
                   Assert.Equal("changed", Box(f, "TextBox1").Text)
                   Tree(f).SelectedNode = Ui.Node(f, "D")
                   Assert.Equal("new", Box(f, "TextBox1").Text)
                   ' The added record sits after the two loaded ones, at position 2.
                   Assert.Equal("2", Box(f, "TextBox9").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub EditsTheTree()
        Ui.Run(Sub()
                   Dim f = Loaded()
                   Ui.Type("E")
                   ' Button18 adds a root, Button19 adds a child of the selected node, and
                   ' Button20 renames the selected node, so E.F becomes E.G.
                   Ui.Click(f, "Button18")
                   Tree(f).SelectedNode = Ui.Node(f, "E")
                   Ui.Type("F")
                   Ui.Click(f, "Button19")
                   Tree(f).SelectedNode = Ui.Node(f, "E.F")
                   Ui.Type("G")
                   Ui.Click(f, "Button20")
                   Assert.Equal(3, Tree(f).Nodes.Count)
                   Assert.NotNull(Ui.Node(f, "E.G"))
                   Tree(f).SelectedNode = Ui.Node(f, "E.G")
                   Ui.Ok()
                   ' Deleting E.G asks for confirmation, answered OK, and leaves E without
                   ' children.
                   Ui.Click(f, "Button21")
                   Assert.Equal(0, Ui.Node(f, "E").Nodes.Count)
                   ' Button9 expands every level, down to A.B. Button10 collapses A again.
                   Ui.Click(f, "Button9")
                   Assert.True(Ui.Node(f, "A.B").IsExpanded)
                   Ui.Click(f, "Button10")
                   Assert.False(Ui.Node(f, "A").IsExpanded)
                   ' After Button27 the roots read A, D, E in that order, and the subtree A.B.C is
                   ' still there.
                   Ui.Click(f, "Button27")
                   Assert.Equal({"A", "D", "E"}, Tree(f).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   Assert.NotNull(Ui.Node(f, "A.B.C"))
               End Sub)
    End Sub

    <Fact>
    Public Sub TreeEditsKeepTheLimitsAndNames()
        Ui.Run(Sub()
                   Dim f = Loaded()
                   ' Each refused edit is answered OK. First comes a root named A, which
                   ' duplicates an existing root.
                   Ui.Type("A") : Ui.Ok()
                   Ui.Click(f, "Button18")
                   ' The layout n(10,5,5) in Files.Tree holds three levels: 11 roots, then 5
                   ' children and 5 grandchildren each, since index 0 holds the parent. A.B.C
                   ' therefore takes no child, and A cannot be deleted while it has children.
                   Tree(f).SelectedNode = Ui.Node(f, "A.B.C")
                   Ui.Ok()
                   Ui.Click(f, "Button19")
                   Tree(f).SelectedNode = Ui.Node(f, "A")
                   Ui.Ok()
                   Ui.Click(f, "Button21")
                   Tree(f).SelectedNode = Ui.Node(f, "D")
                   ' Renaming D to A collides with the existing root. The expected list shows the
                   ' root dialog and the rename dialog, each followed by its duplicate error.
                   Ui.Type("A") : Ui.Ok()
                   Ui.Click(f, "Button20")
                   Assert.Equal({"ルートノードの作成", "ノード重複エラー", "入力エラー", "削除エラー", "名称の変更", "ノード重複エラー"}, Ui.Seen)
                   Assert.Equal({"A", "D"}, Tree(f).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   ' Each entry is "parent:name", building D.B, D.E and D.B.X, so D already has a
                   ' child B before A.B is pasted.
                   For Each child In {"D:B", "D:E", "D.B:X"}
                       Tree(f).SelectedNode = Ui.Node(f, child.Split(":"c)(0))
                       Ui.Type(child.Split(":"c)(1))
                       Ui.Click(f, "Button19")
                   Next
                   Tree(f).SelectedNode = Ui.Node(f, "A.B")
                   Ui.Click(f, "Button11")
                   Tree(f).SelectedNode = Ui.Node(f, "D")
                   Ui.Click(f, "Button22")
                   ' Pasting A.B into D keeps both children named B: the first still holds X, and
                   ' the pasted one brings its child C.
                   Assert.Equal({"X", "C"}, Ui.Node(f, "D").Nodes.Cast(Of TreeNode)().Where(Function(n) n.Text = "B").Select(Function(n) n.Nodes(0).Text))
               End Sub)
    End Sub

    <Fact>
    Public Sub CopiesANodeWithItsRecord()
        Ui.Run(Sub()
                   Dim f = Loaded()
                   Tree(f).SelectedNode = Ui.Node(f, "A.B.C")
                   Ui.Click(f, "Button11")
                   Tree(f).SelectedNode = Ui.Node(f, "D")
                   Ui.Click(f, "Button22")
                   ' Copying leaves A.B.C in place, and the pasted D.C carries A.B.C's record,
                   ' shown by id1 "abc".
                   Assert.NotNull(Ui.Node(f, "A.B.C"))
                   Tree(f).SelectedNode = Ui.Node(f, "D.C")
                   Assert.Equal("abc", Box(f, "TextBox1").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub CutsANodeAndPastesItElsewhere()
        Ui.Run(Sub()
                   Dim f = Loaded()
                   Tree(f).SelectedNode = Ui.Node(f, "A.B.C")
                   ' Button12 cuts. The paste into D asks for confirmation, and afterwards A.B.C
                   ' is gone while D.C holds its record.
                   Ui.Click(f, "Button12")
                   Tree(f).SelectedNode = Ui.Node(f, "D")
                   Ui.Ok()
                   Ui.Click(f, "Button22")
                   Assert.Null(Ui.Node(f, "A.B.C"))
                   Tree(f).SelectedNode = Ui.Node(f, "D.C")
                   Assert.Equal("abc", Box(f, "TextBox1").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub FindsAndDeletesRecordsWhoseNodeIsGone()
        Ui.Run(Sub()
                   ' Record X has no node in a tree of A and D, so it is the only orphan, at
                   ' position 1 of the three records.
                   Dim f = Loaded(Files.Tree(Path.Combine(Dir, "tree.dat"), True, 3, {"A", "D"}), Files.Data(Path.Combine(Dir, "data.dat"), "A=a", "X=x", "D=d"))
                   Ui.Click(f, "Button3")
                   Assert.Equal("1", Box(f, "TextBox13").Text)
                   ' TextBox13 gets the orphan count and TextBox14 their positions, each followed
                   ' by " , ".
                   Assert.Equal("1 , ", Box(f, "TextBox14").Text)
                   Ui.Click(f, "Button6")
                   ' Button6 disables itself once it has deleted the orphans, so the second click
                   ' deletes nothing more.
                   Assert.False(Ui.Ctl(Of Button)(f, "Button6").Enabled)
                   Ui.Click(f, "Button6")
                   Ui.Click(f, "Button14")
                   Assert.Equal("d", Box(f, "TextBox1").Text)
                   Assert.Equal("1", Box(f, "TextBox9").Text)
                   Ui.Click(f, "Button15")
                   Assert.Equal("a", Box(f, "TextBox1").Text)
               End Sub)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub SavesTreeWithCommentsAndDataFilesThatOpenAgain(ByVal encrypted As Boolean)
        Dim ext = If(encrypted, ".ppm", ".dat")
        Ui.Run(Sub()
                   Dim f = Loaded()
                   ' Button23 and Button24 apply the two comments, which the saved tree file must
                   ' carry back.
                   Box(f, "TextBox10").Text = "c1"
                   Ui.Click(f, "Button23")
                   Box(f, "TextBox11").Text = "c2"
                   Ui.Click(f, "Button24")
                   Ui.Ctl(Of RadioButton)(f, If(encrypted, "RadioButton1", "RadioButton2")).Checked = True
                   SetKey(f, "secret")
                   Ui.File(Path.Combine(Dir, "out" & ext))
                   ' Button7 saves the tree and Button8 the data, both in the chosen format and
                   ' with the key "secret".
                   Ui.Click(f, "Button7")
                   Ui.File(Path.Combine(Dir, "outdata" & ext))
                   Ui.Click(f, "Button8")
                   ' A second form opens the saved files with the same format and key, as a later
                   ' session would.
                   Dim g = Open()
                   Registered(g)
                   Ui.Ctl(Of RadioButton)(g, If(encrypted, "RadioButton1", "RadioButton2")).Checked = True
                   SetKey(g, "secret")
                   Ui.File(Path.Combine(Dir, "out" & ext))
                   Ui.Click(g, "Button1")
                   Ui.File(Path.Combine(Dir, "outdata" & ext))
                   Ui.Click(g, "Button2")
                   Assert.Equal("c1", Box(g, "TextBox10").Text)
                   Assert.Equal("c2", Box(g, "TextBox11").Text)
                   Assert.NotNull(Ui.Node(g, "A.B.C"))
                   Tree(g).SelectedNode = Ui.Node(g, "A.B.C")
                   ' TextBox6 shows the sixth field, "abcp3", so the last of the derived fields
                   ' also survived the round trip.
                   Assert.Equal("abcp3", Box(g, "TextBox6").Text)
               End Sub)
        ' Only the two files of the chosen extension are written, with no other file in Dir.
        Assert.Equal(If(encrypted, {"out.ppm", "outdata.ppm"}, {"out.dat", "outdata.dat"}),
                     Directory.GetFiles(Dir, "out*").Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        ' The encrypted data file must not contain the memo text "abcmemo" in readable form, while
        ' the plain one must.
        Assert.Equal(encrypted, Not File.ReadAllText(Path.Combine(Dir, "outdata" & ext)).Contains("abcmemo"))
    End Sub

    <Fact>
    Public Sub LoadsAndSavesTheIniFile()
        Dim ini = Path.Combine(Dir, "ppm.ini")
        File.WriteAllLines(ini, {"\My Documents\tree.dat", "\My Documents\data.dat"})
        Ui.Run(Sub()
                   Dim f = Open()
                   Ui.File(ini)
                   ' Button4 reads the ini's first line as the tree path into TextBox15 and its
                   ' second line as the data path into TextBox12.
                   Ui.Click(f, "Button4")
                   Assert.Equal("\My Documents\tree.dat", Box(f, "TextBox15").Text)
                   Assert.Equal("\My Documents\data.dat", Box(f, "TextBox12").Text)
                   Ui.File(Path.Combine(Dir, "new.ini"))
                   ' Button25 writes the ini again, and it must come out line for line as it was
                   ' read.
                   Ui.Click(f, "Button25")
               End Sub)
        Assert.Equal(File.ReadAllLines(ini), File.ReadAllLines(Path.Combine(Dir, "new.ini")))
    End Sub
End Class
