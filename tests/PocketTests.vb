''' <summary>PocketPasswordManager: each job run through Form1 as a user runs it, with the ini that
''' the program reads at \Program Files\PocketPasswordManager\ppm.ini pointing into a folder of the test.</summary>
Public Class PocketTests
    Implements IDisposable
    ''' <summary>
    ''' A rooted path with no drive letter resolves against the root of the current drive.
    ''' </summary>
    Private Const IniFile As String = "/Program Files/PocketPasswordManager/ppm.ini"
    Protected ReadOnly Dir As String = Ui.TempDir()
    ''' <summary>
    ''' Holds the ini's contents before the test, or Nothing when there was no ini, so Dispose can
    ''' restore or delete it.
    ''' </summary>
    Private ReadOnly OldIni As String

    Public Sub New()
        OldIni = If(File.Exists(IniFile), File.ReadAllText(IniFile), Nothing)
        Directory.CreateDirectory(Path.GetDirectoryName(IniFile))
        ' The ini names PassNode.dat in Dir as the tree file and "default.ppm" as the data file.
        ' EncryptedFiles writes it again for the encrypted tests.
        File.WriteAllLines(IniFile, {InDir("PassNode.dat"), "default.ppm"})
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        If OldIni Is Nothing Then File.Delete(IniFile) Else File.WriteAllText(IniFile, OldIni)
    End Sub
    Protected Function InDir(ByVal name As String) As String
        Return Path.Combine(Dir, name)
    End Function

    ''' <summary>Starts the program as a new process would: Module1 holds its first values again.</summary>
    Protected Shared Function Start() As PocketPasswordManager.Form1
        ' Module1's public fields are reset by reflection. Each array field becomes a new array of
        ' the same element type and lengths: lengths 11, 6, 6 give a fresh 11 x 6 x 6 array of
        ' default elements.
        For Each fi In GetType(PocketPasswordManager.Form1).Assembly.GetType("PocketPasswordManager.Module1").GetFields()
            If fi.FieldType.IsArray Then
                Dim a = CType(fi.GetValue(Nothing), Array)
                fi.SetValue(Nothing, Array.CreateInstance(fi.FieldType.GetElementType(), Enumerable.Range(0, a.Rank).Select(Function(d) a.GetLength(d)).ToArray()))
            ElseIf Not fi.IsLiteral Then
                ' Constants cannot be set and are skipped. Every other field gets its type's
                ' default: zero or False for value types, Nothing for the rest.
                fi.SetValue(Nothing, If(fi.FieldType.IsValueType, Activator.CreateInstance(fi.FieldType), Nothing))
            End If
        Next
        ' Showing the form runs its start-up dialogs, so each test arranges their answers before
        ' it calls Start.
        Dim m As New PocketPasswordManager.Form1()
        m.Show()
        Return m
    End Function
    Protected Shared Sub GoOn()
        ' Frm7Button3 goes on from the start dialog without restoring.
        Ui.Answer(Sub(f) Ui.Click(f, "Frm7Button3"))
    End Sub
    Protected Shared Sub Restore(ByVal tree As String, ByVal data As String)
        ' Frm7Button2 restores from two files, tree first and then data.
        Ui.Answer(Sub(f) Ui.Click(f, "Frm7Button2"))
        Ui.File(tree)
        Ui.File(data)
    End Sub
    Protected Shared Sub Login(ByVal user As String, ByVal pass As String)
        Ui.Answer(Sub(f)
                      Ui.Ctl(Of TextBox)(f, "Frm4TextBox1").Text = user
                      Ui.Ctl(Of TextBox)(f, "Frm4TextBox2").Text = pass
                      Ui.Click(f, "Frm4Button1")
                  End Sub)
    End Sub
    ''' <summary>
    ''' The key-code prompt is answered on a Frm4 form too, filling only its second box.
    ''' </summary>
    Protected Shared Sub KeyCode(ByVal key As String)
        Ui.Answer(Sub(f)
                      Ui.Ctl(Of TextBox)(f, "Frm4TextBox2").Text = key
                      Ui.Click(f, "Frm4Button1")
                  End Sub)
    End Sub
    ''' <summary>Answers Form2, the name input, with OK and a name, or with Cancel when name is Nothing.</summary>
    Protected Shared Sub Name(ByVal text As String)
        Ui.Answer(Sub(f)
                      Ui.Ctl(Of TextBox)(f, "Frm2TextBox1").Text = If(text, "typed")
                      Ui.Click(f, If(text Is Nothing, "Frm2Button2", "Frm2Button1"))
                  End Sub)
    End Sub
    Protected Shared Sub Press(ByVal m As Form, ByVal imageButton As Integer)
        ' imageButton counts from 1 in the order of the form's ImageButton controls.
        Ui.Click(m.Controls.OfType(Of PocketPasswordManager.ImageButton)().ElementAt(imageButton - 1))
    End Sub
    Protected Shared Sub Tool(ByVal m As Form, ByVal index As Integer)
        Dim bar = Ui.Ctl(Of ToolBar)(m, "ToolBar1")
        ' Invoking the protected OnButtonClick raises ButtonClick for Buttons(index), counted from
        ' 0, as a tap would.
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(bar.Buttons(index))})
    End Sub
    Protected Shared Function Box(ByVal m As Form, ByVal name As String) As TextBox
        Return Ui.Ctl(Of TextBox)(m, name)
    End Function
    Protected Shared Sub SelectNode(ByVal m As Form, ByVal path As String)
        Ui.Ctl(Of TreeView)(m, "TreeView1").SelectedNode = Ui.Node(m, path)
    End Sub
    ''' <summary>First start with the defaults, then a tree A, A.B (with a record) and C.</summary>
    Protected Shared Function Started() As PocketPasswordManager.Form1
        ' First start: go on, then log in with user and 1111, which FirstStartGoesOn... shows are
        ' accepted.
        GoOn()
        Login("user", "1111")
        Dim m = Start()
        ' Press 1 adds a root and Press 2 adds a child of the selected node. C is added while A is
        ' still selected, yet it becomes a root.
        Name("A") : Press(m, 1)
        SelectNode(m, "A")
        Name("B") : Press(m, 2)
        Name("C") : Press(m, 1)
        SelectNode(m, "A.B")
        ' Press 7 and Press 8 bracket the edit of A.B's record, which
        ' StoresAndShowsTheRecordOfANode reads back.
        Press(m, 7)
        Box(m, "id1").Text = "ab-id"
        Box(m, "memo").Text = "ab-memo"
        Press(m, 8)
        ' The set-up's dialogs are cleared, so each test sees only its own in Seen.
        Ui.Seen.Clear()
        Return m
    End Function
    Protected Shared Sub SaveAs(ByVal m As Form, ByVal data As String)
        Ui.File(data)
        ' Toolbar button 2 saves. The first save asks for the data file name, and later saves
        ' reuse it.
        Tool(m, 2)
    End Sub

    <Fact>
    Public Sub FirstStartGoesOnThenLogsInWithTheDefaultsOrQuitsAtTheLogin()
        Ui.Run(Sub()
                   GoOn()
                   Login("user", "bad") : Ui.Ok()
                   Login("user", "1111")
                   Dim m = Start()
                   ' The wrong password gives a login error and a second login prompt, and the
                   ' first start opens with an empty tree.
                   Assert.Equal({"登録／復元", "ログイン", "ログインエラー", "ログイン"}, Ui.Seen)
                   Assert.Equal(0, Ui.Ctl(Of TreeView)(m, "TreeView1").Nodes.Count)
                   Assert.True(m.Visible)
                   m.Dispose()
                   GoOn()
                   ' Frm4Button2 quits at the login, so Start returns a form that is already
                   ' disposed.
                   Ui.Answer(Sub(f) Ui.Click(f, "Frm4Button2"))
                   m = Start()
                   Assert.True(m.IsDisposed)
                   ' The first four entries belong to the first start.
                   Assert.Equal({"登録／復元", "ログイン"}, Ui.Seen.Skip(4))
               End Sub)
    End Sub

    <Fact>
    Public Sub EditsTheTreeWithItsLimitsAndNames()
        Ui.Run(Sub()
                   Dim m = Started()
                   SelectNode(m, "A.B")
                   ' A.B.D is at the third level, so Press 2 there is refused without a name
                   ' prompt. After that, a root A is a duplicate, a cancelled name adds nothing,
                   ' and Press 4 renames A.B.D to E.
                   Name("D") : Press(m, 2)
                   SelectNode(m, "A.B.D")
                   Ui.Ok() : Press(m, 2)
                   Name("A") : Ui.Ok() : Press(m, 1)
                   Name(Nothing) : Press(m, 1)
                   Name("E") : Press(m, 4)
                   SelectNode(m, "A")
                   ' A has children and cannot be deleted. Deleting the leaf A.B.E asks for
                   ' confirmation first.
                   Ui.Ok() : Press(m, 3)
                   SelectNode(m, "A.B.E")
                   Ui.Ok() : Press(m, 3)
                   Assert.Equal({"入力画面", "入力エラー", "入力画面", "ノード重複エラー", "入力画面", "入力画面", "削除エラー", "確認!!"}, Ui.Seen)
                   Assert.Null(Ui.Node(m, "A.B.E"))
                   Assert.Equal({"A", "C"}, Ui.Ctl(Of TreeView)(m, "TreeView1").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
                   ' Press 5 expands and Press 6 collapses.
                   Press(m, 5)
                   Assert.True(Ui.Node(m, "A").IsExpanded)
                   Press(m, 6)
                   Assert.False(Ui.Node(m, "A").IsExpanded)
               End Sub)
    End Sub

    <Fact>
    Public Sub StoresAndShowsTheRecordOfANode()
        Ui.Run(Sub()
                   Dim m = Started()
                   SelectNode(m, "C")
                   ' C never got a record, so it shows the texts "id1" and "freememo" with id1
                   ' disabled, while A.B's stored record has its fields enabled.
                   Assert.Equal("id1", Box(m, "id1").Text)
                   Assert.Equal("freememo", Box(m, "memo").Text)
                   Assert.False(Box(m, "id1").Enabled)
                   SelectNode(m, "A.B")
                   Assert.Equal("ab-id", Box(m, "id1").Text)
                   Assert.Equal("ab-memo", Box(m, "memo").Text)
                   Assert.True(Box(m, "pass3").Enabled)
               End Sub)
    End Sub

    <Fact>
    Public Sub CopiesAndCutsANodeWithItsRecord()
        Ui.Run(Sub()
                   Dim m = Started()
                   SelectNode(m, "A.B")
                   ' Press 9 copies and Press 11 pastes. C.B carries A.B's record while A.B stays
                   ' in place.
                   Press(m, 9)
                   SelectNode(m, "C")
                   Press(m, 11)
                   SelectNode(m, "C.B")
                   Assert.Equal("ab-id", Box(m, "id1").Text)
                   Assert.NotNull(Ui.Node(m, "A.B"))
                   Name("F") : Press(m, 1)
                   SelectNode(m, "A.B")
                   ' Press 10 cuts. Pasting into F asks for confirmation, after which A.B is gone
                   ' and F.B holds its record.
                   Press(m, 10)
                   SelectNode(m, "F")
                   Ui.Ok() : Press(m, 11)
                   Assert.Null(Ui.Node(m, "A.B"))
                   SelectNode(m, "F.B")
                   Assert.Equal("ab-memo", Box(m, "memo").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub CopiesCutsAndPastesTextBetweenFields()
        Ui.Run(Sub()
                   Dim m = Started()
                   SelectNode(m, "A.B")
                   Box(m, "id1").Focus()
                   ' The "ab" of "ab-id" is copied with toolbar 4, then pasted with toolbar 6 over
                   ' all of pass1, leaving "ab".
                   Box(m, "id1").Select(0, 2)
                   Tool(m, 4)
                   Box(m, "pass1").Focus()
                   Box(m, "pass1").Select(0, Box(m, "pass1").Text.Length)
                   Tool(m, 6)
                   Assert.Equal("ab", Box(m, "pass1").Text)
                   Box(m, "memo").Focus()
                   ' Toolbar 5 cuts "ab-" from "ab-memo", leaving "memo", and the later paste into
                   ' id2 brings this cut text rather than the earlier "ab".
                   Box(m, "memo").Select(0, 3)
                   Tool(m, 5)
                   Assert.Equal("memo", Box(m, "memo").Text)
                   Box(m, "id2").Focus()
                   Tool(m, 6)
                   Assert.StartsWith("ab-", Box(m, "id2").Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub SavesAskingForTheDataFileFirstThenToTheSameFiles()
        Ui.Run(Sub()
                   Dim m = Started()
                   SaveAs(m, InDir("mydata.dat"))
                   ' After the first save the ini holds both paths with the .ppm extension,
                   ' although the files were written as .dat.
                   Assert.Equal({InDir("PassNode.ppm"), InDir("mydata.ppm")}, File.ReadAllLines(IniFile))
                   File.Delete(InDir("mydata.dat"))
                   ' With the data file deleted, the second save writes it again without any
                   ' dialog, so Seen holds a single "Save As".
                   Tool(m, 2)
                   Assert.Equal({"Save As"}, Ui.Seen)
               End Sub)
        ' Only the two .dat files are in Dir, and the data file holds the memo in plain text.
        Assert.Equal({"PassNode.dat", "mydata.dat"}, Directory.GetFiles(Dir).Select(AddressOf Path.GetFileName).OrderByDescending(Function(n) n))
        Assert.Contains("ab-memo", File.ReadAllText(InDir("mydata.dat")))
    End Sub

    <Fact>
    Public Sub RestartRestoresTheSavedTreeWithoutDeletedNodesAndOpensADataFileWithoutDeletingIt()
        Ui.Run(Sub()
                   Dim m = Started()
                   SaveAs(m, InDir("mydata.dat"))
                   SelectNode(m, "C")
                   ' C is deleted and the tree saved again to the same files before the restart.
                   Ui.Ok() : Press(m, 3)
                   Tool(m, 2)
                   m.Dispose()
                   ' The restore from the saved files brings A.B's record back and leaves out the
                   ' deleted C.
                   Restore(InDir("PassNode.dat"), InDir("mydata.dat"))
                   Login("user", "1111")
                   m = Start()
                   SelectNode(m, "A.B")
                   Assert.Equal("ab-id", Box(m, "id1").Text)
                   Assert.Null(Ui.Node(m, "C"))
                   Ui.File(InDir("mydata.dat"))
                   ' Toolbar 1 opens a data file, and item 5 of the first menu also takes a chosen
                   ' file. Both files must still exist afterwards.
                   Tool(m, 1)
                   SelectNode(m, "A.B")
                   Assert.Equal("ab-memo", Box(m, "memo").Text)
                   Ui.File(InDir("mydata.dat"))
                   m.Menu.MenuItems(0).MenuItems(5).PerformClick()
               End Sub)
        Assert.True(File.Exists(InDir("mydata.dat")))
        Assert.True(File.Exists(InDir("PassNode.dat")))
    End Sub

    <Fact>
    Public Sub ClosingAsksAndOnOkEndsAndRemovesTheTemporaryFiles()
        Ui.Run(Sub()
                   Dim m = Started()
                   ' PassNode.001 sits beside the tree file named in the ini, and closing with OK
                   ' must remove it.
                   File.WriteAllText(InDir("PassNode.001"), "")
                   Ui.Cancel()
                   ' Cancel at the close confirmation keeps the form open; OK closes and disposes
                   ' it.
                   m.Close()
                   Assert.True(m.Visible)
                   Ui.Ok()
                   m.Close()
                   Assert.True(m.IsDisposed)
                   Assert.Equal({"確認！！", "確認！！"}, Ui.Seen)
               End Sub)
        Assert.False(File.Exists(InDir("PassNode.001")))
    End Sub

    <Fact>
    Public Sub FieldsShrinkWhileTheOnScreenKeyboardIsUp()
        Ui.Run(Sub()
                   Dim m = Started()
                   ' InputPanel is a non-public property and is read by reflection. Enabled is
                   ' then set late bound.
                   Dim panel = GetType(PocketPasswordManager.Form1).GetProperty("InputPanel", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(m)
                   Dim h = Ui.Ctl(Of Panel)(m, "Panel1").Height
                   panel.Enabled = True
                   ' While the keyboard is up, Panel1 is 57 pixels shorter, and it returns to its
                   ' old height when the keyboard goes away.
                   Assert.Equal(h - 57, Ui.Ctl(Of Panel)(m, "Panel1").Height)
                   panel.Enabled = False
                   Assert.Equal(h, Ui.Ctl(Of Panel)(m, "Panel1").Height)
               End Sub)
    End Sub
    ''' <summary>Answers Form3: sets what the test gives, then presses OK.</summary>
    Protected Shared Sub Options(ByVal choose As Action(Of Form))
        Ui.Answer(Sub(f)
                      choose(f)
                      Ui.Click(f, "Frm3Button1")
                  End Sub)
    End Sub
    ''' <summary>A registered, encrypted tree file (A, A.B) and data file (a record for A.B) named in the ini.</summary>
    Private Sub EncryptedFiles()
        ' The tree is written registered, with one record and "enc_on" at n(0,0,2). Both files are
        ' encrypted with "12345678", the plain copies are deleted, and the ini names the .ppm
        ' files.
        PocketPasswordManager.Form1.EncryptFile(Files.Tree(InDir("PassNode.dat"), True, 1, {"A", "A.B"}, "enc_on"), "12345678")
        PocketPasswordManager.Form1.EncryptFile(Files.Data(InDir("mydata.dat"), "A.B=ab"), "12345678")
        File.Delete(InDir("PassNode.dat"))
        File.Delete(InDir("mydata.dat"))
        File.WriteAllLines(IniFile, {InDir("PassNode.ppm"), InDir("mydata.ppm")})
    End Sub

    <Fact>
    Public Sub ColoursAndMaskingShowAtOnceAndComeBackAfterARestart()
        Ui.Run(Sub()
                   Dim m = Started()
                   ' Yellow background, navy text and CheckBox1 are confirmed with OK in the
                   ' options opened by toolbar 8.
                   Options(Sub(f)
                               Ui.Ctl(Of ComboBox)(f, "Frm3ComboBox1").SelectedItem = "Yellow"
                               Ui.Ctl(Of ComboBox)(f, "Frm3ComboBox8").SelectedItem = "Navy"
                               Ui.Ctl(Of CheckBox)(f, "Frm3CheckBox1").Checked = True
                           End Sub)
                   Tool(m, 8)
                   ' Menu item 2 opens the options again, but Frm3Button2 drops Red, so Yellow
                   ' remains.
                   Ui.Answer(Sub(f)
                                 Ui.Ctl(Of ComboBox)(f, "Frm3ComboBox1").SelectedItem = "Red"
                                 Ui.Click(f, "Frm3Button2")
                             End Sub)
                   m.Menu.MenuItems(0).MenuItems(2).PerformClick()
                   Assert.Equal(Color.Yellow, Box(m, "pass1").BackColor)
                   Assert.Equal(Color.Navy, Box(m, "memo").ForeColor)
                   Assert.Equal("*"c, Box(m, "pass2").PasswordChar)
                   ' After the save and restart, the colours and masking come back on the other
                   ' fields too.
                   SaveAs(m, InDir("mydata.dat"))
                   m.Dispose()
                   Restore(InDir("PassNode.dat"), InDir("mydata.dat"))
                   Login("user", "1111")
                   m = Start()
                   Assert.Equal(Color.Yellow, Box(m, "id1").BackColor)
                   Assert.Equal(Color.Navy, Box(m, "memo").ForeColor)
                   Assert.Equal("*"c, Box(m, "pass3").PasswordChar)
               End Sub)
    End Sub

    <Fact>
    Public Sub EncryptedSaveWritesUnreadablePpmFilesOnlyAndNeedsAKeyCode()
        Ui.Run(Sub()
                   Dim m = Started()
                   ' Encryption is turned on without a key code, so the save is refused with a key
                   ' code error before any file dialog.
                   Options(Sub(f) Ui.Ctl(Of CheckBox)(f, "Frm3CheckBox2").Checked = True)
                   Tool(m, 8)
                   Ui.Ok()
                   Tool(m, 2)
                   ' Once a key is set, the save writes only .ppm files, and the memo does not
                   ' appear in readable form.
                   Options(Sub(f) Ui.Ctl(Of TextBox)(f, "Frm3TextBox1").Text = "12345678")
                   Tool(m, 8)
                   SaveAs(m, InDir("mydata.ppm"))
                   Assert.Equal({"オプション", "KeyCodeエラー", "オプション", "Save As"}, Ui.Seen)
               End Sub)
        Assert.Equal({"PassNode.ppm", "mydata.ppm"}, Directory.GetFiles(Dir).Select(AddressOf Path.GetFileName).OrderByDescending(Function(n) n))
        Assert.DoesNotContain("ab-memo", File.ReadAllText(InDir("mydata.ppm")))
    End Sub

    <Fact>
    Public Sub RestartWithEncryptedFilesAsksForTheKeyCodeAndShowsThem()
        EncryptedFiles()
        Ui.Run(Sub()
                   ' With encrypted files named in the ini, the key code is asked before the
                   ' login, and no decrypted copy is left in Dir.
                   KeyCode("12345678")
                   Login("user", "1111")
                   Dim m = Start()
                   Assert.Equal({"KeyCode入力", "ログイン"}, Ui.Seen)
                   SelectNode(m, "A.B")
                   Assert.Equal("abmemo", Box(m, "memo").Text)
               End Sub)
        Assert.Equal({"PassNode.ppm", "mydata.ppm"}, Directory.GetFiles(Dir).Select(AddressOf Path.GetFileName).OrderByDescending(Function(n) n))
    End Sub

    <Fact>
    Public Sub AWrongKeyCodeGivesTheDamagedFileMessageAndTheStartGoesOn()
        EncryptedFiles()
        Ui.Run(Sub()
                   ' The wrong key gives a load error, and the start goes on to the start dialog
                   ' and login. It then shows a second load error and opens with an empty tree,
                   ' leaving both .ppm files untouched.
                   KeyCode("abcdefgh") : Ui.Ok()
                   GoOn()
                   Ui.Cancel() : Ui.Ok()
                   Dim m = Start()
                   Assert.Equal({"KeyCode入力", "ロードエラー", "登録／復元", "ログイン", "ロードエラー"}, Ui.Seen)
                   Assert.Equal(0, Ui.Ctl(Of TreeView)(m, "TreeView1").Nodes.Count)
               End Sub)
        Assert.Equal({"PassNode.ppm", "mydata.ppm"}, Directory.GetFiles(Dir).Select(AddressOf Path.GetFileName).OrderByDescending(Function(n) n))
    End Sub

    <Fact>
    Public Sub OpensAnEncryptedDataFileWithTheKeyCode()
        EncryptedFiles()
        PocketPasswordManager.Form1.EncryptFile(Files.Data(InDir("other.dat"), "A.B=other"), "12345678")
        File.Delete(InDir("other.dat"))
        Ui.Run(Sub()
                   KeyCode("12345678")
                   Login("user", "1111")
                   Dim m = Start()
                   Ui.File(InDir("other.ppm"))
                   Tool(m, 1)
                   SelectNode(m, "A.B")
                   ' pass2 shows "otherp2", the fourth field Files.Data derives from "other", so
                   ' the record came from other.ppm rather than mydata.ppm.
                   Assert.Equal("otherp2", Box(m, "pass2").Text)
               End Sub)
        Assert.Equal({"PassNode.ppm", "other.ppm", "mydata.ppm"}, Directory.GetFiles(Dir).Select(AddressOf Path.GetFileName).OrderByDescending(Function(n) n))
    End Sub

    <Fact>
    Public Sub TheNextLoginAsksForTheChangedUserNameAndPassword()
        Ui.Run(Sub()
                   Dim m = Started()
                   Options(Sub(f)
                               ' The changed user name and password are saved with the files.
                               ' After the restore, the old pair is refused and the new pair
                               ' accepted.
                               Ui.Ctl(Of TextBox)(f, "Frm3TextBox2").Text = "taro"
                               Ui.Ctl(Of TextBox)(f, "Frm3TextBox3").Text = "pw"
                           End Sub)
                   Tool(m, 8)
                   SaveAs(m, InDir("mydata.dat"))
                   m.Dispose()
                   Ui.Seen.Clear()
                   Restore(InDir("PassNode.dat"), InDir("mydata.dat"))
                   Login("user", "1111") : Ui.Ok()
                   Login("taro", "pw")
                   m = Start()
                   ' The two "Open" entries come from the tree and data files chosen during the
                   ' restore.
                   Assert.Equal({"登録／復元", "Open", "Open", "ログイン", "ログインエラー", "ログイン"}, Ui.Seen)
               End Sub)
    End Sub

    <Fact>
    Public Sub HelpOpensAndCloses()
        Ui.Run(Sub()
                   Dim m = Started()
                   ' Frm6Button1 closes help, which is opened once by toolbar 10 and once by item
                   ' 0 of the first menu. No help form may be left open.
                   Ui.Answer(Sub(f) Ui.Click(f, "Frm6Button1"))
                   Tool(m, 10)
                   Ui.Answer(Sub(f) Ui.Click(f, "Frm6Button1"))
                   m.Menu.MenuItems(0).MenuItems(0).PerformClick()
                   Assert.Equal({"ヘルプ", "ヘルプ"}, Ui.Seen)
                   Assert.Empty(Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text = "ヘルプ"))
               End Sub)
    End Sub
End Class
