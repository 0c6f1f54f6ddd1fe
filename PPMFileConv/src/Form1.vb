Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Loads, edits and saves a two-file store of account records. The tree file holds 396 strings that
''' lay out up to three levels of folder names plus header values. The data file holds records whose
''' TrPath ties each one to a folder path. Encrypted files go through DecryptFile into a temporary
''' .001 file before BinaryReader reads them, and saves write a .dat file that EncryptFile may turn
''' into .ppm. Tree edits act on TreeView1 and reach PassNode only through Tree_ReSave. The tree
''' file must load first, because its record count kkx bounds every data read, write and search.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' One account record: three id/password pairs, a memo, and TrPath, the dot-joined path (such
    ''' as Root.Child.Grand) of the tree node it belongs to. TreeView1_AfterSelect, Button3 and
    ''' Tree_Serch find records by comparing TrPath with a node's FullPath, so a renamed or moved
    ''' node keeps its record only if TrPath is rewritten to match.
    ''' </summary>
    Public Structure PassManager
        Public id1 As String
        Public pass1 As String
        Public id2 As String
        Public pass2 As String
        Public id3 As String
        Public pass3 As String
        Public memo As String
        Public TrPath As String
        ''' <summary>
        ''' Copies each argument into the field of the same name without checks, so Nothing
        ''' arguments stay Nothing; the loaders and editors in this form set the fields one by one
        ''' instead.
        ''' </summary>
        Public Sub New(ByVal id1 As String, ByVal pass1 As String, ByVal id2 As String, ByVal pass2 As String, ByVal id3 As String, ByVal pass3 As String, ByVal memo As String, ByVal TrPath As String)

            Me.id1 = id1
            Me.pass1 = pass1
            Me.id2 = id2
            Me.pass2 = pass2
            Me.id3 = id3
            Me.pass3 = pass3
            Me.memo = memo
            Me.TrPath = TrPath

        End Sub
    End Structure
    ''' <summary>
    ''' Load and save steps rewrite the last four characters of this path among .ppm, .001 and .dat,
    ''' so its extension reflects whichever step ran last; every such rewrite assumes a three-letter
    ''' extension.
    ''' </summary>
    Dim TREE_BINARY_NAME As String 'ロードデータのファイルパス名を設定するっ！
    ''' <summary>
    ''' Gets the same extension rewriting as TREE_BINARY_NAME, applied to the data file by Button2,
    ''' Binary_Data_Load, Button8 and Binary_Data_Save.
    ''' </summary>
    Dim DATA_BINARY_NAME As String
    ''' <summary>
    ''' Ini file paths picked in Button4 and Button25; the ini holds two lines naming the data and
    ''' tree files.
    ''' </summary>
    Dim INITIAL_LOAD_FILE As String
    Dim INITIAL_SAVE_FILE As String
    Dim FILE_TREE_NAME As String 'ツリーのセーブファイルを設定するっ！
    Dim FILE_DATA_NAME As String 'データのセーブファイルを設定するっ！
    Dim FILE_NAME As String 'セーブファイル一時記憶
    ''' <summary>
    ''' Dot-joined full path that Same_Node searches for; callers build it from the new name and the
    ''' selected node's path segments.
    ''' </summary>
    Dim SAME_TREE_NODE As String 'Insert時同じ名前の物が階層にあるか否か一時記憶
    Dim SAME_TREE_COPY_NODE As String 'Insert時同じ名前の物が階層にあるか否か一時記憶
    Dim SAME_TREE_COPY_SUB_NODE As String 'Insert時同じ名前の物が階層にあるか否か一時記憶
    ''' <summary>
    ''' Names of up to five children of the node taken by Copy or Cut, five being the child limit
    ''' checked by Button19 and TreePaste; SAME_TREE_COPY_MAGO_NUM says how many slots are filled.
    ''' </summary>
    Dim SAME_TREE_COPY_MAGO(4) As String 'Insert時同じ名前の物が階層にあるか否か一時記憶
    Dim SAME_TREE_COPY_MAGO_NUM As Integer 'Insert時同じ名前の物が階層にあるか否か一時記憶
    ''' <summary>
    ''' Only Same_Node and SameNodeRecursive set this True, so each caller resets it to False before
    ''' the search.
    ''' </summary>
    Dim SameTreeNode As Boolean 'Insert時同じ名前の物が階層にあるか否か一時記憶
    Dim Same_KaiLevel2 As Boolean 'Insert時同じ名前の物が階層にあるか否か一時記憶
    ''' <summary>
    ''' Set by Button12 when a non-root node is cut; TreePaste calls Cut_Doing only after it has
    ''' placed the pasted nodes, and each failed check exits before that.
    ''' </summary>
    Dim cut_do As Boolean = False
    Dim NODE_FILE_DATA As Boolean = False 'ロード前はfalseにしておくっ！
    Dim USER_FILE_DATA As Boolean = False 'ロード前はfalseにしておくっ！
    ''' <summary>
    ''' Layout by index: (r,0,0) is root r's name, (r,c,0) for c from 1 to 5 is its child c-1, and
    ''' (r,c,m) for m from 1 to 5 is that child's grandchild m-1. Slots (r,0,m) with m of 1 or more
    ''' never hold node names, so they carry header values: (0,0,1) is the record count, (0,0,3) and
    ''' (0,0,4) are the two comment lines, and Tree_ReSave carries the other header slots over
    ''' unchanged.
    ''' </summary>
    Dim PassNode(10, 5, 5) As String 'ツリー上のパス階層
    ''' <summary>
    ''' Scratch grid with the same layout, filled by Tree_ReSave from TreeView1 before it replaces
    ''' PassNode.
    ''' </summary>
    Dim rev_PassNode(10, 5, 5) As String 'ツリー上のパス階層
    ''' <summary>
    ''' Records live at indexes 0 to kkx-1, and appends write pass(kkx), so at most 396 records fit.
    ''' </summary>
    Dim pass(395) As PassManager 'ユーザーのパスデータ
    ''' <summary>
    ''' Scratch copy that Re_Data uses while it compacts pass.
    ''' </summary>
    Dim rev_pass(395) As PassManager 'ユーザーのパスデータ
    Dim root As Integer 'ノードのルート部
    Dim child As Integer 'ノードの子部
    Dim mago As Integer '孫部
    ''' <summary>
    ''' Read from PassNode(0,0,1) on tree load and written back there by Tree_ReSave and Re_Data.
    ''' Binary_Data_Load reads records in blocks of this size, so the tree and data files must agree
    ''' on it.
    ''' </summary>
    Dim kkx As Integer '登録データ数
    Dim ppx As Integer
    ''' <summary>
    ''' Set to the index last shown by Button14 or Button15, and to the edited index by Button16.
    ''' </summary>
    Dim ggx As Integer 'viewのファイルネーム数字
    Dim wwx As Integer
    ''' <summary>
    ''' Index of the record shown in the text boxes. Button16 overwrites pass(view_kkx), and
    ''' TreeView1_AfterSelect sets this to kkx when the selected node has no record.
    ''' </summary>
    Dim view_kkx As Integer 'view Start Num
    ''' <summary>
    ''' Indexes, collected by Button3 in ascending order, of records whose TrPath matches no node;
    ''' open_count says how many are stored. Re_Data skips them when compacting and Data_Erase
    ''' blanks them.
    ''' </summary>
    Dim del_num(300) As Integer
    Dim open_count As Integer = 0
    Dim open_num As Boolean
    Dim open_num1 As Boolean
    ''' <summary>
    ''' RevTree turns True on any tree edit and False after a tree load or tree save;
    ''' RevUpChangeTree turns True once Tree_ReSave has run.
    ''' </summary>
    Dim RevUpChangeTree As Boolean = False
    Dim RevTree As Boolean = False
    Dim nCount_kaisou() As String
    ''' <summary>
    ''' Selected node's path split on dots, set by tree_select. The _0 to _4 arrays below hold the
    ''' split paths of its first five children, so index 1 is the child-level name and index 2 the
    ''' grandchild-level name.
    ''' </summary>
    Dim insert_tree_kaisou() As String
    Dim insert_tree_kaisou_0() As String
    Dim insert_tree_kaisou_1() As String
    Dim insert_tree_kaisou_2() As String
    Dim insert_tree_kaisou_3() As String
    Dim insert_tree_kaisou_4() As String
    Dim insert_tree_kaisou_5() As String
    ''' <summary>
    ''' Record indexes found by Tree_Serch and written at save_num: slots 0 to 4 are for the copied
    ''' node's children and slot 5 for the node itself. A slot holds kkx when no record matched.
    ''' </summary>
    Dim kkx_num(5) As Integer
    Dim save_num As Integer
    ''' <summary>
    ''' Child count of the node taken by Copy or Cut, set by tree_select; TreePaste and the Leaf
    ''' routines use it to decide how many children to add.
    ''' </summary>
    Dim InsertLeafNodeCount As Integer
    ''' <summary>
    ''' Depth of that node, stored as text from an array Length; comparisons with numbers rely on
    ''' implicit conversion.
    ''' </summary>
    Dim ins_kai_level As String
    ''' <summary>
    ''' Paste case label that tree_select chooses from the node's depth and from whether it has
    ''' children; TreePaste's Select Case reads it.
    ''' </summary>
    Dim cel_hantei As String
    Dim TrTargetPath As String
    Dim Target_Path As String
    Dim RootNode As String
    ''' <summary>
    ''' Root and child positions where TreePaste and the Leaf routines insert nodes; Button20 reuses
    ''' them for its sibling checks.
    ''' </summary>
    Dim target_root_index As Integer
    Dim target_child_index As Integer
    ''' <summary>
    ''' 1 after TreePaste placed nodes, 0 when it stopped on a check.
    ''' </summary>
    Dim paste_done As Integer
    Dim copy_done As Boolean
    Dim cut_done As Boolean
    ''' <summary>
    ''' Node taken by Button12 (Cut); Cut_Doing removes it from TreeView1 after a paste.
    ''' </summary>
    Dim TreeNodePasteCollection As TreeNode


    ''' <summary>
    ''' Through the shared enc_check flag, switches the file dialogs to .ppm and turns on
    ''' DecryptFile after opening and EncryptFile after saving.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        '暗号化されたファイルの処理を行うっ！
        If RadioButton1.Checked = True Then
            enc_check = True
        End If

    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        '通常の処理
        If RadioButton2.Checked = True Then
            enc_check = False
        End If

    End Sub
    Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Both conditions test for an empty box, since VB's = treats Nothing as equal to an empty
    ''' string. The key is echoed to TextBox19, and key_code_input lets the encrypted-mode guards in
    ''' Button1, Button2, Button7 and Button8 pass.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        '暗号化ファイルのKeyCodeが入力された場合、そのコードをキーに暗号化と解読を行うっ！

        If TextBox18.Text = Nothing Or TextBox18.Text = "" Then
            MsgBox("KeyCodeを設定して下さい", MsgBoxStyle.Exclamation, "KeyCode未設定エラー")
        Else
            key_code = TextBox18.Text
            TextBox19.Text = key_code
            key_code_input = True
        End If
    End Sub
    ''' <summary>
    ''' Opens a tree file. It decrypts the file into a .001 copy in encrypted mode, fills PassNode
    ''' through Binary_Tree_Load and takes kkx from the header. Files whose marker slot matches a
    ''' fixed string are refused; otherwise TreeView1 is drawn and the editing buttons are enabled.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Strid3 As String = ""
        Dim StrNode As String
        Dim i As Integer


        Dim sod = New OpenFileDialog()

        ' Encrypted mode needs a key from Button13 before any file is touched.
        If enc_check = True And key_code_input = False Then
            MsgBox("KeyCodeを設定して下さい", MsgBoxStyle.Exclamation, "KeyCode未設定エラー")
            Exit Sub
        End If

        Try
            sod.InitialDirectory = "\My Documents\"
            If enc_check = True Then
                sod.Filter = "ノードデータ(*.ppm)|*.ppm"
            Else
                sod.Filter = "ノードデータ(*.dat)|*.dat"
            End If
            ' Cancel leaves every field and the tree as they were.
            If sod.ShowDialog() = DialogResult.OK Then
                TREE_BINARY_NAME = sod.FileName
            Else
                Button1.Enabled = True
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        If enc_check = True Then
            ' DecryptFile reads the base name plus .ppm and writes the base name plus .001. On
            ' failure the partial .001 is removed, so no half-decrypted file stays beside the
            ' original.
            Call DecryptFile(TREE_BINARY_NAME, key_code)
            If dec_error = True Then
                If System.IO.File.Exists(TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".001") Then
                    System.IO.File.Delete(TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".001")
                End If
                Exit Sub
            Else
                ' From here on the loader reads the decrypted copy, and Binary_Tree_Load deletes
                ' it afterwards; for example tree.ppm becomes tree.001.
                TREE_BINARY_NAME = TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".001"
            End If

        End If
        Call Binary_Tree_Load()
        If NODE_FILE_DATA = False Then
            Exit Sub
        Else
            ' Val gives 0 for an empty or non-numeric header, so kkx becomes 0 and
            ' Binary_Data_Load will then reject any non-empty data file.
            kkx = Val(PassNode(0, 0, 1))

            StrNode = PassNode(2, 0, 1)
            ' Shifts each character code of slot (2,0,1) up by 5 before the comparison; for
            ' example 'a' (97) becomes 'f' (102).
            For i = 1 To Len(StrNode)
                Strid3 = Strid3 + Chr(Asc(Mid(StrNode, i, 1)) + 5)
            Next

            ' A match with this fixed text stops the load before TreeView1 is redrawn, even though
            ' PassNode and kkx already hold the file's values.
            If Strid3 = "regioff" Then
                MsgBox("登録されていません。登録されたデータを使用してください。", MsgBoxStyle.Exclamation, "ロードエラー")
                Exit Sub
            End If

            ' Rebuilds TreeView1 from PassNode; RevTree then reads False because the view matches
            ' the file.
            Call TreeView()

            RevTree = False
            Button7.Enabled = True
            Button9.Enabled = True
            Button10.Enabled = True
            Button11.Enabled = True
            Button12.Enabled = True
            Button18.Enabled = True
            Button19.Enabled = True
            Button20.Enabled = True
            Button21.Enabled = True
            Button22.Enabled = True
            Button23.Enabled = True
            Button24.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Opens a data file through the same decrypt path as Button1 and fills pass with
    ''' Binary_Data_Load. Binary_Tree_Load enables Button2 when it succeeds, and the record count
    ''' used here comes from that tree file.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click


        Dim sod = New OpenFileDialog()

        If enc_check = True And key_code_input = False Then
            MsgBox("KeyCodeを設定して下さい", MsgBoxStyle.Exclamation, "KeyCode未設定エラー")
            Exit Sub
        End If

        Try
            sod.InitialDirectory = "\My Documents\"
            If enc_check = True Then
                sod.Filter = "ユーザデータ(*.ppm)|*.ppm"
            Else
                sod.Filter = "ユーザデータ(*.dat)|*.dat"
            End If

            If sod.ShowDialog() = DialogResult.OK Then
                DATA_BINARY_NAME = sod.FileName
            Else
                Button1.Enabled = True

                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try


        ' Same sequence as the tree load: decrypt to .001 and delete it on failure, otherwise read
        ' from it.
        If enc_check = True Then
            Call DecryptFile(DATA_BINARY_NAME, key_code)
            If dec_error = True Then
                If System.IO.File.Exists(DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".001") Then
                    System.IO.File.Delete(DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".001")
                End If
                Exit Sub
            Else
                DATA_BINARY_NAME = DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".001"
            End If

        End If
        Call Binary_Data_Load()
        If USER_FILE_DATA = False Then
            Exit Sub
        End If
        ' Shows record 0 and the record count. The editing buttons below are switched on only when
        ' Binary_Data_Load reported success.
        Call Data_Display()

        Button3.Enabled = True
        Button6.Enabled = False
        Button8.Enabled = True
        Button16.Enabled = False
        Button16.Enabled = True

    End Sub
    ''' <summary>
    ''' Reads kkx records of eight length-prefixed strings each, in the field order Binary_Data_Save
    ''' writes. USER_FILE_DATA tells Button2 whether to go on. Any read error, including a file
    ''' shorter than kkx records, lands in the Catch and is reported as a tree/data mismatch.
    ''' </summary>
    Private Sub Binary_Data_Load()

        USER_FILE_DATA = False '現在の状態を格納FALSE = 読込中,TRUE = 読込完了
        Dim f As Stream = New FileStream(DATA_BINARY_NAME, FileMode.Open, FileAccess.Read)
        Dim rt As BinaryReader = New BinaryReader(f)
        Dim i As Integer

        Try
            ' PeekChar returns -1 at end of stream. Each pass reads a full block of kkx records
            ' into indexes 0 to kkx-1, so data after the first block is read over the same indexes
            ' again, and a trailing partial block throws EndOfStreamException.
            While rt.PeekChar <> -1
                If kkx = 0 Then Throw New InvalidDataException() 'レコード数0のノードデータに中身のあるユーザデータは合致しない（読み進まずに回り続けないように）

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

            End While

            rt.Close()
            USER_FILE_DATA = True

            ' In encrypted mode the name still ends in .001; the temporary file is deleted and the
            ' name switched to .dat.
            If enc_check = True Then
                If System.IO.File.Exists(DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".001") Then
                    System.IO.File.Delete(DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".001")
                End If
                DATA_BINARY_NAME = DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".dat"
            End If
        Catch ex As Exception
            MsgBox("ノードデータとユーザデータが合致していないと思われます。" & vbCrLf & _
            "ユーザデータを確認し再度ロードして下さい。", MsgBoxStyle.Exclamation, "ロードエラー")
            USER_FILE_DATA = False
            rt.Close()
        End Try

        ' After the Catch the name still ends in .001, so this second delete removes the decrypted
        ' copy when reading failed; after success that file is already gone or was never made.
        If System.IO.File.Exists(DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".001") Then
            System.IO.File.Delete(DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".001")
        End If

    End Sub
    ''' <summary>
    ''' Fills PassNode with 396 strings in root, child, grandchild order, which is the order
    ''' Binary_Tree_Save writes, using the form's root, child and mago fields as loop counters.
    ''' Success sets NODE_FILE_DATA and enables Button2. Failure reports that a data file was
    ''' probably picked instead.
    ''' </summary>
    Private Sub Binary_Tree_Load()

        NODE_FILE_DATA = False
        Dim f As Stream = New FileStream(TREE_BINARY_NAME, FileMode.Open, FileAccess.Read)
        Dim rt As BinaryReader = New BinaryReader(f)

        Try
            ' A file holding exactly one grid is read once. Extra data repeats the grid read over
            ' the same slots, and a shorter file throws EndOfStreamException into the Catch.
            While rt.PeekChar <> -1
                For root = 0 To 10
                    For child = 0 To 5
                        For mago = 0 To 5
                            PassNode(root, child, mago) = rt.ReadString
                        Next
                    Next
                Next
            End While
            rt.Close()

            NODE_FILE_DATA = True
            Button2.Enabled = True
            ' In encrypted mode the temporary .001 copy is removed at once and the name moved to
            ' .dat.
            If enc_check = True Then
                If System.IO.File.Exists(TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".001") Then
                    System.IO.File.Delete(TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".001")
                End If
                TREE_BINARY_NAME = TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".dat"
            End If

        Catch ex As Exception
            MsgBox("ユーザデータをロードしたと思われます。" & vbCrLf & "ノードデータをロードして下さい。", MsgBoxStyle.Exclamation, "ロードエラー")
            NODE_FILE_DATA = False
            rt.Close()
        End Try
        ' Covers the Catch path, where the name still ends in .001 and the decrypted copy would
        ' otherwise stay on disk.
        If System.IO.File.Exists(TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".001") Then
            System.IO.File.Delete(TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".001")
        End If
    End Sub
    ''' <summary>
    ''' Saves the tree. Binary_Tree_Save writes the base name plus .dat, and in encrypted mode
    ''' EncryptFile turns that into the base name plus .ppm before the plain file is deleted.
    ''' Example: choosing tree.ppm writes tree.dat, encrypts it to tree.ppm and deletes tree.dat.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        If enc_check = True And key_code_input = False Then
            MsgBox("KeyCodeを設定して下さい", MsgBoxStyle.Exclamation, "KeyCode未設定エラー")
            Exit Sub
        End If

        Try
            If enc_check = True Then
                SaveFileDialog1.Filter = "ノードデータ(*.ppm)|*.ppm"
            Else
                SaveFileDialog1.Filter = "ノードデータ(*.dat)|*.dat"
            End If
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                TREE_BINARY_NAME = SaveFileDialog1.FileName
                Call Binary_Tree_Save()
                ' Plain mode stops with the .dat file written; RevTree is still cleared below.
                If enc_check = False Then Exit Try
                ' Binary_Tree_Save has already moved TREE_BINARY_NAME to the .dat name, which is
                ' the file EncryptFile reads.
                EncryptFile(TREE_BINARY_NAME, key_code)
                If System.IO.File.Exists(TREE_BINARY_NAME) Then
                    System.IO.File.Delete(TREE_BINARY_NAME)
                End If
                TREE_BINARY_NAME = TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".dat"
            Else
                ' Cancel skips the RevTree reset, so the tree still counts as changed.
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
        RevTree = False
    End Sub
    ''' <summary>
    ''' Data counterpart of Button7: Binary_Data_Save writes the .dat file, then in encrypted mode
    ''' EncryptFile writes the .ppm and the .dat is deleted.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        If enc_check = True And key_code_input = False Then
            MsgBox("KeyCodeを設定して下さい", MsgBoxStyle.Exclamation, "KeyCode未設定エラー")
            Exit Sub
        End If

        Try
            If enc_check = True Then
                SaveFileDialog1.Filter = "ユーザデータ(*.ppm)|*.ppm"
            Else
                SaveFileDialog1.Filter = "ユーザデータ(*.dat)|*.dat"
            End If
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                DATA_BINARY_NAME = SaveFileDialog1.FileName
                Call Binary_Data_Save()
                If enc_check = True Then
                    ' DATA_BINARY_NAME already points at the .dat written just before.
                    Call EncryptFile(DATA_BINARY_NAME, key_code)
                    If System.IO.File.Exists(DATA_BINARY_NAME) Then
                        System.IO.File.Delete(DATA_BINARY_NAME)
                    End If
                    DATA_BINARY_NAME = DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".dat"
                End If
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Turns the current TreeView1 into PassNode: names go into rev_PassNode by the grid layout,
    ''' header slots are copied from the old PassNode, and the result replaces PassNode. Header
    ''' values must be read before PassNode is emptied, so this order has to stay. The grid holds 11
    ''' roots, each with 5 children and 5 grandchildren; Button18, Button19 and TreePaste check
    ''' counts before they add nodes. A tree file must have been loaded first, because Clone needs a
    ''' value in every carried header slot.
    ''' </summary>
    Private Sub Tree_ReSave()
        Dim next_child_num As Integer
        Dim next_child_name As String
        Dim next_mago_num As Integer
        Dim next_mago_name As String
        Dim next_root_num As Integer
        Dim next_root_name As String


        ' Clears every slot first, so nodes deleted since the last save leave no stale names
        ' behind.
        For root = 0 To 10
            For child = 0 To 5
                For mago = 0 To 5
                    rev_PassNode(root, child, mago) = ""
                Next
            Next
        Next

        next_root_num = TreeView1.Nodes.Count  '最終の参照階層

        ' child and mago are reset before each level, so the parent's name goes to slot 0 of its
        ' level.
        For root = 0 To (next_root_num - 1)
            child = 0  	'初期用
            mago = 0     	'初期用
            next_child_num = TreeView1.Nodes(root).GetNodeCount(False) '最終の参照階層
            next_root_name = TreeView1.Nodes(root).Text  	'文字を取得
            rev_PassNode(root, child, mago) = next_root_name
            For child = 0 To (next_child_num - 1)
                mago = 0         	'初期用
                next_mago_num = TreeView1.Nodes(root).Nodes(child).GetNodeCount(False) '最終の参照階層
                next_child_name = TreeView1.Nodes(root).Nodes(child).Text  	'文字を取得
                ' Child k of a root is stored at child index k+1, because index 0 holds the root's
                ' own name and the header values. Example: the second child of root 0 goes to
                ' (0,2,0) and its first grandchild to (0,2,1).
                rev_PassNode(root, child + 1, mago) = next_child_name
                For mago = 0 To (next_mago_num - 1)

                    next_mago_name = TreeView1.Nodes(root).Nodes(child).Nodes(mago).Text  	'文字を取得
                    rev_PassNode(root, child + 1, mago + 1) = next_mago_name
                Next mago
            Next child
        Next root

        ' kkx and the two comment boxes come from live state; the other header slots below are
        ' carried over unchanged.
        rev_PassNode(0, 0, 1) = kkx
        rev_PassNode(0, 0, 3) = TextBox10.Text 'コメント(2行別)
        rev_PassNode(0, 0, 4) = TextBox11.Text
        rev_PassNode(1, 0, 1) = PassNode(1, 0, 1).Clone 'VIEWデータの定数
        rev_PassNode(2, 0, 1) = PassNode(2, 0, 1).Clone 'key file 定数
        rev_PassNode(3, 0, 1) = PassNode(3, 0, 1).Clone 'ノードデータ
        rev_PassNode(3, 0, 2) = PassNode(3, 0, 2).Clone 'ユーザーネームデータ
        rev_PassNode(3, 0, 3) = PassNode(3, 0, 3).Clone 'パスワードデータ
        rev_PassNode(3, 0, 4) = PassNode(3, 0, 4).Clone 'ドメインデータ
        rev_PassNode(4, 0, 1) = PassNode(4, 0, 1).Clone '改行コード
        rev_PassNode(4, 0, 2) = PassNode(4, 0, 2).Clone '強制閉じ
        rev_PassNode(4, 0, 3) = PassNode(4, 0, 3).Clone '強制開き
        rev_PassNode(4, 0, 4) = PassNode(4, 0, 4).Clone '削除コード
        rev_PassNode(5, 0, 1) = PassNode(5, 0, 1).Clone 'FRM save

        '上書き保存する前に空にする
        For root = 0 To 10
            For child = 0 To 5
                For mago = 0 To 5
                    PassNode(root, child, mago) = ""
                Next
            Next
        Next

        ' Every rev_PassNode slot was set above, either to empty text or to a name, so Clone has a
        ' value to copy in each slot.
        For root = 0 To 10
            For child = 0 To 5
                For mago = 0 To 5
                    PassNode(root, child, mago) = rev_PassNode(root, child, mago).Clone
                Next
            Next
        Next

        ' Marks the grid as rebuilt and lets the tree be saved.
        RevUpChangeTree = True
        Button7.Enabled = True

    End Sub
    ''' <summary>
    ''' Refreshes PassNode from TreeView1 through Tree_ReSave, then writes it to the base name plus
    ''' .dat, whatever extension the dialog returned. BinaryWriter.Write(String) stores each value
    ''' as a length prefix followed by UTF-8 bytes, which is what BinaryReader.ReadString in
    ''' Binary_Tree_Load expects.
    ''' </summary>
    Private Sub Binary_Tree_Save()

        FILE_TREE_NAME = TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".dat"
        Call Tree_ReSave()
        Dim fs As Stream
        Dim wt As BinaryWriter = Nothing
        Try
            ' FileMode.Create truncates an existing file of the same name.
            fs = New FileStream(FILE_TREE_NAME, FileMode.Create)
            wt = New BinaryWriter(fs, System.Text.Encoding.UTF8)

            For root = 0 To 10
                For child = 0 To 5
                    For mago = 0 To 5
                        wt.Write(PassNode(root, child, mago))
                    Next
                Next
            Next

            wt.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            ' wt is still Nothing if the FileStream could not be created; the inner Try swallows
            ' that second failure.
            Try
                wt.Close() '書けなかったファイルも閉じる（閉じる時の同じエラーは表示済み）
            Catch
            End Try
            ' In encrypted mode a half-written plain file is removed, so only the earlier .ppm, if
            ' any, remains.
            If enc_check = True Then
                If System.IO.File.Exists(TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".dat") Then
                    System.IO.File.Delete(TREE_BINARY_NAME.Substring(0, TREE_BINARY_NAME.Length - 4) & ".dat")
                End If
            End If
        End Try

        ' Leaves TREE_BINARY_NAME at the .dat name, so Button7 encrypts and then deletes exactly
        ' this file.
        TREE_BINARY_NAME = FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".dat"
        If enc_check = True Then
            ' Clears only the Hidden bit and keeps the other attributes; the plain branch removes
            ' the Normal bit the same way.
            Dim info As New IO.FileInfo(FILE_TREE_NAME)
            With info
                .Attributes = .Attributes And Not IO.FileAttributes.Hidden
            End With

        Else
            Dim info As New IO.FileInfo(FILE_TREE_NAME)
            With info
                .Attributes = .Attributes And Not IO.FileAttributes.Normal
            End With
        End If
    End Sub
    ''' <summary>
    ''' Writes pass(0) to pass(kkx-1) to the base name plus .dat, eight strings per record in the
    ''' order Binary_Data_Load reads. Write throws on a Nothing field, so every record in that range
    ''' must hold strings. Loads, Button16 and Button17 set strings, and the copy routines replace
    ''' Nothing with placeholder text.
    ''' </summary>
    Private Sub Binary_Data_Save()

        FILE_DATA_NAME = DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".dat"
        Dim fs As Stream = New FileStream(FILE_DATA_NAME, FileMode.Create)
        Dim wt As BinaryWriter = New BinaryWriter(fs, System.Text.Encoding.UTF8)
        Dim i As Integer
        Try
            'Data save
            For i = 0 To kkx - 1
                wt.Write(pass(i).id1)
                wt.Write(pass(i).pass1)
                wt.Write(pass(i).id2)
                wt.Write(pass(i).pass2)
                wt.Write(pass(i).id3)
                wt.Write(pass(i).pass3)
                wt.Write(pass(i).memo)
                wt.Write(pass(i).TrPath)
            Next
            wt.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Try
                wt.Close() '書けなかったファイルも閉じる（閉じる時の同じエラーは表示済み）
            Catch
            End Try
            ' In encrypted mode the partial plain file is deleted after a failed write, as in
            ' Binary_Tree_Save.
            If enc_check = True Then
                If System.IO.File.Exists(DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".dat") Then
                    System.IO.File.Delete(DATA_BINARY_NAME.Substring(0, DATA_BINARY_NAME.Length - 4) & ".dat")
                End If
            End If
        End Try
        ' Leaves DATA_BINARY_NAME at the .dat name, so Button8 encrypts and deletes exactly this
        ' file.
        DATA_BINARY_NAME = FILE_DATA_NAME.Substring(0, FILE_DATA_NAME.Length - 4) & ".dat"
        If enc_check = True Or dec_error = True Then
            Dim info As New IO.FileInfo(FILE_DATA_NAME)
            With info
                .Attributes = .Attributes And Not IO.FileAttributes.Hidden
            End With

        Else
            Dim info As New IO.FileInfo(FILE_DATA_NAME)
            With info
                .Attributes = .Attributes And Not IO.FileAttributes.Normal
            End With
        End If
    End Sub

    Private Sub Binary_RevUpData_Save()
    End Sub
    ''' <summary>
    ''' Compacts pass by dropping the indexes Button3 stored in del_num. Kept records are copied in
    ''' order into rev_pass, kkx is reduced, the old range is blanked, and rev_pass is copied back.
    ''' Button3 also flags index kkx, the free slot past the last record, when its TrPath matches no
    ''' node; that is why the count is reduced by open_count minus one.
    ''' </summary>
    Private Sub Re_Data()
        Dim i As Integer
        Dim tt As Integer
        Dim j As Integer
        Dim k As Integer

        'まず削除データ番号を除いて新たに並び替えを行う
        For k = 0 To kkx - 1
no_delete:
            ' The GoTo restarts the scan after each skip, so a run of consecutive deleted indexes
            ' is skipped in full. i keeps counting source indexes while k counts kept records.
            For tt = 0 To open_count - 1
                If i = del_num(tt) Then
                    i = i + 1
                    GoTo no_delete
                End If
            Next
            ' Example: kkx 4 and del_num {1, 4}. k 0 copies pass(0); k 1 skips 1 and copies
            ' pass(2); k 2 copies pass(3); k 3 skips 4, so i reaches 5 = kkx+1 and the loop ends.
            ' kkx becomes 4 - 2 + 1 = 3, and pass(0..2) hold the old records 0, 2 and 3.
            If i = kkx + 1 Then Exit For

            ' Copies field by field into rev_pass(k), so pass can be blanked below without losing
            ' the kept values.
            rev_pass(k).id1 = pass(i).id1.Clone
            If rev_pass(k).id1 Is Nothing Then
                rev_pass(k).id1 = "id1"
            End If

            rev_pass(k).pass1 = pass(i).pass1.Clone
            If rev_pass(k).pass1 Is Nothing Then
                rev_pass(k).pass1 = "pass1"
            End If

            rev_pass(k).id2 = pass(i).id2.Clone
            If rev_pass(k).id2 Is Nothing Then
                rev_pass(k).id2 = "id2"
            End If

            rev_pass(k).pass2 = pass(i).pass2.Clone
            If rev_pass(k).pass2 Is Nothing Then
                rev_pass(k).pass2 = "pass2"
            End If

            rev_pass(k).id3 = pass(i).id3.Clone
            If rev_pass(k).id3 Is Nothing Then
                rev_pass(k).id3 = "id3"
            End If

            rev_pass(k).pass3 = pass(i).pass3.Clone
            If rev_pass(k).pass3 Is Nothing Then
                rev_pass(k).pass3 = "pass3"
            End If

            rev_pass(k).memo = pass(i).memo.Clone
            If rev_pass(k).memo Is Nothing Then
                rev_pass(k).memo = "freememo"
            End If

            rev_pass(k).TrPath = pass(i).TrPath.Clone
            If rev_pass(k).TrPath Is Nothing Then
                rev_pass(k).TrPath = ""
            End If

            i = i + 1
        Next
        '削除した分kkx数をカウントダウンさせる
        kkx = kkx - open_count + 1

        'そのあと全てのデータを空にもどして
        For j = 0 To (i - 1)
            ' Blanks every source slot the loop read, 0 to i-1, including deleted and trailing
            ' ones, before the kept records are written back.
            pass(j).id1 = ""
            pass(j).pass1 = ""
            pass(j).id2 = ""
            pass(j).pass2 = ""
            pass(j).id3 = ""
            pass(j).pass3 = ""
            pass(j).memo = ""
            pass(j).TrPath = ""
        Next
        '新たに並び替えしたデータをイレコ
        For j = 0 To (kkx - 1)
            If i = kkx + 1 Then Exit For
            ' Writes the compacted records back to 0 to kkx-1, with the same placeholder rule as
            ' the copy out.
            pass(j).id1 = rev_pass(j).id1.Clone
            If pass(j).id1 Is Nothing Then
                pass(j).id1 = "id1"
            End If

            pass(j).pass1 = rev_pass(j).pass1.Clone
            If pass(j).pass1 Is Nothing Then
                pass(j).pass1 = "pass1"
            End If

            pass(j).id2 = rev_pass(j).id2.Clone
            If pass(j).id2 Is Nothing Then
                pass(j).id2 = "id2"
            End If

            pass(j).pass2 = rev_pass(j).pass2.Clone
            If pass(j).pass2 Is Nothing Then
                pass(j).pass2 = "pass2"
            End If

            pass(j).id3 = rev_pass(j).id3.Clone
            If pass(j).id3 Is Nothing Then
                pass(j).id3 = "id3"
            End If

            pass(j).pass3 = rev_pass(j).pass3.Clone
            If pass(j).pass3 Is Nothing Then
                pass(j).pass3 = "pass3"
            End If

            pass(j).memo = rev_pass(j).memo.Clone
            If pass(j).memo Is Nothing Then
                pass(j).memo = "freememo"
            End If

            pass(j).TrPath = rev_pass(j).TrPath.Clone
            If pass(j).TrPath Is Nothing Then
                pass(j).TrPath = ""
            End If

        Next
        ' The view index moves to the new free slot and the header count is updated, so the next
        ' tree save records the new kkx. The data file must be saved as well for the two files to
        ' agree.
        view_kkx = kkx
        PassNode(0, 0, 1) = kkx
        TextBox13.Text = ""
        TextBox14.Text = ""
    End Sub
    ''' <summary>
    ''' Rebuilds TreeView1 from PassNode level by level, stopping each level at the first empty slot
    ''' or at the text Str(-1) gives. Roots are added in order without gaps, which lets Nodes(root)
    ''' and Nodes(child - 1) address the node just added. The child loop starts at 1, so header
    ''' values in (r,0,m) are never drawn as nodes.
    ''' </summary>
    Private Sub TreeView()

        TreeView1.Nodes.Clear()

        For root = 0 To 10

            If PassNode(root, 0, 0) = Str(-1) Or PassNode(root, 0, 0) = "" Then Exit For
            TreeView1.Nodes.Add(PassNode(root, 0, 0))
            For child = 1 To 5

                If PassNode(root, child, 0) = Str(-1) Or PassNode(root, child, 0) = "" Then Exit For
                TreeView1.Nodes(root).Nodes.Add(PassNode(root, child, 0))
                For mago = 1 To 5

                    If PassNode(root, child, mago) = Str(-1) Or PassNode(root, child, mago) = "" Then Exit For
                    TreeView1.Nodes(root).Nodes(child - 1).Nodes.Add(PassNode(root, child, mago))
                Next mago

            Next child

        Next root
        ' The comment lines come from header slots, not from a node.
        TextBox10.Text = PassNode(0, 0, 3) 'コメント(2行別)
        TextBox11.Text = PassNode(0, 0, 4) 'コメント(2行別)

    End Sub
    ''' <summary>
    ''' Blanks each record listed in del_num in place, without moving others or changing kkx, so
    ''' indexes stay as Button3 reported them.
    ''' </summary>
    Private Sub Data_Erase()
        Dim i As Integer

        For i = 0 To open_count - 1

            pass(del_num(i)).id1 = ""
            pass(del_num(i)).pass1 = ""
            pass(del_num(i)).id2 = ""
            pass(del_num(i)).pass2 = ""
            pass(del_num(i)).id3 = ""
            pass(del_num(i)).pass3 = ""
            pass(del_num(i)).memo = ""
            pass(del_num(i)).TrPath = ""
        Next
    End Sub


    ''' <summary>
    ''' Sets SameTreeNode when any node's FullPath equals SAME_TREE_NODE. Roots are compared here
    ''' and their descendants in SameNodeRecursive. A root's FullPath is its own text, so the
    ''' separator set inside the recursion does not matter for that first comparison.
    ''' </summary>
    Private Sub Same_Node()
        Dim n_node As TreeNode

        For Each n_node In TreeView1.Nodes
            If SAME_TREE_NODE = n_node.FullPath Then
                SameTreeNode = True
                Exit Sub
            End If
            SameNodeRecursive(n_node)
            ' Stops at the first root whose subtree contained a match.
            If SameTreeNode = True Then
                Exit Sub
            End If
        Next n_node
    End Sub
    ''' <summary>
    ''' Depth-first walk that visits a node's children before comparing the node itself. Exit Sub
    ''' leaves only the current level, but the flag it set stays True for the callers.
    ''' </summary>
    Private Sub SameNodeRecursive(ByVal n_node As TreeNode)
        Dim n_nodedex As TreeNode
        TreeView1.PathSeparator = "."
        For Each n_nodedex In n_node.Nodes
            Call SameNodeRecursive(n_nodedex)
            If SAME_TREE_NODE = n_nodedex.FullPath Then
                SameTreeNode = True
                Exit Sub
            End If
        Next n_nodedex
    End Sub

    ''' <summary>
    ''' Same walk as SameNodeRecursive: it matches descendants of n against pass(wwx).TrPath and
    ''' raises open_num1, taking the record index from the shared wwx counter that Button3 sets.
    ''' </summary>
    Private Sub ActRecursive(ByVal n As TreeNode)
        Dim nd As TreeNode
        TreeView1.PathSeparator = "."
        For Each nd In n.Nodes
            Call ActRecursive(nd)
            If pass(wwx).TrPath = nd.FullPath Then
                open_num1 = True
                Exit Sub
            End If
        Next nd
    End Sub
    ''' <summary>
    ''' Finds records whose TrPath matches no node. For each index 0 to kkx it checks roots directly
    ''' and deeper nodes through ActRecursive, and stores unmatched indexes in del_num. The scan
    ''' includes the free slot at kkx, so the count shown is open_count minus one and the list
    ''' leaves out its last entry. Example: kkx 4 with only record 1 orphaned gives del_num {1, 4},
    ''' open_count 2, TextBox13 showing 1 and TextBox14 showing "1 , ".
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim i As Integer
        Dim n As TreeNode

        del_num(300) = 0
        open_count = 0
        TextBox14.Text = ""
        TreeView1.PathSeparator = "."
        ' wwx is a form field because ActRecursive reads it for the record under test.
        For wwx = 0 To kkx

            open_num = True
            open_num1 = False

            For Each n In TreeView1.Nodes
                ' Roots are compared here because ActRecursive only compares descendants of the
                ' node it is given.
                If pass(wwx).TrPath = n.FullPath Then open_num1 = True
                Call ActRecursive(n)
            Next n
            If open_num1 = False Then
                open_num = False
            End If
            If open_num = False Then

                del_num(i) = wwx
                i = i + 1
                open_count = open_count + 1
            End If
        Next wwx
        TextBox13.Text = open_count - 1
        For i = 0 To open_count - 2

            TextBox14.Text = TextBox14.Text & del_num(i) & " , "

        Next i
        ' Compaction through Button6 is offered only when at least one record besides the free
        ' slot was flagged.
        If open_count - 1 > 0 Then
            Button6.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Shows the next record, with ggx clamped to kkx-1 so the free slot past the last record is
    ''' not shown. Example: view_kkx 2 and kkx 3 give ggx 3, which is clamped back to 2.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click


        ggx = view_kkx + 1
        If ggx > kkx - 1 Then
            ggx = kkx - 1
        End If

        TextBox1.Text = pass(ggx).id1
        TextBox2.Text = pass(ggx).pass1
        TextBox3.Text = pass(ggx).id2
        TextBox4.Text = pass(ggx).pass2
        TextBox5.Text = pass(ggx).id3
        TextBox6.Text = pass(ggx).pass3
        TextBox7.Text = pass(ggx).memo
        TextBox8.Text = pass(ggx).TrPath
        TextBox9.Text = ggx

        view_kkx = ggx

    End Sub
    ''' <summary>
    ''' Shows the previous record, clamped at index 0.
    ''' </summary>
    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click

        ggx = view_kkx - 1
        If ggx < 0 Then
            ggx = 0
        End If
        TextBox1.Text = pass(ggx).id1
        TextBox2.Text = pass(ggx).pass1
        TextBox3.Text = pass(ggx).id2
        TextBox4.Text = pass(ggx).pass2
        TextBox5.Text = pass(ggx).id3
        TextBox6.Text = pass(ggx).pass3
        TextBox7.Text = pass(ggx).memo
        TextBox8.Text = pass(ggx).TrPath
        TextBox9.Text = ggx

        view_kkx = ggx
    End Sub
    ''' <summary>
    ''' Overwrites the record at view_kkx with all eight text boxes. TreeView1_AfterSelect disables
    ''' this button when the selected node has no record, which is the case where view_kkx points at
    ''' the free slot.
    ''' </summary>
    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click


        ppx = view_kkx
        pass(ppx).id1 = TextBox1.Text
        pass(ppx).pass1 = TextBox2.Text
        pass(ppx).id2 = TextBox3.Text
        pass(ppx).pass2 = TextBox4.Text
        pass(ppx).id3 = TextBox5.Text
        pass(ppx).pass3 = TextBox6.Text
        pass(ppx).memo = TextBox7.Text
        pass(ppx).TrPath = TextBox8.Text

        ggx = ppx

        Button8.Enabled = True
    End Sub
    ''' <summary>
    ''' Appends the text boxes as a new record at pass(kkx) and grows kkx. TextBox8 holds the
    ''' selected node's path, filled by TreeView1_AfterSelect, and that ties the record to the node.
    ''' </summary>
    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click

        pass(kkx).id1 = TextBox1.Text
        pass(kkx).pass1 = TextBox2.Text
        pass(kkx).id2 = TextBox3.Text
        pass(kkx).pass2 = TextBox4.Text
        pass(kkx).id3 = TextBox5.Text
        pass(kkx).pass3 = TextBox6.Text
        pass(kkx).memo = TextBox7.Text
        pass(kkx).TrPath = TextBox8.Text

        ' ggx points at the new free slot, not at the record just added.
        kkx = kkx + 1
        ggx = kkx

        Button8.Enabled = True

    End Sub
    ''' <summary>
    ''' Fills the boxes from record 0 after a data load. TextBox9 shows the record count here, while
    ''' the browsing handlers show an index there.
    ''' </summary>
    Private Sub Data_Display()

        TextBox1.Text = pass(0).id1
        TextBox2.Text = pass(0).pass1
        TextBox3.Text = pass(0).id2
        TextBox4.Text = pass(0).pass2
        TextBox5.Text = pass(0).id3
        TextBox6.Text = pass(0).pass3
        TextBox7.Text = pass(0).memo
        TextBox8.Text = pass(0).TrPath
        TextBox9.Text = kkx

    End Sub
    ''' <summary>
    ''' Adds a root node after two checks: the ten-root cap, and, through Same_Node, that no node's
    ''' full path equals the new name. The grid has room for eleven roots, so a cap of ten stays
    ''' inside PassNode.
    ''' </summary>
    Private Sub Button18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button18.Click

        Dim InputTree As String

        Dim n_node As TreeNodeCollection = TreeView1.Nodes
        Dim kaisouTree As Integer
        kaisouTree = n_node.Count

        If kaisouTree = 10 Then
            MsgBox("親階層は１０段までです", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If

        ' InputBox returns an empty string on Cancel; an empty name passes the duplicate check but
        ' is not added below.
        InputTree = InputBox("作成するルートノード名称を入力して下さい。", "ルートノードの作成", "")
        SAME_TREE_NODE = InputTree
        SameTreeNode = False
        Call Same_Node()
        If SameTreeNode = True Then
            MsgBox("既に同じノードの階層があります。" & vbCrLf & "別の名称でノードを作成して下さい。", MsgBoxStyle.Exclamation, "ノード重複エラー")
            Exit Sub
        End If

        If InputTree = "" Or SameTreeNode = True Then
        Else
            ' Appends at the end, so existing root indexes stay the same.
            TreeView1.Nodes.Insert(TreeView1.Nodes.Count, New TreeNode(InputTree))
        End If
        ' RevTree and Button27 are set even when nothing was added.
        RevTree = True
        Button27.Enabled = True '0510
    End Sub
    ''' <summary>
    ''' Adds a child under the selected node. That node may have at most four children and must be
    ''' at depth one or two, so the new node lands at depth two or three, the deepest level the grid
    ''' stores.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click

        Dim InputTree As String
        Dim PPITree_SUB As String()
        Dim CurPath As TreeNode
        Dim kaisou As String
        Dim n_node As TreeNodeCollection = TreeView1.Nodes
        Dim kaisouTree As Integer
        Dim ChangeRootNode As String

        CurPath = TreeView1.SelectedNode
        kaisouTree = n_node.Count

        If kaisouTree = 0 Then
            MsgBox("先に上位階層を作成して下さい。", MsgBoxStyle.Exclamation, "子階層追加エラー")
            Exit Sub
        End If
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If


        Dim KouseiTree As Integer
        KouseiTree = TreeView1.SelectedNode.GetNodeCount(False)

        If KouseiTree = 5 Then
            MsgBox("子階層は５段までです", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If
        Same_KaiLevel2 = False
        SameTreeNode = False
        TreeView1.PathSeparator = "."
        ChangeRootNode = CurPath.FullPath
        ' Depth is the number of dot-separated segments in FullPath; kaisou is a String holding
        ' that count and is compared with numbers through conversion.
        PPITree_SUB = Split(ChangeRootNode, ".")
        kaisou = PPITree_SUB.Length
        If kaisou = 3 Then
            MsgBox("階層は３層までです", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If

        If kaisou <= 2 Then
            InputTree = InputBox("作成する子ノード名称を入力して下さい。", "子/孫ノードの追加", "")
            If kaisou = 1 Then
                ' The candidate full path is built from the selected node's segments plus the new
                ' name. Example: selected Mail.Work and name Box give Mail.Work.Box.
                SAME_TREE_NODE = (PPITree_SUB(0) & "." & InputTree)
            ElseIf kaisou = 2 Then
                SAME_TREE_NODE = (PPITree_SUB(0) & "." & PPITree_SUB(1) & "." & InputTree)
                Same_KaiLevel2 = True
            End If
            Call Same_Node()
            If SameTreeNode = True Then
                MsgBox("既に同じノードの階層があります。" & vbCrLf & "別の名称でノードを作成して下さい。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                Exit Sub
            End If
            If InputTree = "" Or SameTreeNode = True Then
            Else
                ' Inserted at index 0, so the new node appears first among its siblings.
                CurPath.Nodes.Insert(0, New TreeNode(InputTree))
            End If

        End If

        RevTree = True
        Button27.Enabled = True '0510
    End Sub

    ''' <summary>
    ''' Renames the selected node after a duplicate check. Roots are checked with Same_Node against
    ''' every node's full path; children and grandchildren are compared only with the names under
    ''' the same parent.
    ''' </summary>
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button20.Click
        Dim InputTree As String
        Dim CurPath As TreeNode
        Dim CurRootPath As String
        Dim PPITree_SUB As String()
        Dim kaisou As Integer
        Dim kaisouTree As Integer
        Dim sndkaisouTree As Integer
        Dim cnt_t As Integer
        Dim kaisonum As Integer
        Dim bbb As Integer


        CurPath = TreeView1.SelectedNode
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If
        InputTree = InputBox("変更する名称を入力して下さい。", "名称の変更", "")
        If InputTree = "" Then
            Exit Sub
        End If

        CurRootPath = CurPath.FullPath
        PPITree_SUB = Split(CurRootPath, ".")
        kaisou = PPITree_SUB.Length
        kaisouTree = TreeView1.SelectedNode.GetNodeCount(False)


        bbb = kaisouTree
        Select Case (kaisou)
            Case 1 'Root
                SAME_TREE_NODE = (InputTree)
                SameTreeNode = False
                Call Same_Node()
                If SameTreeNode = True Then
                    MsgBox("既に同じノードの階層があります。" & vbCrLf & "別のノード名で名称変更して下さい。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                    Exit Sub
                End If
            Case 2 'Leaf
                ' Probes sibling indexes 0 to 4 under the parent root. Indexing past the last
                ' sibling throws, and the Catch keeps the last valid index in cnt_t. Example:
                ' three siblings make Nodes(3) throw, so cnt_t becomes 2 and names 0 to 2 are
                ' compared.
                target_root_index = TreeView1.SelectedNode.Parent.Index  'ParentPathを探す
                target_child_index = TreeView1.SelectedNode.Index  'ParentPathを探す
                Try
                    For kaisonum = 0 To 4
                        If TreeView1.Nodes(target_root_index).Nodes(kaisonum).Text Is Nothing Then
                            cnt_t = kaisonum - 1
                            Exit For
                        End If

                    Next

                Catch ex As Exception
                    cnt_t = kaisonum - 1
                End Try
                ' The node's own current name is among the compared names, so renaming to the same
                ' text is refused too.
                For sndkaisouTree = 0 To cnt_t
                    If InputTree = TreeView1.Nodes(target_root_index).Nodes(sndkaisouTree).Text Then
                        MsgBox("既に同じノードの階層があります。" & vbCrLf & "別のノード名で名称変更して下さい。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                        Exit Sub
                    End If

                Next sndkaisouTree
            Case 3 'GrandLeaf
                ' For a grandchild the Catch writes the last valid index into bbb, which then
                ' bounds the comparison. Example: two siblings make Nodes(2) throw, so bbb becomes
                ' 1 and names 0 and 1 are compared.
                target_root_index = TreeView1.SelectedNode.Parent.Parent.Index  'ParentPathを探す
                target_child_index = TreeView1.SelectedNode.Parent.Index  'ParentPathを探す
                Try
                    For kaisonum = 0 To 4
                        If TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes(kaisonum).Text Is Nothing Then
                            cnt_t = kaisonum - 1
                            Exit For

                        End If
                    Next
                Catch ex As Exception
                    bbb = kaisonum - 1
                End Try
                For sndkaisouTree = 0 To bbb
                    If InputTree = TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes(sndkaisouTree).Text Then
                        MsgBox("既に同じノードの階層があります。" & vbCrLf & "別のノード名で名称変更して下さい。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                        Exit Sub
                    End If

                Next sndkaisouTree
        End Select

        ' Only the node text changes; TrPath values in pass are left as they were.
        CurPath.Text = InputTree
        RevTree = True
        Button27.Enabled = True '0510

    End Sub
    ''' <summary>
    ''' Removes the selected node after confirmation, and only when it has no children. Its records
    ''' in pass are not touched, so Button3 will list them afterwards because their TrPath no longer
    ''' matches a node.
    ''' </summary>
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button21.Click
        Dim countdel As Integer
        Dim kaisouTree As Integer
        Dim kesu As MsgBoxResult
        Dim n_node As TreeNodeCollection = TreeView1.Nodes

        kaisouTree = n_node.Count

        If kaisouTree = 0 Then
            MsgBox("削除する項目がありません。項目を作成して下さい。", MsgBoxStyle.Exclamation, "削除エラー")
            Exit Sub
        End If

        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If
        countdel = TreeView1.SelectedNode.GetNodeCount(False)
        ' A non-zero child count converts to True.
        If countdel Then
            MsgBox("削除できません。子または孫階層にフォルダが残っています", MsgBoxStyle.Exclamation, "削除エラー")
            Exit Sub
        End If
        kesu = MsgBox("選択されたノード(" & TreeView1.SelectedNode.Text & ") を削除しますか？", MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, "確認")
        If kesu = MsgBoxResult.Ok Then
            TreeView1.SelectedNode.Remove()
        End If
        RevTree = True
        Button27.Enabled = True '0510
    End Sub

    ''' <summary>
    ''' Shows the record whose TrPath equals the selected node's path, searching indexes 0 to kkx
    ''' and taking the first match. When none matches, the boxes are cleared, TextBox8 is preset to
    ''' the path, view_kkx is set to kkx, and Button17 (append) is enabled instead of Button16.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect

        Dim num As Integer
        Dim max As Integer
        Dim i As Boolean = True
        TreeView1.PathSeparator = "."

        max = kkx
        For num = 0 To max
            If TreeView1.SelectedNode.FullPath = pass(num).TrPath Then
                TextBox1.Text = pass(num).id1
                TextBox2.Text = pass(num).pass1
                TextBox3.Text = pass(num).id2
                TextBox4.Text = pass(num).pass2
                TextBox5.Text = pass(num).id3
                TextBox6.Text = pass(num).pass3
                TextBox7.Text = pass(num).memo
                TextBox8.Text = pass(num).TrPath
                TextBox9.Text = num
                i = True
                Button16.Enabled = True
                Button17.Enabled = False
                view_kkx = num
                Exit For
            End If
            ' i turns False after each non-matching index and True on a match before Exit For, so
            ' after the loop it tells whether any index matched.
            i = False

        Next

        If i = False Then
            Button16.Enabled = False
            Button17.Enabled = True
            TextBox1.Text = ""
            TextBox2.Text = ""
            TextBox3.Text = ""
            TextBox4.Text = ""
            TextBox5.Text = ""
            TextBox6.Text = ""
            TextBox7.Text = ""
            TextBox8.Text = TreeView1.SelectedNode.FullPath
            TextBox9.Text = kkx
            view_kkx = kkx
        End If

    End Sub

    ''' <summary>
    ''' Button3 enables this button after filling del_num and open_count, which Re_Data needs.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Call Re_Data()
        Button6.Enabled = False
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        TreeView1.ExpandAll()
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        TreeView1.CollapseAll()
    End Sub

    ''' <summary>
    ''' Copy: tree_select records the source node, and copy_done True makes TreePaste clone records
    ''' into new slots instead of moving them.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If
        copy_done = True
        cut_do = False
        Call tree_select()
        RevTree = True
        Button27.Enabled = True '0510

    End Sub
    ''' <summary>
    ''' Cut: the source node is kept in TreeNodePasteCollection, copy_done False makes TreePaste
    ''' rewrite the existing records' TrPath, and cut_do asks Cut_Doing to delete the source after
    ''' the paste.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If

        TreeNodePasteCollection = TreeView1.SelectedNode
        cut_do = False
        copy_done = False
        Call tree_select()
        ' Roots cannot be cut; tree_select has already shown a message for that case.
        If ins_kai_level <> 1 Then
            cut_do = True
        End If

    End Sub
    ''' <summary>
    ''' Asks before removing the cut source node. Cancel leaves it in place, so the tree then shows
    ''' both the source and the pasted node.
    ''' </summary>
    Private Sub Cut_Doing()
        Dim Node_Delete As MsgBoxResult

        Node_Delete = MsgBox("元の選択されたノード(" & TreeNodePasteCollection.FullPath & ")を削除します。" & vbCrLf & "一度削除すると復活は出来ません。" & vbCrLf & _
            "Cancelの場合、コピーしますが元のデータは残ります（Copyと同様）。" & vbCrLf & _
            "OK : 削除 / Cancel : Copy", MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, "ノード削除確認！！")
        If Node_Delete = MsgBoxResult.Ok Then
            TreeNodePasteCollection.Remove()
            RevTree = True
            Button27.Enabled = True '0510
        End If

    End Sub

    ''' <summary>
    ''' Pastes onto the selected node through TreePaste. A completed paste clears RootNode, and
    ''' Button8 is enabled because records in pass may have changed.
    ''' </summary>
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click

        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択しCopyまたはCut操作をして下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If

        Call TreePaste()
        If paste_done = 1 Then
            RootNode = Nothing
        End If
        RevTree = True
        Button8.Enabled = True '0510
        Button27.Enabled = True '0510

    End Sub
    ''' <summary>
    ''' Pastes the node captured by tree_select under the selected destination. It first rejects
    ''' destinations with five children, destinations named like the source's parent, and name
    ''' clashes with existing nodes. It then branches on the destination depth and on cel_hantei.
    ''' Copy mode makes a new record at pass(kkx) for each pasted node by cloning the source record
    ''' through Tree_Copy_done; cut mode rewrites TrPath of the records that Tree_Serch found.
    ''' Cut_Doing runs last.
    ''' </summary>
    Private Sub TreePaste()
        Dim kaisouTree As Integer
        Dim kaisou As String
        Dim HoldTargetNumber As Integer
        Dim HoldCopyNumber As Integer
        Dim SameNodeNumber As Integer
        Dim PPITree_SUB As String()
        Dim nodeNumber As Integer
        Dim cnt_t As Integer
        Dim kaisonum As Integer
        Dim SameCheckNode As Boolean

        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            paste_done = 0
            Exit Sub
        End If

        nodeNumber = TreeView1.SelectedNode.GetNodeCount(False)  'nextの数を調べる

        If nodeNumber = 5 Then
            MsgBox("子階層は５段までですのでコピーできません。", MsgBoxStyle.Exclamation, "入力エラー")
            paste_done = 0
            Exit Sub
        End If

        HoldCopyNumber = TreeView1.SelectedNode.Index

        ' Example: copying Mail.Work stores Mail here, so choosing any node named Mail as the
        ' destination stops the paste.
        If TreeView1.SelectedNode.Text = SAME_TREE_COPY_NODE Then
            MsgBox("既に同じノードの階層があります。" & vbCrLf & "Pasteを中断します。", MsgBoxStyle.Exclamation, "ノード重複エラー")
            paste_done = 0
            Exit Sub
        End If

        ' For a root destination, the new child will be appended at an index equal to its current
        ' child count, so target_child_index points at the node about to be added. Example: root 2
        ' with three children gives (2, 3). For a child destination, the pair names that child.
        If TreeView1.SelectedNode.Parent Is Nothing Then
            target_root_index = TreeView1.SelectedNode.Index  'ParentPathを探す
            target_child_index = nodeNumber

        Else
            target_root_index = TreeView1.SelectedNode.Parent.Index  'ParentPathを探す
            target_child_index = TreeView1.SelectedNode.Index

        End If
        TreeView1.PathSeparator = "."
        TrTargetPath = TreeView1.SelectedNode.FullPath
        PPITree_SUB = Split(TrTargetPath, ".")
        kaisou = PPITree_SUB.Length
        ' Counts all descendants; only the depth-three branch reads it.
        kaisouTree = TreeView1.SelectedNode.GetNodeCount(True)  'nextの最終の数を調べる　＝0で最終の終わり
        SameCheckNode = False

        Try
            ' Same sibling probe as Button20: the Catch on the first missing index leaves cnt_t at
            ' the last valid one.
            For kaisonum = 0 To 4
                If TreeView1.Nodes(target_root_index).Nodes(kaisonum).Text Is Nothing Then
                    cnt_t = kaisonum - 1
                    Exit For
                End If
            Next
        Catch ex As Exception
            cnt_t = kaisonum - 1
        End Try


        ' Looks under the destination root for an existing node with the copied node's name.
        For HoldTargetNumber = 0 To cnt_t
            If SAME_TREE_COPY_SUB_NODE = TreeView1.Nodes(target_root_index).Nodes(HoldTargetNumber).Text Then
                SameCheckNode = True
                SameNodeNumber = HoldTargetNumber
                Exit For
            End If
        Next HoldTargetNumber
        ' For a root destination that already holds a node with the copied name, any grandchild
        ' name shared with the copied node's children stops the paste.
        If kaisou = 1 And SameCheckNode = True Then
            For HoldTargetNumber = 0 To TreeView1.Nodes(target_root_index).Nodes(SameNodeNumber).GetNodeCount(False) - 1
                For kaisonum = 0 To SAME_TREE_COPY_MAGO_NUM - 1
                    If SAME_TREE_COPY_MAGO(kaisonum) = TreeView1.Nodes(target_root_index).Nodes(SameNodeNumber).Nodes(HoldTargetNumber).Text Then
                        MsgBox("既に同じノードがあります。" & vbCrLf & "Pasteを中断します。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                        paste_done = 0
                        Exit Sub
                    End If
                Next
            Next
        End If

        ' For a child destination, a grandchild that already carries the copied name stops the
        ' paste.
        If kaisou = 2 Then
            For HoldTargetNumber = 0 To nodeNumber - 1
                If SAME_TREE_COPY_SUB_NODE = TreeView1.Nodes(target_root_index).Nodes(HoldCopyNumber).Nodes(HoldTargetNumber).Text Then
                    MsgBox("既に同じノードがあります。" & vbCrLf & "Pasteを中断します。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                    paste_done = 0
                    Exit Sub
                End If
            Next
        End If
        Select Case (kaisou)
            Case 3 'Leaf
                ' A depth-three destination with no descendants cannot receive pasted nodes.
                If kaisouTree = 0 Then
                    MsgBox("受側：３階層なのでコピー不可です", MsgBoxStyle.Exclamation, "入力エラー")
                    paste_done = 0
                    Exit Sub
                End If
            Case 2 'Leaf copy_only 1kaisou
                ' A child destination accepts only a source without children, which is pasted as a
                ' grandchild.
                If InsertLeafNodeCount <> 0 Then
                    MsgBox("受側：２階層、挿入側２階層以上なのでコピー不可です", MsgBoxStyle.Exclamation, "入力エラー")
                    paste_done = 0
                    Exit Sub
                End If
                Select Case cel_hantei
                    Case "ins_1kai_3tree"
                        ' Segment 2 is the last segment of a depth-three source path. Example:
                        ' copying Mail.Work.Box and pasting onto Bank.Home adds Box under
                        ' Bank.Home, and copy mode makes a record with TrPath Bank.Home.Box.
                        TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou(2))
                        ' tree_select left save_num at 5, so Tree_Copy_done clones the source
                        ' node's own record, kkx_num(5).
                        If copy_done = True Then		'copy->paste動作で自己ターゲットの時はトラック参照を更新する
                            Call Tree_Copy_done()
                            pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou(2)
                        ElseIf copy_done = False Then			'paste動作時はcutファイル参照になるのでトラックは移動するがデータ叉更新の必要有り
                            ' Cut mode keeps the record and only moves its path.
                            pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou(2)
                        End If
                        paste_done = 1
                        If copy_done = True Then
                            ' kkx grows only for copies; a cut reuses the existing record.
                            kkx = kkx + 1
                        End If
                    Case "ins_1kai_2tree"
                        TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou(1))
                        If copy_done = True Then
                            Call Tree_Copy_done()
                            pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou(1)
                        ElseIf copy_done = False Then
                            pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou(1)
                        End If
                        paste_done = 1
                        If copy_done = True Then
                            kkx = kkx + 1

                        End If
                    Case "ins_1kai_1tree"
                        TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou(0))
                        If copy_done = True Then
                            Call Tree_Copy_done()
                            pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou(0)

                        ElseIf copy_done = False Then
                            pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou(0)
                        End If
                        paste_done = 1
                        If copy_done = True Then
                            kkx = kkx + 1

                        End If
                End Select

            ' Root destination: the pasted node becomes a child of that root, and its TrPath is
            ' the root path plus its name.
            Case 1 'leaf copy
                Select Case cel_hantei
                    Case "ins_1kai_3tree"
                        TreeView1.Nodes(target_root_index).Nodes.Add(insert_tree_kaisou(2))
                        If copy_done = True Then
                            Call Tree_Copy_done()
                            pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou(2)
                        ElseIf copy_done = False Then
                            pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou(2)
                        End If
                        paste_done = 1
                        If copy_done = True Then
                            kkx = kkx + 1

                        End If
                    Case "ins_2kai_3tree"
                        ' Segment 1 of the first child's path is the copied node's own name, added
                        ' as a new child at target_child_index; Leaf_3kaisou then fills in its
                        ' grandchildren and records.
                        TreeView1.Nodes(target_root_index).Nodes.Add(insert_tree_kaisou_0(1))
                        Call Leaf_3kaisou()
                        paste_done = 1
                    Case "ins_1kai_2tree"
                        TreeView1.Nodes(target_root_index).Nodes.Add(insert_tree_kaisou(1))
                        If copy_done = True Then
                            Call Tree_Copy_done()
                            pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou(1)
                        ElseIf copy_done = False Then
                            pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou(1)
                        End If
                        paste_done = 1
                        If copy_done = True Then
                            kkx = kkx + 1
                        End If
                    Case "ins_2kai_2tree"
                        TreeView1.Nodes(target_root_index).Nodes.Add(insert_tree_kaisou_0(0))
                        Call Leaf_2kaisou()
                        paste_done = 1
                    Case "ins_1kai_1tree"
                        TreeView1.Nodes(target_root_index).Nodes.Add(insert_tree_kaisou(0))
                        If copy_done = True Then
                            Call Tree_Copy_done()
                            pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou(0)
                        ElseIf copy_done = False Then
                            pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou(0)
                        End If
                        paste_done = 1
                        If copy_done = True Then
                            kkx = kkx + 1

                        End If
                End Select
            Case 0 'All_copy

                Call Select_Tree_Copy()
                paste_done = 1
        End Select

        ' The source is removed only after a paste that passed every check, since each failed
        ' check exits earlier.
        If cut_do = True Then
            Call Cut_Doing()
        End If


    End Sub
    ''' <summary>
    ''' Captures the node selected for Copy or Cut. Its children's split paths go into
    ''' insert_tree_kaisou_0 to _4 and their record indexes into kkx_num(0) to (4). Then the node's
    ''' own split path and record index go into insert_tree_kaisou and kkx_num(5), leaving save_num
    ''' at 5, which single-node pastes rely on. It also fills the duplicate-check fields and chooses
    ''' cel_hantei.
    ''' </summary>
    Private Sub tree_select()

        Dim i As Integer
        Dim node_setup() As TreeNode


        ' ReDim to Count - 1 gives a zero-length array when the node has no children, so
        ' InsertLeafNodeCount becomes 0.
        ReDim node_setup(TreeView1.SelectedNode.Nodes.Count - 1)

        If TreeView1.SelectedNode.FullPath Is Nothing Then
            Exit Sub
        End If 'ROOT代入の判断
        TreeView1.PathSeparator = "."
        TrTargetPath = TreeView1.SelectedNode.FullPath
        InsertLeafNodeCount = node_setup.Length		'copy leaf 総数
        TreeView1.SelectedNode.Nodes.CopyTo(node_setup, 0)
        Select Case InsertLeafNodeCount
            Case 1
                ' Each child is handled the same way. Tree_Serch stores the record index at slot
                ' save_num, so save_num must be set before each call.
                insert_tree_kaisou_0 = Split(node_setup(0).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(0).FullPath
                save_num = 0
                Call Tree_Serch()
            Case 2
                insert_tree_kaisou_0 = Split(node_setup(0).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(0).FullPath
                save_num = 0
                Call Tree_Serch()
                insert_tree_kaisou_1 = Split(node_setup(1).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(1).FullPath
                save_num = 1
                Call Tree_Serch()
            Case 3
                insert_tree_kaisou_0 = Split(node_setup(0).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(0).FullPath
                save_num = 0
                Call Tree_Serch()
                insert_tree_kaisou_1 = Split(node_setup(1).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(1).FullPath
                save_num = 1
                Call Tree_Serch()
                insert_tree_kaisou_2 = Split(node_setup(2).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(2).FullPath
                save_num = 2
                Call Tree_Serch()
            Case 4
                insert_tree_kaisou_0 = Split(node_setup(0).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(0).FullPath
                save_num = 0
                Call Tree_Serch()
                insert_tree_kaisou_1 = Split(node_setup(1).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(1).FullPath
                save_num = 1
                Call Tree_Serch()
                insert_tree_kaisou_2 = Split(node_setup(2).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(2).FullPath
                save_num = 2
                Call Tree_Serch()
                insert_tree_kaisou_3 = Split(node_setup(3).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(3).FullPath
                save_num = 3
                Call Tree_Serch()
            Case 5
                insert_tree_kaisou_0 = Split(node_setup(0).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(0).FullPath
                save_num = 0
                Call Tree_Serch()
                insert_tree_kaisou_1 = Split(node_setup(1).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(1).FullPath
                save_num = 1
                Call Tree_Serch()
                insert_tree_kaisou_2 = Split(node_setup(2).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(2).FullPath
                save_num = 2
                Call Tree_Serch()
                insert_tree_kaisou_3 = Split(node_setup(3).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(3).FullPath
                save_num = 3
                Call Tree_Serch()
                insert_tree_kaisou_4 = Split(node_setup(4).FullPath, ".")	'leaf.PASS split
                Target_Path = node_setup(4).FullPath
                save_num = 4
                Call Tree_Serch()
        End Select
        ' The node itself goes last, into slot 5.
        insert_tree_kaisou = Split(TrTargetPath, ".")	'root.PASS split
        Target_Path = TrTargetPath
        save_num = 5
        Call Tree_Serch()

        ins_kai_level = insert_tree_kaisou.Length	'root kaisou 確定

        ' RootNode receives the last path segment, the node's own name.
        If ins_kai_level = 1 Then
            RootNode = insert_tree_kaisou(0)	'新規root階層
        End If
        If ins_kai_level = 2 Then
            RootNode = insert_tree_kaisou(1)	'新規root階層
        End If
        If ins_kai_level = 3 Then
            RootNode = insert_tree_kaisou(2)	'新規root階層
        End If

        ' Roots stop here, before the duplicate-check fields and cel_hantei are set, so those keep
        ' their earlier values.
        If ins_kai_level = 1 Then
            MsgBox("Root階層のCopy or Cutはできません。", MsgBoxStyle.Exclamation, "選択エラー")
            Exit Sub
        End If
        ' Parent exists here because roots have already returned above.
        SAME_TREE_COPY_NODE = TreeView1.SelectedNode.Parent.Text
        SAME_TREE_COPY_SUB_NODE = TreeView1.SelectedNode.Text
        SAME_TREE_COPY_MAGO_NUM = node_setup.Length

        ' Copies up to five child names, matching the child limit.
        For i = 0 To SAME_TREE_COPY_MAGO_NUM - 1
            SAME_TREE_COPY_MAGO(i) = node_setup(i).Text
        Next
        ' Example: Mail.Work.Box without children gives ins_1kai_3tree, and Mail.Work with
        ' children gives ins_2kai_3tree.
        If InsertLeafNodeCount = 0 Then
            Select Case ins_kai_level
                Case 3
                    cel_hantei = "ins_1kai_3tree"

                Case 2
                    cel_hantei = "ins_1kai_2tree"

                Case 1
                    cel_hantei = "ins_1kai_1tree"

            End Select
        End If

        If InsertLeafNodeCount <> 0 Then	'ここでチェックしてから処理を開始する
            Select Case ins_kai_level
                Case 2
                    cel_hantei = "ins_2kai_3tree"

                Case 1
                    cel_hantei = "ins_2kai_2tree"


            End Select
        End If
    End Sub
    ''' <summary>
    ''' Second half of pasting a depth-two node that has children under a root. TreePaste has added
    ''' the node itself; this adds its grandchildren under
    ''' Nodes(target_root_index).Nodes(target_child_index). Copy mode clones the node's record
    ''' (save_num 5) and each child's record (save_num 0 to n-1) into new slots at kkx; cut mode
    ''' rewrites TrPath of the records kkx_num points to.
    ''' </summary>
    Private Sub Leaf_3kaisou()
        Select Case InsertLeafNodeCount
            Case 1
                ' Segment 2 of a child's path is that child's own name; segment 1, the copied
                ' node's name, forms the middle of every new path.
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(2))

                If copy_done = True Then
                    save_num = 5
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                    ' Each clone is followed by its TrPath and a kkx step, so the next clone lands
                    ' in the following free slot.
                    save_num = 0
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_0(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                ElseIf copy_done = False Then
                    ' Cut mode: the same records move to paths under the destination, and kkx is
                    ' unchanged.
                    pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1)
                    pass(kkx_num(0)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_0(2)

                End If

            ' Example: copying Mail.Work with children A and B and pasting on root Bank gives
            ' Bank.Work with A and B. Copy mode appends records with TrPath Bank.Work, Bank.Work.A
            ' and Bank.Work.B, growing kkx by three.
            Case 2
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(2))
                If copy_done = True Then
                    save_num = 5
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                    save_num = 0
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_0(2)

                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 1
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_1(2)

                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                ElseIf copy_done = False Then
                    pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1)
                    pass(kkx_num(0)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_1(2)
                End If
            Case 3
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(2))
                If copy_done = True Then
                    save_num = 5
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 0
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_0(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 1
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_1(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                    save_num = 2
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_2(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If
                ElseIf copy_done = False Then
                    pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1)
                    pass(kkx_num(0)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_2(2)

                End If

            Case 4
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_3(2))
                If copy_done = True Then
                    save_num = 5
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If
                    save_num = 0
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_0(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 1
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_1(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If
                    save_num = 2
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_2(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 3
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_3(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                ElseIf copy_done = False Then
                    pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1)
                    pass(kkx_num(0)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_2(2)
                    pass(kkx_num(3)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_3(2)

                End If

            Case 5
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_3(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_4(2))

                If copy_done = True Then
                    save_num = 5
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If
                    save_num = 0
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_0(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 1
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_1(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If
                    save_num = 2
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_2(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 3
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_3(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If


                    save_num = 4
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_4(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If


                ElseIf copy_done = False Then
                    pass(kkx_num(5)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1)
                    pass(kkx_num(0)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_2(2)
                    pass(kkx_num(3)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_3(2)
                    pass(kkx_num(4)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(1) & "." & insert_tree_kaisou_4(2)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Counterpart of Leaf_3kaisou for the ins_2kai_2tree case: it adds segment 1 of each child's
    ''' path under Nodes(target_root_index).Nodes(target_child_index) and builds TrPath from segment
    ''' 2. Unlike Leaf_3kaisou, it creates or moves records only for the children, not for the
    ''' copied node itself.
    ''' </summary>
    Private Sub Leaf_2kaisou()
        Select Case InsertLeafNodeCount
            Case 1
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(1))
                If copy_done = True Then
                    save_num = 0
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If
                ElseIf copy_done = False Then
                    pass(kkx_num(0)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(2)

                End If

            Case 2
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(1))
                If copy_done = True Then
                    save_num = 0
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                    save_num = 1
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_1(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                ElseIf copy_done = False Then
                    pass(kkx_num(0)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath & "." & insert_tree_kaisou_1(2)

                End If

            Case 3
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(1))
                If copy_done = True Then
                    save_num = 0
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                    save_num = 1
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_1(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 2
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_2(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                ElseIf copy_done = False Then
                    pass(kkx_num(0)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath & "." & insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath & "." & insert_tree_kaisou_2(2)

                End If

            Case 4
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_3(1))
                If copy_done = True Then
                    save_num = 0
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 1
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_1(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                    save_num = 2
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_2(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 3
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_3(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                ElseIf copy_done = False Then
                    pass(kkx_num(0)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath & "." & insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath & "." & insert_tree_kaisou_2(2)
                    pass(kkx_num(3)).TrPath = TrTargetPath & "." & insert_tree_kaisou_3(2)

                End If

            Case 5
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_3(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_4(1))

                If copy_done = True Then
                    save_num = 0
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                    save_num = 1
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_1(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 2
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_2(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If

                    save_num = 3
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_3(2)
                    If copy_done = True Then
                        kkx = kkx + 1
                    End If

                    save_num = 4
                    Call Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath & "." & insert_tree_kaisou_4(2)
                    If copy_done = True Then
                        kkx = kkx + 1

                    End If
                ElseIf copy_done = False Then

                    pass(kkx_num(0)).TrPath = TrTargetPath & "." & insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath & "." & insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath & "." & insert_tree_kaisou_2(2)
                    pass(kkx_num(3)).TrPath = TrTargetPath & "." & insert_tree_kaisou_3(2)
                    pass(kkx_num(4)).TrPath = TrTargetPath & "." & insert_tree_kaisou_4(2)

                End If
        End Select
    End Sub
    ''' <summary>
    ''' Searches pass(0) to pass(kkx) in order for a TrPath equal to Target_Path. The first matching
    ''' index goes into kkx_num(save_num), or kkx when nothing matches. Example: kkx 3 and no match
    ''' leave kkx_num(save_num) = 3, the free slot.
    ''' </summary>
    Private Sub Tree_Serch()
        Dim cnt As Integer
        Dim not_found As Boolean

        cnt = 0
        not_found = False
        For cnt = 0 To kkx
            If Target_Path = pass(cnt).TrPath Then 'ターゲットになるフォルダと同じパスの場合
                kkx_num(save_num) = cnt
                Exit For
            End If
            ' not_found is raised only when the last index is reached without an Exit For.
            If cnt = kkx Then
                not_found = True
            End If
        Next
        If not_found = True Then
            kkx_num(save_num) = kkx
        End If
    End Sub
    ''' <summary>
    ''' Copies the seven credential and memo fields of pass(kkx_num(save_num)) into pass(kkx),
    ''' replacing Nothing with placeholder text. TrPath is left for the caller to set, and kkx is
    ''' not advanced here. Callers set save_num first and must keep kkx below the 396-slot capacity.
    ''' </summary>
    Private Sub Tree_Copy_done()
        Dim new_id1 As String
        Dim new_id2 As String
        Dim new_id3 As String
        Dim new_pass1 As String
        Dim new_pass2 As String
        Dim new_pass3 As String
        Dim new_memo As String

        new_id1 = pass(kkx_num(save_num)).id1
        If new_id1 Is Nothing Then
            new_id1 = "id1"
        End If

        new_pass1 = pass(kkx_num(save_num)).pass1
        If new_pass1 Is Nothing Then
            new_pass1 = "pass1"
        End If

        new_id2 = pass(kkx_num(save_num)).id2
        If new_id2 Is Nothing Then
            new_id2 = "id2"
        End If

        new_pass2 = pass(kkx_num(save_num)).pass2
        If new_pass2 Is Nothing Then
            new_pass2 = "pass2"
        End If

        new_id3 = pass(kkx_num(save_num)).id3
        If new_id3 Is Nothing Then
            new_id3 = "id3"
        End If

        new_pass3 = pass(kkx_num(save_num)).pass3
        If new_pass3 Is Nothing Then
            new_pass3 = "pass3"
        End If

        new_memo = pass(kkx_num(save_num)).memo
        If new_memo Is Nothing Then
            new_memo = "freememo"
        End If

        pass(kkx).id1 = new_id1
        pass(kkx).pass1 = new_pass1
        pass(kkx).id2 = new_id2
        pass(kkx).pass2 = new_pass2
        pass(kkx).id3 = new_id3
        pass(kkx).pass3 = new_pass3
        pass(kkx).memo = new_memo
    End Sub
    ''' <summary>
    ''' Adds a new root named RootNode and passes the selected node's current children to AddRange
    ''' under it; no records in pass are created or moved.
    ''' </summary>
    Private Sub Select_Tree_Copy()
        Dim node_setup() As TreeNode

        ReDim node_setup(TreeView1.SelectedNode.Nodes.Count - 1)

        TreeView1.SelectedNode.Nodes.CopyTo(node_setup, 0)
        TreeView1.Nodes.Add(RootNode).Nodes.AddRange(node_setup)	 'NEW ROOT INSERT
        node_setup = Nothing

    End Sub
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        PassNode(0, 0, 3) = TextBox10.Text 'コメント(2行別)
        RevTree = True
    End Sub
    Private Sub Button24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button24.Click
        PassNode(0, 0, 4) = TextBox11.Text 'コメント(2行別)
        RevTree = True
    End Sub
    ''' <summary>
    ''' Writes an ini with two lines, TextBox15 first and TextBox12 second. InitialDataLoad reads
    ''' line one into FILE_TREE_NAME and line two into FILE_DATA_NAME, and Button4 shows those in
    ''' TextBox15 and TextBox12, so each box gets its own text back on the next ini load.
    ''' </summary>
    Private Sub Button25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        FILE_TREE_NAME = TextBox12.Text
        FILE_DATA_NAME = TextBox15.Text
        Try

            SaveFileDialog1.Filter = "INI Data(*.ini)|*.ini"
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                INITIAL_SAVE_FILE = SaveFileDialog1.FileName
                ' CreateText overwrites an existing file and writes UTF-8.
                Dim fs As System.IO.StreamWriter = System.IO.File.CreateText(INITIAL_SAVE_FILE)
                fs.WriteLine(FILE_DATA_NAME)
                fs.WriteLine(FILE_TREE_NAME)
                fs.Close()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try


    End Sub
    ''' <summary>
    ''' Commits TreeView1 into PassNode and redraws from it, so the view shows exactly what a tree
    ''' save would write.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click

        Call Tree_ReSave()
        Call TreeView()

    End Sub

    ''' <summary>
    ''' Loads an ini the user chooses and shows the two file names; Button25 is enabled so the names
    ''' can be written back.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim Initial = New OpenFileDialog()
        Try
            Initial.InitialDirectory = "c:\My Documents\"
            Initial.Filter = "ini files (*.ini)|*.ini"
            If Initial.ShowDialog() = DialogResult.OK Then
                INITIAL_LOAD_FILE = Initial.FileName
                InitialDataLoad()
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        TextBox12.Text = FILE_DATA_NAME
        TextBox15.Text = FILE_TREE_NAME
        Button25.Enabled = True
    End Sub
    ''' <summary>
    ''' Reads lines in pairs until end of file. With more than two lines the last pair wins, and
    ''' with an odd count the final ReadLine returns Nothing for FILE_DATA_NAME.
    ''' </summary>
    Private Sub InitialDataLoad()

        Try
            Dim reader As System.IO.StreamReader = System.IO.File.OpenText(INITIAL_LOAD_FILE)

            Do While reader.Peek <> -1
                FILE_TREE_NAME = reader.ReadLine
                FILE_DATA_NAME = reader.ReadLine
            Loop
            reader.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' Unlocks Button1 when both registration boxes match fixed strings after each character code
    ''' is shifted down by 3; for example 'd' (100) becomes 'a' (97). On a match, both boxes and
    ''' this button are disabled.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        Dim num As Integer
        Dim str3 As String = ""
        Dim str4 As String = ""
        Dim Strid3 As String
        Dim Strpass3 As String
        Dim z As String = ""
        Dim j As String = ""

        str3 = TextBox16.Text
        str4 = TextBox17.Text
        Strid3 = "jh4hmd0"
        Strpass3 = "0455261"

        For num = 1 To Len(str3)
            z = z & Chr(Asc(Mid(str3, num, 1)) - 3)
        Next
        For num = 1 To Len(str4)
            j = j & Chr(Asc(Mid(str4, num, 1)) - 3)
        Next

        If z = Strid3 And j = Strpass3 Then
            TextBox16.Enabled = False
            TextBox17.Enabled = False
            Button1.Enabled = True
            Button5.Enabled = False

        ElseIf z <> Strid3 Or j <> Strpass3 Then
            MsgBox("登録コードが間違っています。正しいコードを入力して下さい。", MsgBoxStyle.Exclamation, "登録コードエラー")

        End If
    End Sub
    ''' <summary>
    ''' Encrypts a whole file with DES into the base name plus .ppm. The file is read fully into
    ''' memory. Key and IV are both derived from the UTF-8 bytes of the key text by
    ''' ResizeBytesArray, the same derivation DecryptFile uses. DESCryptoServiceProvider defaults to
    ''' CBC mode with PKCS7 padding.
    ''' </summary>
    Public Shared Sub EncryptFile(ByVal fileName As String, ByVal key As String)
        Dim bytesIn() As Byte
        Dim bytesKey() As Byte
        Dim cryptStream As CryptoStream
        Dim des As DESCryptoServiceProvider
        Dim desEncrypt As ICryptoTransform
        Dim fsIn As New FileStream(fileName, FileMode.Open, FileAccess.Read)
        ' ReDim to Length - 1 sizes the buffer to the file length; an empty file gives a
        ' zero-length buffer.
        ReDim bytesIn(CInt(fsIn.Length - 1))
        fsIn.Read(bytesIn, 0, bytesIn.Length)
        fsIn.Close()
        des = New DESCryptoServiceProvider()
        bytesKey = System.Text.Encoding.UTF8.GetBytes(key)
        ' DES uses 8-byte keys and IVs, so the key text is padded or folded to 8 bytes. Example: a
        ' 3-byte key text fills bytes 0 to 2 and leaves the rest zero, and the IV gets the same 8
        ' bytes.
        des.Key = ResizeBytesArray(bytesKey, des.Key.Length)
        des.IV = ResizeBytesArray(bytesKey, des.IV.Length)
        Dim fsOut As FileStream
        ' Example: tree.dat becomes tree.ppm.
        Dim outFileName As String = fileName.Substring(0, fileName.Length - 4) & ".ppm"
        fsOut = New FileStream(outFileName, FileMode.Create, FileAccess.Write)
        desEncrypt = des.CreateEncryptor()
        cryptStream = New CryptoStream(fsOut, desEncrypt, CryptoStreamMode.Write)
        cryptStream.Write(bytesIn, 0, bytesIn.Length)
        ' Closing the CryptoStream flushes the final padded block; without it the output would be
        ' missing its last block.
        cryptStream.Close()
        fsOut.Close()
    End Sub
    ''' <summary>
    ''' Decrypts the base name plus .ppm, whatever extension fileName carries, into the base name
    ''' plus .001, using the same key derivation as EncryptFile. dec_error reports the outcome to
    ''' the callers, which delete the .001 on failure. A wrong key or a damaged file usually
    ''' surfaces as a CryptographicException on the final padded block.
    ''' </summary>
    Public Shared Sub DecryptFile(ByVal fileName As String, ByVal key As String)
        Dim bytesKey() As Byte
        Dim cryptStream As CryptoStream
        Dim des As New DESCryptoServiceProvider()
        bytesKey = System.Text.Encoding.UTF8.GetBytes(key)
        des.Key = ResizeBytesArray(bytesKey, des.Key.Length)
        des.IV = ResizeBytesArray(bytesKey, des.IV.Length)
        Dim desDecrypt As ICryptoTransform
        Dim inFileName As String = fileName.Substring(0, fileName.Length - 4) & ".ppm"
        Dim fsIn As New FileStream(inFileName, FileMode.Open, FileAccess.Read)
        desDecrypt = des.CreateDecryptor()
        cryptStream = New CryptoStream(fsIn, desDecrypt, CryptoStreamMode.Read)
        Dim fsOut As FileStream
        Dim outFileName As String = fileName.Substring(0, fileName.Length - 4) & ".001"
        fsOut = New FileStream(outFileName, FileMode.Create, FileAccess.Write)
        Dim bs() As Byte
        Dim fi As FileInfo
        Dim readLen As Integer
        Try
            ReDim bs(255)
            Do
                ' Copies in 256-byte chunks until Read returns 0 at the end of the decrypted
                ' stream.
                readLen = cryptStream.Read(bs, 0, bs.Length)
                If readLen > 0 Then
                    fsOut.Write(bs, 0, readLen)
                End If
            Loop While readLen > 0
            cryptStream.Close()
            fsIn.Close()
            fsOut.Close()
            dec_error = False
            fi = New FileInfo(outFileName)
            With fi
                .Attributes = .Attributes And Not FileAttributes.Hidden
            End With
        Catch ex As Exception
            ' The streams are closed so that the caller can delete the partial .001.
            MsgBox("暗号化ファイルが壊れていると思われます。" & vbCrLf & "データを確認し再度ロードして下さい。", MsgBoxStyle.Exclamation, "ロードエラー")
            dec_error = True
            fsOut.Close()
            fsIn.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Fits the key bytes to newSize. A shorter array is copied with the rest left zero; an equal
    ''' or longer one is folded by XOR, cycling through the positions. Example with newSize 8 and
    ''' ten bytes b0 to b9: positions 0 to 7 take b0 to b7, then position 0 becomes b0 Xor b8 and
    ''' position 1 becomes b1 Xor b9.
    ''' </summary>
    Private Shared Function ResizeBytesArray(ByVal bytes() As Byte, ByVal newSize As Integer) As Byte()
        Dim newBytes(newSize - 1) As Byte
        Dim i As Integer
        Dim j As Integer
        Dim pos As Integer
        If bytes.Length < newSize Then
            For i = 0 To bytes.Length - 1
                newBytes(i) = bytes(i)
            Next
        Else
            ' With exactly newSize bytes, each value is XORed with zero, which copies it
            ' unchanged.
            pos = 0
            For j = 0 To bytes.Length - 1
                newBytes(pos) = newBytes(pos) Xor bytes(j)
                pos = pos + 1
                If pos >= newBytes.Length Then
                    pos = 0
                End If
            Next
        End If
        Return newBytes
    End Function

End Class
