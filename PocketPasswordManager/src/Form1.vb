Imports System.Security.Cryptography

Public Class Form1

    'コントロール作成
    Private imageButton1 As ImageButton
    Private imageButton2 As ImageButton
    Private imageButton3 As ImageButton
    Private imageButton4 As ImageButton
    Private imageButton5 As ImageButton
    Private imageButton6 As ImageButton
    Private imageButton7 As ImageButton
    Private imageButton8 As ImageButton
    Private imageButton9 As ImageButton
    Private imageButton10 As ImageButton
    Private imageButton11 As ImageButton


    Private m_xMouse As Integer   'X座標
    Private m_yMouse As Integer   'Y座標
    Private m_xSize As Integer    'サイズ
    Private box1_location_x As Integer
    Private box1_location_y As Integer
    Private box1_size_x As Integer
    Private box1_size_y As Integer
    Private box1_size_input_x As Integer
    Private box2_location_x As Integer
    Private box2_location_y As Integer
    Private box2_size_x As Integer
    Private box2_size_y As Integer
    Private box3_location_x As Integer
    Private box3_location_y As Integer
    Private box3_size_x As Integer
    Private box3_size_y As Integer
    Private box1_size_y_yoko As Integer
    Private box2_size_y_yoko As Integer

    Dim PassClip As String
    Dim TrSelectPath As String      'ツリー選択パス（選択同時に移動ノードとして取得)
    Dim SaveSelectPath As String    'ツリー選択パス（保存用）

    Dim INITIAL_LOAD_FILE As String = ("\Program Files\PocketPasswordManager\ppm.ini")
    Dim INITIAL_SAVE_FILE As String = ("\Program Files\PocketPasswordManager\ppm.ini")
    Dim FILE_TREE_DEFAULT_NAME As String     '標準起動時のファイル名　
    Dim IniFileNodeName As String
    Dim IniFileDataName As String
    Dim FILE_DATA_NAME As String     '標準起動時のファイル名　

    Dim file_name As String
    Dim frm7form_load As Boolean = False
    Dim bright As String
    Dim enc_onoff As String

    Dim root, child As Integer         '//関数変数 	
    Dim mago As Integer

    Dim rec_x() As Integer             '//ツリー削除時にリスト広域変数を降順に指示
    Dim hhx As Integer = 0             '//ポインタ数　
    Dim dpi_value As System.Drawing.SizeF
    Dim clip_str As String
    Dim select_tree_num As Integer     '//ツリー選択数の取得（Copyした際に与えられる)
    Dim ins_right_num As Integer       '//Copy Toノードの既存取得ノードの格納
    Dim ins_kai_level As String        '//Copy Toノードの最大階層取得
    Dim cel_hantei As String           '//Copy Toノードの挿入判定

    Dim TrTargetPath As String      '//移動先ノードフルパス 
    Dim Target_Path As String      '//移動先ノードフルパス 
    Dim RootNode As String         '//中略後の移動先ノード名
    Dim paste_done As Integer             '//0:paste正常完了　0以外：paste途中異常終了 

    Dim copy_done As Boolean           '//True:Copy完了　false:Cut完了　（Paste後の同一ノード挿入条件)
    Dim cut_done As Boolean            '//Cut実行を知る為(Cut時の元ノードの削除)
    Dim nCount_kaisou() As String  '//Copyノードの最大階層。

    Dim insert_tree_kaisou() As String  '//Copyノードの全ての階層。
    Dim insert_tree_kaisou_0() As String  '//Copyノードの全ての階層。
    Dim insert_tree_kaisou_1() As String  '//Copyノードの全ての階層。
    Dim insert_tree_kaisou_2() As String  '//Copyノードの全ての階層。
    Dim insert_tree_kaisou_3() As String  '//Copyノードの全ての階層。
    Dim insert_tree_kaisou_4() As String  '//Copyノードの全ての階層。
    Dim insert_tree_kaisou_5() As String  '//Copyノードの全ての階層。
    Dim kkx_num(5) As Integer    '//コピー対象ユーザーデータnumber　５段階まで
    Dim save_num As Integer        '//
    Dim InsertLeafNodeCount As Integer  '//コピーする子階層の数 <避雷針>
    Dim target_root_index As Integer  '//コピー先のrootノードの配列数
    Dim target_child_index As Integer  '//コピー先のchildノードの配列数
    Dim SAME_TREE_NODE As String        '//同一ノード検索用  
    Dim SAME_TREE_COPY_NODE As String        '//親ノード名検索用  
    Dim SAME_TREE_COPY_SUB_NODE As String        '//親ノード名検索用  
    Dim SAME_TREE_COPY_MAGO(4) As String        '//孫ノード名検索用  
    Dim SAME_TREE_COPY_MAGO_NUM As Integer   '//孫ノードの数
    Dim SameTreeNode As Boolean        '//方法定義用  
    Dim Same_KaiLevel2 As Boolean        '//方法定義用  
    Dim cut_do As Boolean = False        '//方法定義用  
    Dim TreeNodePasteCollection As TreeNode        '//ツリー削除用変数  

    Private TNode() As String
    Private target As TextBox     '入力文字列挿入先TextBox'

    Public Shared Sub Main()
        Application.Run(My.Forms.Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'この呼び出しは､Windows フォーム デザイナで必要です｡
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加
        'コントロール作成
        imageButton1 = New ImageButton()

        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton1.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.newrootfolder.bmp"))
            imageButton1.Location = New Point(0, 0)
            imageButton1.Size = New Size(30, 25)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton1.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.newrootfolder60_50.bmp"))
            imageButton1.Location = New Point(0, 0)
            imageButton1.Size = New Size(60, 50)
        End If


        AddHandler imageButton1.Click, New EventHandler(AddressOf ImageButton1_Click)
        Me.Controls.Add(imageButton1)

        ' ImageButton２の作成
        imageButton2 = New ImageButton()
        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton2.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.newsubfolder.bmp"))
            imageButton2.Location = New Point(27, 0)
            imageButton2.Size = New Size(30, 25)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton2.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.newsubfolder60_50.bmp"))
            imageButton2.Location = New Point(54, 0)
            imageButton2.Size = New Size(60, 50)
        End If
        AddHandler imageButton2.Click, New EventHandler(AddressOf ImageButton2_Click)
        Me.Controls.Add(imageButton2)

        ' ImageButton３の作成
        imageButton3 = New ImageButton()
        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton3.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.delfolder.bmp"))
            imageButton3.Location = New Point(56, 0)
            imageButton3.Size = New Size(30, 25)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton3.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.delfolder60_50.bmp"))
            imageButton3.Location = New Point(112, 0)
            imageButton3.Size = New Size(60, 50)
        End If
        AddHandler imageButton3.Click, New EventHandler(AddressOf ImageButton3_Click)
        Me.Controls.Add(imageButton3)

        ' ImageButton４の作成
        imageButton4 = New ImageButton()
        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton4.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.rename.bmp"))
            imageButton4.Location = New Point(84, 0)
            imageButton4.Size = New Size(30, 25)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton4.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.rename60_50.bmp"))
            imageButton4.Location = New Point(168, 0)
            imageButton4.Size = New Size(60, 50)
        End If
        AddHandler imageButton4.Click, New EventHandler(AddressOf ImageButton4_Click)
        Me.Controls.Add(imageButton4)

        '******** expand Button ***********
        imageButton5 = New ImageButton()
        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton5.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.expand.bmp"))
            imageButton5.Location = New Point(112, 0)
            imageButton5.Size = New Size(30, 25)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton5.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.expand60_50.bmp"))
            imageButton5.Location = New Point(224, 0)
            imageButton5.Size = New Size(60, 50)
        End If
        AddHandler imageButton5.Click, New EventHandler(AddressOf ImageButton5_Click)
        Me.Controls.Add(imageButton5)

        '******** close Button ***********
        imageButton6 = New ImageButton()
        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton6.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.close.bmp"))
            imageButton6.Location = New Point(140, 0)
            imageButton6.Size = New Size(30, 25)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton6.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.close60_50.bmp"))
            imageButton6.Location = New Point(280, 0)
            imageButton6.Size = New Size(60, 50)
        End If
        AddHandler imageButton6.Click, New EventHandler(AddressOf ImageButton6_Click)
        Me.Controls.Add(imageButton6)

        '******** input Button ***********
        imageButton7 = New ImageButton()
        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton7.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.input.bmp"))
            imageButton7.Location = New Point(168, 0)
            imageButton7.Size = New Size(36, 25)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton7.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.input72_50.bmp"))
            imageButton7.Location = New Point(336, 0)
            imageButton7.Size = New Size(72, 50)
        End If
        AddHandler imageButton7.Click, New EventHandler(AddressOf ImageButton7_Click)
        Me.Controls.Add(imageButton7)

        '******** enter Button ***********
        imageButton8 = New ImageButton()
        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton8.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.enter.bmp"))
            imageButton8.Location = New Point(204, 0)
            imageButton8.Size = New Size(36, 25)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton8.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.enter72_50.bmp"))
            imageButton8.Location = New Point(408, 0)
            imageButton8.Size = New Size(72, 50)
        End If
        AddHandler imageButton8.Click, New EventHandler(AddressOf ImageButton8_Click)
        Me.Controls.Add(imageButton8)

        '******** Copy Button ***********
        imageButton9 = New ImageButton()
        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton9.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.TreeCopy.bmp"))
            imageButton9.Location = New Point(0, 247)
            imageButton9.Size = New Size(35, 20)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton9.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.TreeCopy70_40.bmp"))
            imageButton9.Location = New Point(0, 494)
            imageButton9.Size = New Size(70, 40)
        End If
        AddHandler imageButton9.Click, New EventHandler(AddressOf ImageButton9_Click)
        Me.Controls.Add(imageButton9)

        '******** Cut Button ***********
        imageButton10 = New ImageButton()
        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton10.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.TreeCut.bmp"))
            imageButton10.Location = New Point(40, 247)
            imageButton10.Size = New Size(35, 20)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton10.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.TreeCut70_40.bmp"))
            imageButton10.Location = New Point(80, 494)
            imageButton10.Size = New Size(70, 40)
        End If
        AddHandler imageButton10.Click, New EventHandler(AddressOf ImageButton10_Click)
        Me.Controls.Add(imageButton10)

        '******** Paste Button ***********
        imageButton11 = New ImageButton()
        If myControl.Width = 240 Or myControl.Width = 320 Then
            imageButton11.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.TreePaste.bmp"))
            imageButton11.Location = New Point(80, 247)
            imageButton11.Size = New Size(35, 20)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            imageButton11.Image_k = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PocketPasswordManager.TreePaste70_40.bmp"))
            imageButton11.Location = New Point(160, 494)
            imageButton11.Size = New Size(70, 40)
        End If
        AddHandler imageButton11.Click, New EventHandler(AddressOf ImageButton11_Click)
        Me.Controls.Add(imageButton11)

        'imageList1 set
        If myControl.Width = 240 Or myControl.Width = 320 Then
            ImageList1.ImageSize = New Size(16, 16)
        ElseIf myControl.Width = 480 Or myControl.Width = 640 Then
            ImageList1.ImageSize = New Size(32, 32)
        End If

    End Sub

    Private Sub id1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles id1.GotFocus
        target = id1
    End Sub

    Private Sub id2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles id2.GotFocus
        target = id2
    End Sub
    Private Sub id3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles id3.GotFocus
        target = id3
    End Sub
    Private Sub pass1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles pass1.GotFocus
        target = pass1
    End Sub
    Private Sub pass2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles pass2.GotFocus
        target = pass2
    End Sub
    Private Sub pass3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles pass3.GotFocus
        target = pass3
    End Sub
    Private Sub memo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles memo.GotFocus
        target = memo
    End Sub

    Private Sub Copy()
        If target Is Nothing Then
        Else
            clip_str = target.SelectedText
        End If
    End Sub

    Private Sub Cut()
        If target Is Nothing Then
        Else
            clip_str = target.SelectedText
            target.SelectedText = ""
        End If
    End Sub

    Private Sub Paste()
        If target Is Nothing Then
        Else
            target.SelectedText = clip_str
        End If
    End Sub

    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Button As MsgBoxResult
        If ApliExite Then Exit Sub
        Button = MsgBox("データ/パスワード/ユーザ名/" + vbCrLf + "カラーが変更されていませんか？" + vbCrLf + "終了前にセーブするならCancel" + vbCrLf + "ボタンを押してください。" + vbCrLf + "OK:PPMの終了/Cancel:PPMに戻る", MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation, "確認！！")

        If Button = MsgBoxResult.Ok Then
            '  終了するフォームを閉じる
            If FILE_TREE_NAME <> Nothing Then
                If System.IO.File.Exists(FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".001") Then
                    System.IO.File.Delete(FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".001")
                End If
            End If
            If FILE_DATA_NAME <> Nothing Then
                If System.IO.File.Exists(FILE_DATA_NAME.Substring(0, FILE_DATA_NAME.Length - 4) & ".001") Then
                    System.IO.File.Delete(FILE_DATA_NAME.Substring(0, FILE_DATA_NAME.Length - 4) & ".001")
                End If
            End If
            If IniFileNodeName <> Nothing Then
                If System.IO.File.Exists(IniFileNodeName.Substring(0, IniFileNodeName.Length - 4) & ".001") Then
                    System.IO.File.Delete(IniFileNodeName.Substring(0, IniFileNodeName.Length - 4) & ".001")
                End If
            End If
            If IniFileDataName <> Nothing Then
                If System.IO.File.Exists(IniFileDataName.Substring(0, IniFileDataName.Length - 4) & ".001") Then
                    System.IO.File.Delete(IniFileDataName.Substring(0, IniFileDataName.Length - 4) & ".001")
                End If
            End If
            If FILE_TREE_DEFAULT_NAME <> Nothing Then
                If System.IO.File.Exists(FILE_TREE_DEFAULT_NAME.Substring(0, FILE_TREE_DEFAULT_NAME.Length - 4) & ".001") Then
                    System.IO.File.Delete(FILE_TREE_DEFAULT_NAME.Substring(0, FILE_TREE_DEFAULT_NAME.Length - 4) & ".001")
                End If
            End If
        End If

        If Button = MsgBoxResult.Cancel Then
            e.Cancel = True
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer          '//関数変数 
        Dim a As Integer
        Dim b As Integer
        Dim Str As String
        Dim frm4 As New Form4
        InitialDataLoad()

        If ApliExite Then
        Else
            Dim TreeFileNotFound As Boolean
            Dim NewName As Boolean
            Dim IniFileExite As Boolean
            Dim KeyFileExite As Boolean
            Dim JudgmentEncryptDataFile As Boolean
            Dim FirstFile As Boolean

            'ノード管理用定数を初期化  
            For i = 0 To 10         '//配列のroot部分が要素数
                For a = 0 To 5         '//配列のchild部分が要素数
                    For b = 0 To 5      '//配列のmago部分が要素数
                        PassNode(i, a, b) = ""
                    Next
                Next
            Next
            tree_file_exists = System.IO.File.Exists(FILE_TREE_DEFAULT_NAME)         'Treefile存在確認
            data_file_exists = System.IO.File.Exists(cr_Filename)         'データファイル存在確認

            ' データファイル名設定　
            ' Treeファイルは　　　FILE_TREE_DEFAULT_NAME (旧 PassNode.ppm ) .dat から ppm に変換 NODEファイル名　　
            ' データファイルは　　cr_Filename () ( 旧 data.ppm ) .dat から ppm に変換 DATAファイル名　　
            ' それぞれ、信頼された名称（Trust name）を付与
            ' 以降、信頼された名称を処理中は使用することになる。
            ' 処理終了時に信頼された名称を破棄するが、
            ' OS異常終了時は破棄されずに、再起動時に初期設定に影響する。
            If FILE_TREE_DEFAULT_NAME = FILE_TREE_DEFAULT_NAME.Substring(0, FILE_TREE_DEFAULT_NAME.Length - 4) & ".dat" Then
                IniFileNodeName = FILE_TREE_DEFAULT_NAME.Substring(0, FILE_TREE_DEFAULT_NAME.Length - 4) & ".ppm"  '　ノードファイル名　
            Else
                IniFileNodeName = FILE_TREE_DEFAULT_NAME
            End If

            If cr_Filename = cr_Filename.Substring(0, cr_Filename.Length - 4) & ".dat" Then
                IniFileDataName = cr_Filename.Substring(0, cr_Filename.Length - 4) & ".ppm"     'データファイル名　
            Else
                IniFileDataName = cr_Filename
            End If

            ' 前回の異常終了　Judgement01
            KeyFileExite = System.IO.File.Exists(IniFileNodeName)
            JudgmentEncryptDataFile = System.IO.File.Exists(IniFileDataName)
            If KeyFileExite And JudgmentEncryptDataFile Then

                '   NODEファイル及び Userファイルを暗号解除
                key_code_input = True

                ' KeyCode Token  0001 ----- start ----
                frm4.ShowDialog()
                ' KeyCode Token  0001 ----- END ----
                If ApliExite Then
                    GoTo T_EXITE
                Else
                    DecryptFile(IniFileNodeName, key_code)
                    If dec_error Then
                        KeyFileExite = False
                        JudgmentEncryptDataFile = False
                    Else
                        FILE_TREE_DEFAULT_NAME = IniFileNodeName.Substring(0, IniFileNodeName.Length - 4) & ".001"
                        DecryptFile(IniFileDataName, key_code)
                        If dec_error Then
                            KeyFileExite = False
                            JudgmentEncryptDataFile = False
                        Else
                            cr_Filename = IniFileDataName.Substring(0, IniFileDataName.Length - 4) & ".001"
                        End If
                    End If
                End If
            End If

            If dec_error Then
                If System.IO.File.Exists(IniFileNodeName.Substring(0, IniFileNodeName.Length - 4) & ".001") Then
                    System.IO.File.Delete(IniFileNodeName.Substring(0, IniFileNodeName.Length - 4) & ".001")
                End If
                If System.IO.File.Exists(IniFileDataName.Substring(0, IniFileDataName.Length - 4) & ".001") Then
                    System.IO.File.Delete(IniFileDataName.Substring(0, IniFileDataName.Length - 4) & ".001")
                End If
            End If

            ' 前回の異常終了　Judgement02
            NewName = False
            IniFileExite = False

            '   信頼された名称のNODEファイル名(NODEファイル名 + ".001"）があれば、異常終了と判断する。
            '   Userファイル名も含めて判断してもよいが、Userファイルにはユーザデータ以外が含まれていない
            '   為、判断要素に含めない。（Userファイルの壊れの判断は、ファイル分割・復元で実施)

            '  上記がなければ、通常の起動なので、戻る
            IniFileExite = System.IO.File.Exists(FILE_TREE_DEFAULT_NAME.Substring(0, FILE_TREE_DEFAULT_NAME.Length - 4) & ".dat")
            If Not KeyFileExite And IniFileExite Then
                NewName = True
            End If

            FirstFile = False
            TreeFileNotFound = False
            JudgmentEncryptDataFile = False     ' 最初からTree Fileを暗号化する場合True
            ' NODE file and DATA file  が無ければ 正常終了時にNodeファイルを元データにリネームして
            ' 挿入した値はファイル分割の機能で正常化する
            ' Node file はあるが、DATA file が無い場合、何かがおかしい
            If Not tree_file_exists And Not KeyFileExite And Not IniFileExite Then
                FirstFile = True
            End If

            'Node file data file Save ( infille or Outfile ) & 初期設定ファイルとシステムを整合させる。
            ' どちらかが、無い時は初期設定ファイルを作成する。
            If tree_file_exists And Not data_file_exists Or Not tree_file_exists And data_file_exists Then
                TreeFileNotFound = True
            End If

            If Not tree_file_exists Or Not data_file_exists Or FirstFile Then
                '   データなし　ファイルなし
                If dec_error Or NewName Or FirstFile Or TreeFileNotFound Then
                    data_file_exists = False
                    FILE_TREE_NAME = FILE_TREE_DEFAULT_NAME.Substring(0, FILE_TREE_DEFAULT_NAME.Length - 4) & ".001"
                Else
                    FILE_TREE_NAME = FILE_TREE_DEFAULT_NAME
                    JudgmentEncryptDataFile = True
                End If

                If NewName Or dec_error Or FirstFile Or TreeFileNotFound Then
                    pass1_save()
                End If
            Else
                '   データあり　ファイルあり
                If tree_file_exists And Not NewName Then
                    FILE_TREE_NAME = FILE_TREE_DEFAULT_NAME
                End If
            End If
            ' Node file data file Save & 初期設定ファイルとシステムを整合させる。

            'Data file load
            '
            If dec_error Or TreeFileNotFound Or Not JudgmentEncryptDataFile And (NewName Or (cr_Filename = "default.ppm" Or cr_Filename = "0dxgkd.ppm") And Not data_file_exists) Then

                If key_code <> Nothing Then
                    key_code = Nothing
                End If
                frm7form_load = True
            End If

            ' パスワードをロード
            Str = Strings.Right(FILE_TREE_NAME, 3)
            If Str <> "ppm" Then
                TreeFile_dat_load()
            End If
            user_data_load()
            ' Default値ロード
            ' UserData Fileがあるときは、UserData fileをロード

T_EXITE:
            If ApliExite Then
                '１　Treeデータを暗号化して保存した場合、
                If FILE_TREE_NAME <> Nothing Then
                    If System.IO.File.Exists(FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".001") Then
                        System.IO.File.Delete(FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".001")
                    End If
                End If

                '１　DATAデータを暗号化して保存した場合、
                If FILE_DATA_NAME <> Nothing Then
                    If System.IO.File.Exists(FILE_DATA_NAME.Substring(0, FILE_DATA_NAME.Length - 4) & ".001") Then
                        System.IO.File.Delete(FILE_DATA_NAME.Substring(0, FILE_DATA_NAME.Length - 4) & ".001")
                    End If
                End If

                '２　IniFileNodeName　を暗号化して保存した場合、
                If IniFileNodeName <> Nothing Then
                    If System.IO.File.Exists(IniFileNodeName.Substring(0, IniFileNodeName.Length - 4) & ".001") Then
                        System.IO.File.Delete(IniFileNodeName.Substring(0, IniFileNodeName.Length - 4) & ".001")
                    End If
                End If

                '２　IniFileDataName　を暗号化して保存した場合、
                If IniFileDataName <> Nothing Then
                    If System.IO.File.Exists(IniFileDataName.Substring(0, IniFileDataName.Length - 4) & ".001") Then
                        System.IO.File.Delete(IniFileDataName.Substring(0, IniFileDataName.Length - 4) & ".001")
                    End If
                End If

                ' PassNode Fileが暗号化されている場合　
                If FILE_TREE_DEFAULT_NAME <> Nothing Then
                    If System.IO.File.Exists(FILE_TREE_DEFAULT_NAME.Substring(0, FILE_TREE_DEFAULT_NAME.Length - 4) & ".001") Then
                        System.IO.File.Delete(FILE_TREE_DEFAULT_NAME.Substring(0, FILE_TREE_DEFAULT_NAME.Length - 4) & ".001")
                    End If
                End If
            End If
        End If
        If ApliExite Then Me.Menu = Nothing ' 閉じたフォームのメニューを外す（Mono は Load の後で閉じたフォームにメニューを付けようとして落ちる）
    End Sub

    Private Sub user_data_load()
        Dim Form7 As New Form7              'フォーム７　start
        Dim Form4 As New Form4

        Dim i As Integer
        Dim CryptoStr As String
        Dim StrLen As String
        ' CryptoChecK Tokan 
        CryptoStr = ""
        StrLen = PassNode(2, 0, 1)
        For i = 1 To Len(StrLen)
            CryptoStr = CryptoStr & Chr(Asc(Mid(StrLen, i, 1)) + 5)
        Next
        regist_onoff = CryptoStr
        ' Regeister Start
        If regist_onoff = "regioff" Or frm7form_load Then
            Regist = False
            Form7.ShowDialog()
            If ApliExite Then
                GoTo T_EXITE
            End If
        ElseIf regist_onoff = "region" Then
            Regist = True
        End If
        '
        user_name = PassNode(0, 0, 3)              'user Name set
        pass_name = PassNode(0, 0, 4)              'password set
        '
        ' KeyCode Token 
        key_code_input = False
        ' KeyCode Token  0001 ----- start ----
        Form4.ShowDialog()
        ' KeyCode Token  0001 ----- End ----

        If ApliExite Then
            GoTo T_EXITE
        End If
        ' CryptoChecK Tokan 
        enc_onoff = PassNode(0, 0, 2)
        If enc_onoff = "enc_on" Then               '文字列が前と後の間で等しい場合
            enc_dec = True
        End If
        If enc_onoff = "enc_off" Then              '文字列が前と後の間で等しい場合
            enc_dec = False
        End If

        If PassNode(5, 0, 1) = "ColorChange" Then
            id1_Bcol = PassNode(3, 0, 1)
            id1_Fcol = PassNode(3, 0, 2)

            id2_Bcol = PassNode(3, 0, 3)
            id2_Fcol = PassNode(3, 0, 4)

            id3_Bcol = PassNode(4, 0, 1)
            id3_Fcol = PassNode(4, 0, 2)

            memo_Bcol = PassNode(4, 0, 3)
            memo_Fcol = PassNode(4, 0, 4)

            id1.BackColor = Form1.GetColorFromNameSet(id1_Bcol)
            pass1.BackColor = Form1.GetColorFromNameSet(id1_Bcol)
            id1.ForeColor = Form1.GetColorFromNameSet(id1_Fcol)
            pass1.ForeColor = Form1.GetColorFromNameSet(id1_Fcol)

            id2.BackColor = Form1.GetColorFromNameSet(id2_Bcol)
            pass2.BackColor = Form1.GetColorFromNameSet(id2_Bcol)
            id2.ForeColor = Form1.GetColorFromNameSet(id2_Fcol)
            pass2.ForeColor = Form1.GetColorFromNameSet(id2_Fcol)

            id3.BackColor = Form1.GetColorFromNameSet(id3_Bcol)
            pass3.BackColor = Form1.GetColorFromNameSet(id3_Bcol)
            id3.ForeColor = Form1.GetColorFromNameSet(id3_Fcol)
            pass3.ForeColor = Form1.GetColorFromNameSet(id3_Fcol)

            memo.BackColor = Form1.GetColorFromNameSet(memo_Bcol)
            memo.ForeColor = Form1.GetColorFromNameSet(memo_Fcol)

        End If
        ' 輝度設定
        If PassNode(1, 0, 1) = "bron" Then               '文字列が前と後の間で等しい場合
            pass1.PasswordChar = "*"
            pass2.PasswordChar = "*"
            pass3.PasswordChar = "*"
            PassBright = True
        End If

        FILE_TREE_NAME = FILE_TREE_DEFAULT_NAME
        If user_tree_file_load Then
            pass2_load()
        End If
        If (cr_Filename <> "0dxgkd.ppm" And cr_Filename <> "default.ppm") And data_file_exists And Not user_tree_file_load Then
            pass2_load()
        End If
        ' TreeとUSerのデータ不整合によるエラー出力用のフォームhideを解除する
        ' 
        user_tree_file_load = False

T_EXITE:
    End Sub

    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        myControl = sender
        dpi_value = Me.CurrentAutoScaleDimensions ' dpi
        Form1_Size_XY()

    End Sub

    Private Sub Form1_Size_XY()
        If myControl.Width = 240 Then
            box1_location_x = 0
            box1_location_y = 30
            box1_size_x = myControl.Width / 2 - 5
            box1_size_input_x = myControl.Width - 15
            box1_size_y = myControl.ClientSize.Height - ToolBar1.Height - box1_location_y - 22 - 5
            box1_size_y_yoko = box1_size_y
            box2_location_x = myControl.Width - (box1_size_x + 5)
            box2_location_y = 30
            box2_size_x = myControl.Width - box1_size_x - 16 - 5
            box2_size_y = 20
            box2_size_y_yoko = box2_size_y
            box3_location_x = myControl.Width - (box1_size_x + 5)
            box3_location_y = 120
            box3_size_x = myControl.Width - box1_size_x - 16
            box3_size_y = 91
            Panel1.Location = New Point(box1_location_x, box1_location_y)
            Panel1.Size = New Size(myControl.Width - 16, box1_size_y)
            TreeView1.Size = New Size(112, 211)
            Panel5.Size = New Size(box3_size_x, box3_size_y)
            Label1.Location = New Point(box1_size_input_x, 30)
            Label1.Size = New Size(15, box1_size_y)
            Label1.Visible = True
        ElseIf myControl.Width = 320 Then
            box1_location_x = 0
            box1_location_y = 30
            box1_size_x = 130
            box1_size_input_x = myControl.Width - 15
            box2_location_x = 135
            box2_location_y = 30
            box2_size_x = 100
            box2_size_y = 20
            box3_location_x = 135
            box3_location_y = 120
            box3_size_x = 100
            box3_size_y = 96
            If box1_size_y = 0 Then box1_size_y = Panel1.Height '横向きで起動したときは縦向きの高さが未計算なのでデザイナの高さを使う
            Panel1.Location = New Point(box1_location_x, box1_location_y)
            Panel1.Size = New Size(myControl.Width - 15, box1_size_y)
            Label1.Visible = False
        ElseIf myControl.Width = 480 Then
            box1_location_x = 0
            box1_location_y = 60
            box1_size_x = myControl.Width / 2 - 10
            box1_size_input_x = myControl.Width - 30
            box1_size_y = myControl.Size.Height - box1_location_y - 44 - 10
            box1_size_y_yoko = box1_size_y
            box3_location_x = myControl.Width - (box1_size_x + 10)
            box3_location_y = 240
            box3_size_x = myControl.Width - box1_size_x - 32
            box3_size_y = 182
            Panel1.Location = New Point(box1_location_x, box1_location_y)
            Panel1.Size = New Size(box1_size_input_x, box1_size_y)
            Panel5.Size = New Size(box3_size_x, box3_size_y)
            memo.Size = New Size(box3_size_x, box3_size_y)
            Label1.Location = New Point(box1_size_input_x, 60)
            Label1.Size = New Size(30, box1_size_y)
            Label1.Visible = True
        ElseIf myControl.Width = 640 Then
            box1_location_x = 0
            box1_location_y = 60
            box1_size_x = myControl.Width / 2 - 10
            box1_size_input_x = myControl.Width - 30
            box3_size_x = myControl.Width - box1_size_x - 32
            box3_size_y = 182
            If box1_size_y_yoko = 0 Then box1_size_y_yoko = Panel1.Height : box1_size_y = box1_size_y_yoko '横向きで起動したときは縦向きの高さが未計算なのでデザイナの高さを使う
            Panel1.Size = New Size(box1_size_input_x, box1_size_y_yoko)
            Panel5.Size = New Size(box3_size_x, box3_size_y)
            memo.Size = New Size(box3_size_x, box3_size_y)
            Label1.Location = New Point(box1_size_input_x, 30)
            Label1.Size = New Size(30, box1_size_y)
            Label1.Visible = False
        End If

    End Sub

    Public Shared Function GetColorFromNameSet(ByVal Name As String) As Drawing.Color
        Dim Colo As Drawing.Color

        ' System.Drawing.SystemColors 配下のプロパティかをチェック
        Dim PropertyInfo As Reflection.PropertyInfo = GetType(SystemColors).GetProperty(Name, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.GetProperty)
        If PropertyInfo IsNot Nothing Then
            Return CType(PropertyInfo.GetValue(Colo, Nothing), Drawing.Color)
        End If

        ' System.Drawing.Color 配下のプロパティかをチェック
        PropertyInfo = GetType(Drawing.Color).GetProperty(Name, Reflection.BindingFlags.IgnoreCase Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static Or Reflection.BindingFlags.GetProperty)
        If PropertyInfo IsNot Nothing Then
            Return CType(PropertyInfo.GetValue(Colo, Nothing), Drawing.Color)
        End If

        Return Drawing.Color.Empty
    End Function

    Protected Overrides Sub OnMouseMove(ByVal mouseg As System.Windows.Forms.MouseEventArgs)

        m_xMouse = Me.PointToClient(MousePosition).X

    End Sub

    Private Sub tree_select()
        Dim TrTargetLeafNode() As TreeNode
        Dim i As Integer

        ReDim TrTargetLeafNode(TreeView1.SelectedNode.Nodes.Count - 1)  '//選択数を取得
        If TreeView1.SelectedNode.FullPath Is Nothing Then           '選択するノードはあるか　　
        Else
            TreeView1.PathSeparator = "."
            TrTargetPath = Me.TreeView1.SelectedNode.FullPath
            InsertLeafNodeCount = TrTargetLeafNode.Length
            Me.TreeView1.SelectedNode.Nodes.CopyTo(TrTargetLeafNode, 0)
            Select Case InsertLeafNodeCount
                Case Is = 1
                    insert_tree_kaisou_0 = Split(TrTargetLeafNode(0).FullPath, ".")
                    Target_Path = TrTargetLeafNode(0).FullPath
                    save_num = 0
                    Tree_Serch()
                Case Is = 2
                    insert_tree_kaisou_0 = Split(TrTargetLeafNode(0).FullPath, ".")
                    Target_Path = TrTargetLeafNode(0).FullPath
                    save_num = 0
                    Tree_Serch()
                    insert_tree_kaisou_1 = Split(TrTargetLeafNode(1).FullPath, ".")
                    Target_Path = TrTargetLeafNode(1).FullPath
                    save_num = 1
                    Tree_Serch()
                Case Is = 3
                    insert_tree_kaisou_0 = Split(TrTargetLeafNode(0).FullPath, ".")
                    Target_Path = TrTargetLeafNode(0).FullPath
                    save_num = 0
                    Tree_Serch()
                    insert_tree_kaisou_1 = Split(TrTargetLeafNode(1).FullPath, ".")
                    Target_Path = TrTargetLeafNode(1).FullPath
                    save_num = 1
                    Tree_Serch()
                    insert_tree_kaisou_2 = Split(TrTargetLeafNode(2).FullPath, ".")
                    Target_Path = TrTargetLeafNode(2).FullPath
                    save_num = 2
                    Tree_Serch()
                Case Is = 4
                    insert_tree_kaisou_0 = Split(TrTargetLeafNode(0).FullPath, ".")
                    Target_Path = TrTargetLeafNode(0).FullPath
                    save_num = 0
                    Tree_Serch()
                    insert_tree_kaisou_1 = Split(TrTargetLeafNode(1).FullPath, ".")
                    Target_Path = TrTargetLeafNode(1).FullPath
                    save_num = 1
                    Tree_Serch()
                    insert_tree_kaisou_2 = Split(TrTargetLeafNode(2).FullPath, ".")
                    Target_Path = TrTargetLeafNode(2).FullPath
                    save_num = 2
                    Tree_Serch()
                    insert_tree_kaisou_3 = Split(TrTargetLeafNode(3).FullPath, ".")
                    Target_Path = TrTargetLeafNode(3).FullPath
                    save_num = 3
                    Tree_Serch()
                Case Is = 5
                    insert_tree_kaisou_0 = Split(TrTargetLeafNode(0).FullPath, ".")
                    Target_Path = TrTargetLeafNode(0).FullPath
                    save_num = 0
                    Tree_Serch()
                    insert_tree_kaisou_1 = Split(TrTargetLeafNode(1).FullPath, ".")
                    Target_Path = TrTargetLeafNode(1).FullPath
                    save_num = 1
                    Tree_Serch()
                    insert_tree_kaisou_2 = Split(TrTargetLeafNode(2).FullPath, ".")
                    Target_Path = TrTargetLeafNode(2).FullPath
                    save_num = 2
                    Tree_Serch()
                    insert_tree_kaisou_3 = Split(TrTargetLeafNode(3).FullPath, ".")
                    Target_Path = TrTargetLeafNode(3).FullPath
                    save_num = 3
                    Tree_Serch()
                    insert_tree_kaisou_4 = Split(TrTargetLeafNode(4).FullPath, ".")
                    Target_Path = TrTargetLeafNode(4).FullPath
                    save_num = 4
                    Tree_Serch()

            End Select
            insert_tree_kaisou = Split(TrTargetPath, ".")
            Target_Path = TrTargetPath
            save_num = 5
            Tree_Serch()
            ins_kai_level = insert_tree_kaisou.Length
            If ins_kai_level = 1 Then       '挿入先が最大root階層の時
                RootNode = insert_tree_kaisou(0)
            End If
            If ins_kai_level = 2 Then       '挿入先が最大child階層の時
                RootNode = insert_tree_kaisou(1)
            End If
            If ins_kai_level = 3 Then       '挿入先が最大mago階層の時
                RootNode = insert_tree_kaisou(2)
            End If
            If ins_kai_level = 1 Then
                MsgBox("Root階層のCopy or Cutはできません。", MsgBoxStyle.Exclamation, "選択エラー")
            Else
                'COPY 対象ノードのmagoの数をルートノードとして削除用に保存する。
                SAME_TREE_COPY_NODE = TreeView1.SelectedNode.Parent.Text
                SAME_TREE_COPY_SUB_NODE = TreeView1.SelectedNode.Text
                SAME_TREE_COPY_MAGO_NUM = TrTargetLeafNode.Length
                For i = 0 To (SAME_TREE_COPY_MAGO_NUM - 1)                      '選択孫ノード配列
                    SAME_TREE_COPY_MAGO(i) = TrTargetLeafNode(i).Text
                Next
                If InsertLeafNodeCount = 0 Then
                    If ins_kai_level = 3 Then       '挿入先が最大三階層の時
                        cel_hantei = "ins_1kai_3tree"
                    ElseIf ins_kai_level = 2 Then       '挿入先が最大二階層の時
                        cel_hantei = "ins_1kai_2tree"
                    ElseIf ins_kai_level = 1 Then       '挿入先が最大一階層の時
                        cel_hantei = "ins_1kai_1tree"
                    End If
                End If
                If InsertLeafNodeCount <> 0 Then
                    If ins_kai_level = 2 Then       '挿入先が最大三階層の時
                        cel_hantei = "ins_2kai_3tree"
                    ElseIf ins_kai_level = 1 Then       '挿入先が最大二階層の時
                        cel_hantei = "ins_2kai_2tree"
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TreePaste()
        Dim j As Integer
        Dim t As Integer
        Dim m As Integer
        Dim old_ins_kai_level As Integer
        Dim insert_kai_level_str() As String
        Dim ins_kai_level As String
        Dim ins_right_num As Integer
        Dim ins_tree_num As Integer
        Dim SAME_TREE_STATUS As Boolean
        Dim SAME_TREE_MUM As Integer
        Dim SAME_TREE_STATUS_NUM As Integer

        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            paste_done = 0
        Else
            old_ins_kai_level = TreeView1.SelectedNode.GetNodeCount(False)      'その子親（Not all）が貼り父ノード
            If old_ins_kai_level = 5 Then
                MsgBox("子階層は５段までですのでコピーできません。", MsgBoxStyle.Exclamation, "入力エラー")
                paste_done = 0
            Else
                'COPY 対象ノードのmagoの数をルートノードとして保存済みのノードなので差の孫を削除する。
                '１階層　対象ノードがルートノードの時
                m = TreeView1.SelectedNode.Index        '貼り付け先選択ノード
                If TreeView1.SelectedNode.Text = SAME_TREE_COPY_NODE Then
                    MsgBox("既に同じノードの階層があります。" + vbCrLf + "Pasteを中断します。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                    paste_done = 0
                    Exit Sub
                End If
                If TreeView1.SelectedNode.Parent Is Nothing Then
                    target_root_index = TreeView1.SelectedNode.Index
                    target_child_index = old_ins_kai_level
                Else
                    target_root_index = TreeView1.SelectedNode.Parent.Index
                    target_child_index = TreeView1.SelectedNode.Index
                End If
                TreeView1.PathSeparator = "."
                TrTargetPath = TreeView1.SelectedNode.FullPath
                insert_kai_level_str = Split(TrTargetPath, ".")
                ins_kai_level = insert_kai_level_str.Length     '挿入先の階層を取得
                ins_right_num = TreeView1.SelectedNode.GetNodeCount(True)     'その子親（All）が貼り父ノード<重複チェック用での孫の数を取得>
                SAME_TREE_STATUS = False
                ins_tree_num = old_ins_kai_level
                Try
                    For t = 0 To 4
                        If TreeView1.Nodes(target_root_index).Nodes(t).Text Is Nothing Then
                            SAME_TREE_STATUS_NUM = t - 1
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    SAME_TREE_STATUS_NUM = t - 1
                End Try
                '判断の条件：対象元選択ノード＆挿入先選択ノード階層（T=3,M=2,R=1）
                For j = 0 To SAME_TREE_STATUS_NUM
                    If SAME_TREE_COPY_SUB_NODE = TreeView1.Nodes(target_root_index).Nodes(j).Text Then
                        SAME_TREE_STATUS = True
                        SAME_TREE_MUM = j
                        Exit For
                    End If

                Next

                ' 【挿入先が対象ノードのチェック】
                ' COPY対象の階層の数　1：ルートノード
                '                     2：
                '                     3：
                If ins_kai_level = 1 And SAME_TREE_STATUS = True Then
                    For j = 0 To (ins_tree_num - 1)                        '選択孫ノード配列
                        For m = 0 To SAME_TREE_COPY_MAGO_NUM - 1
                            If SAME_TREE_COPY_MAGO(m) = TreeView1.Nodes(target_root_index).Nodes(SAME_TREE_MUM).Nodes(j).Text Then
                                MsgBox("既に同じノードがあります。" + vbCrLf + "Pasteを中断します。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                                paste_done = 0
                                Exit Sub
                            End If
                        Next
                    Next
                End If
                If ins_kai_level = 2 Then
                    For j = 0 To (ins_tree_num - 1)
                        If SAME_TREE_COPY_SUB_NODE = TreeView1.Nodes(target_root_index).Nodes(m).Nodes(j).Text Then
                            MsgBox("既に同じノードがあります。" + vbCrLf + "Pasteを中断します。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                            paste_done = 0
                            Exit Sub
                        End If
                    Next
                End If
                Select Case ins_kai_level
                    Case Is = 3
                        If ins_right_num = 0 Then               '孫なし階層
                            MsgBox("受側：３階層なのでコピー不可です", MsgBoxStyle.Exclamation, "入力エラー")
                            paste_done = 0
                            Exit Sub
                        End If
                    Case Is = 2
                        If InsertLeafNodeCount <> 0 Then
                            MsgBox("受側：２階層、挿入側２階層以上なのでコピー不可です", MsgBoxStyle.Exclamation, "入力エラー")
                            paste_done = 0
                            Exit Sub
                        End If
                        Select Case cel_hantei
                            Case Is = "ins_1kai_3tree"
                                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou(2))
                                If copy_done = True Then               ' Copyの時
                                    Tree_Copy_done()
                                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou(2)
                                ElseIf copy_done = False Then          ' Cutの時
                                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou(2)
                                End If
                                paste_done = 1
                                If copy_done = True Then               ' Copyの時
                                    kkx += 1
                                End If
                            Case Is = "ins_1kai_2tree"          ' 一階層　二階層
                                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou(1))
                                If copy_done = True Then               ' Copyの時
                                    Tree_Copy_done()
                                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou(1)
                                ElseIf copy_done = False Then          ' Cutの時
                                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou(1)
                                End If
                                paste_done = 1
                                If copy_done = True Then               ' Copyの時
                                    kkx += 1
                                End If
                            Case Is = "ins_1kai_1tree"          ' 一階層　一階層
                                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou(0))
                                If copy_done = True Then               ' Copyの時
                                    Tree_Copy_done()
                                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou(0)
                                ElseIf copy_done = False Then          ' Cutの時
                                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou(0)
                                End If
                                paste_done = 1
                                If copy_done = True Then               ' Copyの時
                                    kkx += 1
                                End If
                        End Select
                    Case Is = 1
                        Select Case cel_hantei
                            Case Is = "ins_1kai_3tree"
                                TreeView1.Nodes(target_root_index).Nodes.Add(insert_tree_kaisou(2))
                                If copy_done = True Then               ' Copyの時
                                    Tree_Copy_done()
                                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou(2)
                                ElseIf copy_done = False Then          ' Cutの時
                                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou(2)
                                End If
                                paste_done = 1
                                If copy_done = True Then               ' Copyの時
                                    kkx += 1
                                End If
                            Case Is = "ins_2kai_3tree"          ' 二階層　三階層
                                TreeView1.Nodes(target_root_index).Nodes.Add(insert_tree_kaisou_0(1))
                                Leaf_3kaisou()
                                paste_done = 1
                            Case Is = "ins_1kai_2tree"          ' 一階層　二階層
                                TreeView1.Nodes(target_root_index).Nodes.Add(insert_tree_kaisou(1))
                                If copy_done = True Then               ' Copyの時
                                    Tree_Copy_done()
                                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou(1)
                                ElseIf copy_done = False Then          ' Cutの時
                                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou(1)
                                End If
                                paste_done = 1
                                If copy_done = True Then               ' Copyの時
                                    kkx += 1
                                End If
                            Case Is = "ins_2kai_2tree"          ' 二階層　二階層
                                TreeView1.Nodes(target_root_index).Nodes.Add(insert_tree_kaisou_0(0))
                                Leaf_2kaisou()
                                paste_done = 1
                            Case Is = "ins_1kai_1tree"          ' 一階層　一階層
                                TreeView1.Nodes(target_root_index).Nodes.Add(insert_tree_kaisou(0))
                                If copy_done = True Then               ' Copyの時
                                    Tree_Copy_done()
                                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou(0)
                                ElseIf copy_done = False Then          ' Cutの時
                                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou(0)
                                End If
                                paste_done = 1
                                If copy_done = True Then               ' Copyの時
                                    kkx += 1
                                End If
                        End Select
                    Case Is = 0
                        Select_Tree_Copy()
                        paste_done = 1
                End Select
                If cut_do Then     'Cut baseの場合
                    Cut_Doing()
                End If
            End If
        End If
    End Sub

    Private Sub Leaf_3kaisou()
        ' 順序は木構造に入っている数で判断
        Select Case InsertLeafNodeCount
            Case Is = 1
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(2))
                '以下は、逆にすると子供が親になるので削除対象が限定される為
                'Copy時
                '３階層目　既存データコピーと挿入データコピーの二つの結果元に阿必要あり
                'Cut時
                '３階層目　結果元への追加のみ
                If copy_done = True Then               ' Copyの時
                    save_num = 5
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If
                    save_num = 0
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_0(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If
                ElseIf copy_done = False Then          ' Cutの時
                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1)
                    pass(kkx_num(0)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_0(2)
                End If
            Case Is = 2
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(2))
                If copy_done = True Then               ' Copyの時
                    save_num = 5
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 0
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_0(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 1
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_1(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If
                ElseIf copy_done = False Then          ' Cutの時
                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1)
                    pass(kkx_num(0)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_1(2)
                End If

            Case Is = 3
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(2))
                If copy_done = True Then               ' Copyの時
                    save_num = 5
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 0
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_0(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 1
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_1(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 2
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_2(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If
                ElseIf copy_done = False Then          ' Cutの時
                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1)
                    pass(kkx_num(0)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_2(2)
                End If
            Case Is = 4
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_3(2))
                If copy_done = True Then               ' Copyの時
                    save_num = 5
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 0
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_0(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 1
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_1(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 2
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_2(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 3
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_3(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If
                ElseIf copy_done = False Then          ' Cutの時
                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1)
                    pass(kkx_num(0)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_2(2)
                    pass(kkx_num(3)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_3(2)
                End If
            Case Is = 5
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_3(2))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_4(2))
                If copy_done = True Then               ' Copyの時
                    save_num = 5
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 0
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_0(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 1
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_1(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 2
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_2(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 3
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_3(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 4
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_4(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                ElseIf copy_done = False Then          ' Cutの時
                    pass(kkx_num(5)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1)
                    pass(kkx_num(0)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_2(2)
                    pass(kkx_num(3)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_3(2)
                    pass(kkx_num(4)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(1) + "." + insert_tree_kaisou_4(2)
                End If
        End Select
    End Sub

    Private Sub Leaf_2kaisou()
        ' 順序は木構造に入っている数で判断
        Select Case InsertLeafNodeCount
            Case Is = 1
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(1))
                '以下は、逆にすると子供が親になるので削除対象が限定される為
                'Copy時
                '２階層目　既存データコピーと挿入データコピーの二つの結果元に必要あり
                'Cut時
                '２階層目　結果元への追加のみ
                If copy_done = True Then               ' Copyの時
                    save_num = 0
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If
                ElseIf copy_done = False Then          ' Cutの時
                    pass(kkx_num(0)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(2)
                End If
            Case Is = 2
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(1))
                If copy_done = True Then               ' Copyの時
                    save_num = 0
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If
                    save_num = 1
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_1(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If
                ElseIf copy_done = False Then          ' Cutの時
                    pass(kkx_num(0)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath + "." + insert_tree_kaisou_1(2)
                End If
            Case Is = 3
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(1))
                If copy_done = True Then               ' Copyの時
                    save_num = 0
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 1
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_1(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 2
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_2(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If
                ElseIf copy_done = False Then          ' Cutの時
                    pass(kkx_num(0)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath + "." + insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath + "." + insert_tree_kaisou_2(2)
                End If
            Case Is = 4
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_3(1))
                If copy_done = True Then               ' Copyの時
                    save_num = 0
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 1
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_1(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 2
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_2(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 3
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_3(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1

                    End If
                ElseIf copy_done = False Then          ' Cutの時
                    pass(kkx_num(0)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath + "." + insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath + "." + insert_tree_kaisou_2(2)
                    pass(kkx_num(3)).TrPath = TrTargetPath + "." + insert_tree_kaisou_3(2)
                End If
            Case Is = 5
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_0(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_1(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_2(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_3(1))
                TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes.Add(insert_tree_kaisou_4(1))
                If copy_done = True Then               ' Copyの時
                    save_num = 0
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 1
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_1(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 2
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_2(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 3
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_3(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If

                    save_num = 4
                    Tree_Copy_done()
                    pass(kkx).TrPath = TrTargetPath + "." + insert_tree_kaisou_4(2)
                    If copy_done = True Then               ' Copyの時
                        kkx += 1
                    End If
                ElseIf copy_done = False Then          ' Cutの時
                    pass(kkx_num(0)).TrPath = TrTargetPath + "." + insert_tree_kaisou_0(2)
                    pass(kkx_num(1)).TrPath = TrTargetPath + "." + insert_tree_kaisou_1(2)
                    pass(kkx_num(2)).TrPath = TrTargetPath + "." + insert_tree_kaisou_2(2)
                    pass(kkx_num(3)).TrPath = TrTargetPath + "." + insert_tree_kaisou_3(2)
                    pass(kkx_num(4)).TrPath = TrTargetPath + "." + insert_tree_kaisou_4(2)
                End If
        End Select

    End Sub

    Private Sub Tree_Serch()
        Dim i As Integer
        Dim not_found As Boolean

        i = 0
        not_found = False
        For i = 0 To kkx                     'dataの件数

            If Target_Path = pass(i).TrPath Then            '=で比較する
                kkx_num(save_num) = i
                Exit For
            Else
            End If
            If i = kkx Then
                not_found = True
            End If
        Next
        If not_found = True Then
            kkx_num(save_num) = kkx
        End If
    End Sub

    Private Sub Tree_Copy_done()
        Dim new_id1 As String
        Dim new_pass1 As String
        Dim new_id2 As String
        Dim new_pass2 As String
        Dim new_id3 As String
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

    Private Sub Select_Tree_Copy()
        Dim TrTargetLeafNode() As TreeNode

        ReDim TrTargetLeafNode(TreeView1.SelectedNode.Nodes.Count - 1)  '//選択数を取得
        Me.TreeView1.SelectedNode.Nodes.CopyTo(TrTargetLeafNode, 0)
        Me.TreeView1.Nodes.Add(RootNode).Nodes.AddRange(TrTargetLeafNode)  'copy時は相手のノードに挿入
        TrTargetLeafNode = Nothing
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        id1.Text = "id1"
        id1.Enabled = False
        pass1.Text = "pass1"
        pass1.Enabled = False
        id2.Text = "id2"
        id2.Enabled = False
        pass2.Text = "pass2"
        pass2.Enabled = False
        id3.Text = "id3"
        id3.Enabled = False
        pass3.Text = "pass3"
        pass3.Enabled = False
        memo.Text = "freememo"
        memo.Enabled = False
        TreeView1.PathSeparator = "\"
        If enc_dec Then
            Label2.ForeColor = Color.Blue
        Else
            Label2.ForeColor = Color.MediumVioletRed
        End If
        Label2.Text = TreeView1.SelectedNode.FullPath
        TreeView1.PathSeparator = "."
        TrSelectPath = Me.TreeView1.SelectedNode.FullPath
        Dim i As Integer
        For i = 0 To kkx - 1
            If TrSelectPath = pass(i).TrPath Then            '=で比較する
                id1.Text = pass(i).id1
                id1.Enabled = True
                pass1.Text = pass(i).pass1
                pass1.Enabled = True
                id2.Text = pass(i).id2
                id2.Enabled = True
                pass2.Text = pass(i).pass2
                pass2.Enabled = True
                id3.Text = pass(i).id3
                id3.Enabled = True
                pass3.Text = pass(i).pass3
                pass3.Enabled = True
                memo.Text = pass(i).memo
                memo.Enabled = True
            End If
        Next
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputPanel.EnabledChanged
        If (myControl.Width = 480) Then
            If (Me.InputPanel.Enabled) Then
                Panel1.Size = New Size(box1_size_input_x, box1_size_y - 110)
                box3_size_x = myControl.Width - box1_size_x - 32
                Panel5.Size = New Size(box3_size_x, box3_size_y - 110)
                memo.Size = New Size(box3_size_x, box3_size_y - 110)
            Else
                Panel1.Size = New Size(box1_size_input_x, box1_size_y)
                box3_size_x = myControl.Width - box1_size_x - 32
                Panel5.Size = New Size(box3_size_x, box3_size_y)
                memo.Size = New Size(box3_size_x, box3_size_y)
            End If

        ElseIf (myControl.Width = 640) Then
            If (Me.InputPanel.Enabled) Then
                Panel1.Size = New Size(box1_size_input_x, box1_size_y - 110)
                Panel5.Size = New Size(box3_size_x, box3_size_y - 110)
                memo.Size = New Size(box3_size_x, box3_size_y - 110)
                Label1.Visible = False
            Else
                Panel1.Size = New Size(box1_size_input_x, box1_size_y)
                Panel5.Size = New Size(box3_size_x, box3_size_y)
                memo.Size = New Size(box3_size_x, box3_size_y)
                Label1.Visible = False
            End If
            Me.AutoScrollPosition = New Point(0, 0)
        ElseIf (myControl.Width = 240) Then
            If (Me.InputPanel.Enabled) Then
                Panel1.Size = New Size(box1_size_input_x, box1_size_y - 57)
                Panel5.Size = New Size(box3_size_x, box3_size_y - 57)
                memo.Size = New Size(box3_size_x, box3_size_y - 57)
            Else
                Panel1.Size = New Size(box1_size_input_x, box1_size_y)
                box2_size_x = myControl.Width - box1_size_x - 20
                box3_size_x = myControl.Width - box1_size_x - 20
                Panel5.Size = New Size(box3_size_x, box3_size_y)
                memo.Size = New Size(box3_size_x, box3_size_y)
            End If
        ElseIf (myControl.Width = 320) Then
            If (Me.InputPanel.Enabled) Then
                Label1.Visible = False
            Else
                Label1.Visible = False
            End If
            Me.AutoScrollPosition = New Point(0, 0)
        End If
    End Sub

    Private Sub pass1_save()
        Dim bw As System.IO.BinaryWriter
        Dim fs As System.IO.FileStream
        'シリアル化したオブジェクトを書き込むファイル名
        Dim idx As Integer          '//関数変数 
        Dim mago_2 As Integer
        Dim t_node As String
        Dim s_node As String
        Dim n_node As String
        Dim cro As Integer
        Dim cnt_l As Integer
        Dim seri_test As String
        Dim crypto_str As String
        Dim Target_Nodes As TreeNodeCollection

        Target_Nodes = TreeView1.Nodes
        crypto_str = ""
        fs = New System.IO.FileStream(FILE_TREE_NAME, System.IO.FileMode.Create)
        '
        'BinaryWriterを作成する
        '既に存在するときは、上書きする
        bw = New System.IO.BinaryWriter(fs, System.Text.Encoding.UTF8)
        'ノード管理用定数を初期化（削除したノードを残さない）
        For root = 0 To 10
            For child = 0 To 5
                For mago = 0 To 5
                    PassNode(root, child, mago) = ""
                Next mago
            Next child
        Next root
        cnt_l = Target_Nodes.Count
        'Passサーチ処理
        For root = 0 To cnt_l - 1         '//rootノードの数を取得
            child = 0
            mago = 0
            idx = TreeView1.Nodes(root).GetNodeCount(False)
            s_node = TreeView1.Nodes(root).Text
            PassNode(root, child, mago) = s_node
            For child = 0 To idx - 1         '//childの数を取得
                mago = 0
                mago_2 = TreeView1.Nodes(root).Nodes(child).GetNodeCount(False)
                t_node = TreeView1.Nodes(root).Nodes(child).Text
                PassNode(root, child + 1, mago) = t_node
                For mago = 0 To mago_2 - 1       '//magoノードの数を取得
                    n_node = TreeView1.Nodes(root).Nodes(child).Nodes(mago).Text
                    PassNode(root, child + 1, mago + 1) = n_node
                Next mago
            Next child
        Next root
        '
        PassNode(0, 0, 1) = kkx
        If enc_dec Then
            enc_onoff = "enc_on"
        End If
        If Not enc_dec Then
            enc_onoff = "enc_off"
        End If
        PassNode(0, 0, 2) = enc_onoff               '
        '   ユーザ名　passwardがデフォルトの場合のセーブ
        If user_name = "" Then
            user_name = "user"
        End If
        PassNode(0, 0, 3) = user_name
        If pass_name = "" Then
            pass_name = "1111"
        End If
        PassNode(0, 0, 4) = pass_name
        ' 輝度設定
        If PassBright = False Then
            bright = "broff"
        End If
        If PassBright = True Then
            bright = "bron"
        End If
        PassNode(1, 0, 1) = bright

        ' RegeisterのToken

        If Regist Then
            seri_test = "region"
            For cro = 1 To Len(seri_test)
                crypto_str &= Chr(Asc(Mid(seri_test, cro, 1)) - 5)
            Next
            PassNode(2, 0, 1) = crypto_str
        End If
        If Not Regist Then
            seri_test = "regioff"
            For cro = 1 To Len(seri_test)
                crypto_str &= Chr(Asc(Mid(seri_test, cro, 1)) - 5)
            Next
            PassNode(2, 0, 1) = crypto_str
        End If

        If kkx = 0 And Not Color_Change Then
            id1_Bcol = "LightSteelBlue"
            F_id1_Bcol = id1_Bcol
            id1_Fcol = "Black"
            F_id1_Fcol = id1_Fcol

            id2_Bcol = "MistyRose"
            F_id2_Bcol = id2_Bcol
            id2_Fcol = "Black"
            F_id2_Fcol = id2_Fcol

            id3_Bcol = "LightGoldenrodYellow"
            F_id3_Bcol = id3_Bcol
            id3_Fcol = "Black"
            F_id3_Fcol = id3_Fcol

            memo_Bcol = "PaleGoldenrod"
            F_memo_Bcol = memo_Bcol
            memo_Fcol = "Black"
            F_memo_Fcol = memo_Fcol
        End If
        PassNode(3, 0, 1) = id1_Bcol
        PassNode(3, 0, 2) = id1_Fcol
        PassNode(3, 0, 3) = id2_Bcol
        PassNode(3, 0, 4) = id2_Fcol
        PassNode(4, 0, 1) = id3_Bcol
        PassNode(4, 0, 2) = id3_Fcol
        PassNode(4, 0, 3) = memo_Bcol
        PassNode(4, 0, 4) = memo_Fcol

        PassNode(5, 0, 1) = "ColorChange"
        '
        For root = 0 To 10
            For child = 0 To 5
                For mago = 0 To 5
                    bw.Write(PassNode(root, child, mago))
                Next mago
            Next child
        Next root
        'BinaryWriterを閉じる
        bw.Close()

        If enc_dec Or dec_error Then
            Dim info As New System.IO.FileInfo(FILE_TREE_NAME)
            With info
                .Attributes = .Attributes And Not System.IO.FileAttributes.Hidden
            End With
        Else
            Dim info As New System.IO.FileInfo(FILE_TREE_NAME)
            With info
                .Attributes = .Attributes And Not System.IO.FileAttributes.Normal
            End With
        End If

    End Sub

    Private Sub pass2_save()
        Dim bw As System.IO.BinaryWriter
        Dim fs As System.IO.FileStream
        Dim kkx_save As Integer
        'シリアル化したオブジェクトを書き込むファイル名

        FILE_DATA_NAME = cr_Filename.Substring(0, cr_Filename.Length - 4) & ".dat"

        '書き込むファイルが既に存在している場合は、上書きする
        fs = New System.IO.FileStream(FILE_DATA_NAME, System.IO.FileMode.Create)
        '
        'BinaryWriterを作成する
        '既に存在するときは、上書きする
        bw = New System.IO.BinaryWriter(fs, System.Text.Encoding.UTF8)
        'オブジェクトをシリアル化し、書き込む
        Try
            For kkx_save = 0 To kkx - 1
                bw.Write(pass(kkx_save).id1)
                bw.Write(pass(kkx_save).pass1)
                bw.Write(pass(kkx_save).id2)
                bw.Write(pass(kkx_save).pass2)
                bw.Write(pass(kkx_save).id3)
                bw.Write(pass(kkx_save).pass3)
                bw.Write(pass(kkx_save).memo)
                bw.Write(pass(kkx_save).TrPath)
            Next
            'BinaryWriterを閉じる
            bw.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            'BinaryWriterを閉じる
            bw.Close()
        End Try

        If enc_dec Then

            Dim info As New System.IO.FileInfo(FILE_DATA_NAME)
            With info
                .Attributes = .Attributes And Not System.IO.FileAttributes.Hidden
            End With
        Else
            Dim info As New System.IO.FileInfo(FILE_DATA_NAME)
            With info
                .Attributes = .Attributes And Not System.IO.FileAttributes.Normal
            End With
        End If

    End Sub

    Private Sub InitialDataSave()

        FILE_TREE_NAME = FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".ppm"
        cr_Filename = cr_Filename.Substring(0, cr_Filename.Length - 4) & ".ppm"

        Try
            Dim stream As System.IO.StreamWriter = System.IO.File.CreateText(INITIAL_SAVE_FILE)
            stream.WriteLine(FILE_TREE_NAME)
            stream.WriteLine(cr_Filename)
            stream.Close()
            FILE_TREE_NAME = FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".dat"
            cr_Filename = cr_Filename.Substring(0, cr_Filename.Length - 4) & ".dat"

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub InitialDataLoad()
        Try
            Dim loadstream As System.IO.StreamReader = System.IO.File.OpenText(INITIAL_LOAD_FILE)
            While loadstream.Peek <> -1
                FILE_TREE_DEFAULT_NAME = loadstream.ReadLine
                cr_Filename = loadstream.ReadLine
            End While
            loadstream.Close()
        Catch ex As Exception
            MsgBox("INI File(ppm.ini)が見つかりません。若しくはファイルが壊れていると思われます。" + vbCrLf + "正常なINI Fileが \Program Files\PocketPasswordManager\ にあることが必要です。", MsgBoxStyle.Exclamation, "INI Fileロードエラー")
            ApliExite = True
            Application.Exit()
        End Try
    End Sub

    Private Sub TreeFile_dat_load()
        Dim br As System.IO.BinaryReader
        Dim fs As System.IO.FileStream = Nothing
        'デシリアル化するオブジェクトを読み込むファイル名

        Try
            '読み込むファイルを開く
            fs = New System.IO.FileStream(FILE_TREE_NAME, System.IO.FileMode.Open)
            '
            'BinaryReaderを作成する
            br = New System.IO.BinaryReader(fs)
            '
            While br.PeekChar <> -1
                For root = 0 To 10
                    For child = 0 To 5
                        For mago = 0 To 5
                            PassNode(root, child, mago) = br.ReadString
                        Next
                    Next
                Next
            End While
            '
            'BinaryReaderを閉じる
            br.Close()
            ' FILE_TREE_NAMEに.001が含まれていた場合、エラーによる復元であるのでタグを
            ' FILE_TREE_DEFAULT_NAMEに戻す。
            ' 且つ、保護されているエラーデータを削除する。
            If FILE_TREE_NAME = FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".001" Then
                If System.IO.File.Exists(FILE_TREE_NAME) Then
                    System.IO.File.Delete(FILE_TREE_NAME)
                End If
                FILE_TREE_DEFAULT_NAME = FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".dat"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            If fs IsNot Nothing Then fs.Close()
        End Try
    End Sub

    Private Sub DataFile_dat_load()
        Dim br As System.IO.BinaryReader
        Dim fs As System.IO.FileStream
        'デシリアル化するオブジェクトを読み込むファイル名

        Dim cro As Integer


        Try
            '読み込むファイルを開く
            fs = New System.IO.FileStream(cr_Filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            'BinaryReaderを作成する
            br = New System.IO.BinaryReader(fs)
            kkx = Val(PassNode(0, 0, 1))
            For cro = 0 To kkx - 1
                pass(cro).id1 = ""
                pass(cro).pass1 = ""
                pass(cro).id2 = ""
                pass(cro).pass2 = ""
                pass(cro).id3 = ""
                pass(cro).pass3 = ""
                pass(cro).memo = ""
                pass(cro).TrPath = ""
            Next
            '
            While br.PeekChar <> -1
                For cro = 0 To kkx - 1
                    pass(cro).id1 = br.ReadString
                    pass(cro).pass1 = br.ReadString
                    pass(cro).id2 = br.ReadString
                    pass(cro).pass2 = br.ReadString
                    pass(cro).id3 = br.ReadString
                    pass(cro).pass3 = br.ReadString
                    pass(cro).memo = br.ReadString
                    pass(cro).TrPath = br.ReadString
                Next
            End While

            'BinaryReaderを閉じる
            br.Close()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub pass2_load()

        If Not user_data_file_load Then

            Dim br As System.IO.BinaryReader
            Dim fs As System.IO.FileStream
            Dim filename_pass As String = cr_Filename
            'デシリアル化するオブジェクトを読み込むファイル名

            Dim cro As Integer
            '
            '読み込むファイルを開く
            fs = New System.IO.FileStream(filename_pass, System.IO.FileMode.Open)
            '
            '基本情報取得
            br = New System.IO.BinaryReader(fs, System.Text.Encoding.UTF8)
            '
            'データロード開始
            Try
                kkx = Val(PassNode(0, 0, 1))
                If kkx = 0 Then
                    MsgBox("ノードデータが存在していないかユーザデータが合致していないと思われます。", MsgBoxStyle.Exclamation, "ロードエラー")
                    br.Close()
                    Exit Sub
                Else
                    'メモリデータを初期化
                    For cro = 0 To kkx - 1          ' paasデータの初期化
                        pass(cro).id1 = ""
                        pass(cro).pass1 = ""
                        pass(cro).id2 = ""
                        pass(cro).pass2 = ""
                        pass(cro).id3 = ""
                        pass(cro).pass3 = ""
                        pass(cro).memo = ""
                        pass(cro).TrPath = ""
                    Next
                    'データ挿入
                    While br.PeekChar <> -1
                        For cro = 0 To kkx - 1
                            pass(cro).id1 = br.ReadString
                            pass(cro).pass1 = br.ReadString
                            pass(cro).id2 = br.ReadString
                            pass(cro).pass2 = br.ReadString
                            pass(cro).id3 = br.ReadString
                            pass(cro).pass3 = br.ReadString
                            pass(cro).memo = br.ReadString
                            pass(cro).TrPath = br.ReadString
                        Next
                    End While
                    'ファイルクローズ
                    br.Close()
                    If cr_Filename.EndsWith(".001") And System.IO.File.Exists(cr_Filename) Then
                        System.IO.File.Delete(cr_Filename)
                    End If
                    cr_Filename = cr_Filename.Substring(0, cr_Filename.Length - 4) & ".dat"
                End If
            Catch ex As Exception
                MsgBox("ノードデータとユーザデータが合致していないと思われます。" + vbCrLf + "ユーザデータを確認し再度ロードして下さい。", MsgBoxStyle.Exclamation, "ロードエラー")
                br.Close()
                Exit Sub
            End Try
        End If


        ' ロード成功後の処理
        user_data_file_load = False
        'クリア
        TreeView1.Nodes.Clear()
        'Tree構造作成 
        For root = 0 To 10         '//rootノードの数を取得
            If PassNode(root, 0, 0) = Str(-1) Or PassNode(root, 0, 0) = "" Then
                Exit For
            Else
                TreeView1.Nodes.Add(PassNode(root, 0, 0))
            End If
            For child = 1 To 5         '//childの数を取得
                If PassNode(root, child, 0) = Str(-1) Or PassNode(root, child, 0) = "" Then
                    Exit For
                Else
                    TreeView1.Nodes(root).Nodes.Add(PassNode(root, child, 0))
                End If
                For mago = 1 To 5        '//magoノードの数を取得
                    If PassNode(root, child, mago) = Str(-1) Or PassNode(root, child, mago) = "" Then
                        Exit For
                    Else
                        TreeView1.Nodes(root).Nodes(child - 1).Nodes.Add(PassNode(root, child, mago))
                    End If
                Next mago
            Next child
        Next root
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        Dim frmHelp2 As New Form6
        ' Evaluate which button was clicked, based 
        ' on the index of the button in the 
        ' ToolBarButtonCollection.
        Select Case ToolBar1.Buttons.IndexOf(e.Button)
            Case 1
                PswLoad()
            Case 2
                If enc_dec = True Then
                    If key_code = "" Or key_code = Nothing Then
                        MsgBox("暗号モードです。オプションにてKeyCodeを設定してからセーブしてください。", MsgBoxStyle.Exclamation, "KeyCodeエラー")
                        Exit Sub
                    End If
                End If

                If cr_Filename = "0dxgkd.ppm" Or cr_Filename = "0dxgkd.dat" Or cr_Filename = "default.ppm" Or cr_Filename = "default.dat" Or cr_Filename = "" Or cr_Filename = Nothing Then
                    PswSave()
                Else
                    pass1_save()

                    If enc_dec Then
                        EncryptFile(FILE_TREE_NAME, key_code) ' treefile を暗号化する
                        If System.IO.File.Exists(FILE_TREE_NAME) Then
                            System.IO.File.Delete(FILE_TREE_NAME)
                        End If
                    End If

                    pass2_save()

                    If enc_dec Then
                        EncryptFile(FILE_DATA_NAME, key_code) ' DATAfile を暗号化する
                        If System.IO.File.Exists(FILE_DATA_NAME) Then
                            System.IO.File.Delete(FILE_DATA_NAME)
                        End If
                    End If

                    InitialDataSave()
                    FILE_TREE_NAME = FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".dat"
                    FILE_DATA_NAME = FILE_DATA_NAME.Substring(0, FILE_DATA_NAME.Length - 4) & ".dat"
                End If
            Case 4
                Copy()
            Case 5
                Cut()
            Case 6
                Paste()
            Case 8
                ctl_form()

            Case 10
                frmHelp2.ShowDialog()

        End Select

    End Sub

    Private Sub MenuItem1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        PswLoad()
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        PswSave()
    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        ctl_form()
    End Sub
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Dim frmHelp2 As New Form6
        frmHelp2.ShowDialog()
    End Sub

    Private Sub PswSave()
        Try
            If enc_dec Then
                If key_code = "" Then
                    MsgBox("暗号モードです。オプションにてKeyCodeを設定してからセーブしてください。", MsgBoxStyle.Exclamation, "KeyCodeエラー")
                    Exit Sub
                End If
                SaveFileDialog1.Filter = "ユーザデータ(*.ppm)|*.ppm"
            Else
                SaveFileDialog1.Filter = "ユーザデータ(*.dat)|*.dat"
            End If

            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                cr_Filename = SaveFileDialog1.FileName

                'Treeファイルの暗号化保存
                pass1_save()

                If enc_dec Then
                    EncryptFile(FILE_TREE_NAME, key_code)
                    If System.IO.File.Exists(FILE_TREE_NAME) Then
                        System.IO.File.Delete(FILE_TREE_NAME)
                    End If
                End If
                '
                ' Userファイルの暗号化保存（但し、"ppm"ファイルにする)
                pass2_save()
                '
                If enc_dec Then
                    EncryptFile(FILE_DATA_NAME, key_code)
                    If System.IO.File.Exists(FILE_DATA_NAME) Then
                        System.IO.File.Delete(FILE_DATA_NAME)
                    End If
                End If
                '
                ' Systemよりデフォルトで立ち上がる信頼された名称を持つファイル名を含めたINIファイルを暗号化して保存する
                InitialDataSave()
                FILE_TREE_NAME = FILE_TREE_NAME.Substring(0, FILE_TREE_NAME.Length - 4) & ".dat"
                FILE_DATA_NAME = FILE_DATA_NAME.Substring(0, FILE_DATA_NAME.Length - 4) & ".dat"
            Else : Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)

        End Try
    End Sub

    Private Sub PswLoad()
        Dim OpeFile As New OpenFileDialog
        normal_file = False
        Try
            OpeFile.InitialDirectory = "\My Documents\"

            If enc_dec Then
                OpeFile.Filter = "ユーザデータ(*.ppm)|*.ppm"
            Else
                OpeFile.Filter = "ユーザデータ(*.dat)|*.dat"
            End If

            If OpeFile.ShowDialog() = DialogResult.OK Then
                cr_Filename = OpeFile.FileName
                '   複合データである場合
                If enc_dec Then
                    DecryptFile(cr_Filename, key_code)          ' 暗号解除 及び ファイル分割で”.001"
                    If dec_error Then
                        If System.IO.File.Exists(cr_Filename.Substring(0, cr_Filename.Length - 4) & ".001") Then
                            System.IO.File.Delete(cr_Filename.Substring(0, cr_Filename.Length - 4) & ".001")
                        End If
                        Exit Sub
                    Else
                        cr_Filename = cr_Filename.Substring(0, cr_Filename.Length - 4) & ".001"
                    End If
                End If

                pass2_load()                        ' データロード及び .001ファイル存在チェック　

                If enc_dec Then
                    If System.IO.File.Exists(cr_Filename) Then
                        System.IO.File.Delete(cr_Filename)
                    End If
                    cr_Filename = cr_Filename.Substring(0, cr_Filename.Length - 4) & ".dat"
                End If
            Else : Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try

        '複合ファイルだった場合は分割ファイルが残っていることを考慮
        If System.IO.File.Exists(cr_Filename.Substring(0, cr_Filename.Length - 4) & ".001") Then
            System.IO.File.Delete(cr_Filename.Substring(0, cr_Filename.Length - 4) & ".001")
        End If
    End Sub

    Private Sub InitialFileLoad()
        Dim OpeFile As OpenFileDialog = New OpenFileDialog()

        Try
            OpeFile.InitialDirectory = "\My Documents\"
            OpeFile.Filter = "ini files (*.ini)|*.ini"

            If OpeFile.ShowDialog() = DialogResult.OK Then
                INITIAL_LOAD_FILE = OpeFile.FileName
                InitialDataLoad()
            Else : Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub ctl_form()
        Dim frm3 As New Form3
        frm3.ShowDialog()
        id1.BackColor = Form1.GetColorFromNameSet(id1_Bcol)
        pass1.BackColor = Form1.GetColorFromNameSet(id1_Bcol)
        id1.ForeColor = Form1.GetColorFromNameSet(id1_Fcol)
        pass1.ForeColor = Form1.GetColorFromNameSet(id1_Fcol)

        id2.BackColor = Form1.GetColorFromNameSet(id2_Bcol)
        pass2.BackColor = Form1.GetColorFromNameSet(id2_Bcol)
        id2.ForeColor = Form1.GetColorFromNameSet(id2_Fcol)
        pass2.ForeColor = Form1.GetColorFromNameSet(id2_Fcol)

        id3.BackColor = Form1.GetColorFromNameSet(id3_Bcol)
        pass3.BackColor = Form1.GetColorFromNameSet(id3_Bcol)
        id3.ForeColor = Form1.GetColorFromNameSet(id3_Fcol)
        pass3.ForeColor = Form1.GetColorFromNameSet(id3_Fcol)

        memo.BackColor = Form1.GetColorFromNameSet(memo_Bcol)
        memo.ForeColor = Form1.GetColorFromNameSet(memo_Fcol)
        If PassBright = True Then
            pass1.PasswordChar = "*"
            pass2.PasswordChar = "*"
            pass3.PasswordChar = "*"
        Else
            PassBright = False
            pass1.PasswordChar = vbNullChar
            pass2.PasswordChar = vbNullChar
            pass3.PasswordChar = vbNullChar
        End If

        If enc_dec Then
            Label2.ForeColor = Color.Blue
        Else
            Label2.ForeColor = Color.MediumVioletRed
        End If

    End Sub

    Private Sub Same_Node()
        Dim n_node As TreeNode
        For Each n_node In TreeView1.Nodes
            If SAME_TREE_NODE = n_node.FullPath Then
                SameTreeNode = True
                Exit Sub
            Else
                Call SameNodeRecursive(n_node)
                If SameTreeNode Then
                    Exit Sub
                End If
            End If
        Next
    End Sub
    Private Sub SameNodeRecursive(ByVal n_node As TreeNode)
        Dim n2_node As TreeNode
        TreeView1.PathSeparator = "."
        For Each n2_node In n_node.Nodes
            Call SameNodeRecursive(n2_node)
            If SAME_TREE_NODE = n2_node.FullPath Then
                SameTreeNode = True
                Exit Sub
            End If
        Next
    End Sub

    Private Sub Cut_Doing()
        Dim Button As MsgBoxResult
        Button = MsgBox("元の選択されたノード ( " + TreeNodePasteCollection.FullPath + " )を削除します。一度削除すると復活は出来ません。" + vbCrLf + "Cancelの場合、コピーしますが元のデータは残ります（Copyと同様）。" + vbCrLf + "OK : 削除 / Cancel : Copy", MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation, "ノード削除確認！！")

        If Button = MsgBoxResult.Ok Then
            TreeNodePasteCollection.Remove()
        End If
    End Sub

    Private Sub ImageButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer          '//関数変数 
        Dim ins_f As TreeNodeCollection
        Dim frm2 As Form2

        ins_f = TreeView1.Nodes                         'ツリーノードを戻す

        frm2 = New Form2
        i = ins_f.Count                                 'ノードの数
        If i = 10 Then                                  '親８Rootまで
            MsgBox("親階層は１０段までです", MsgBoxStyle.Exclamation, "入力エラー")
        Else
            strAns = ""
            frm2.ShowDialog()   '　名称入力ダイアログ起動
            SAME_TREE_NODE = strAns
            SameTreeNode = False
            Same_Node()
            If SameTreeNode Then
                MsgBox("既に同じノードの階層があります。" + vbCrLf + "別の名称でノードを作成して下さい。", MsgBoxStyle.Exclamation, "ノード重複エラー")
            ElseIf strAns <> "" And Not SameTreeNode Then
                TreeView1.Nodes.Insert(TreeView1.Nodes.Count, New TreeNode(strAns))     '名称入力後　root階層に挿入
            End If
        End If
    End Sub

    Private Sub ImageButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ins_before As TreeNode
        Dim ins_f As TreeNodeCollection
        Dim idx As Integer
        Dim TrSelectPath As String
        Dim str() As String
        Dim kaisou As String
        Dim frm2 As Form2

        ins_before = TreeView1.SelectedNode             'ツリー選択分岐挿入先
        ins_f = TreeView1.Nodes                         'ツリーノードの確認対象　rootノード
        frm2 = New Form2
        idx = ins_f.Count
        If idx = 0 Then
            MsgBox("先に上位階層を作成して下さい。", MsgBoxStyle.Exclamation, "子階層追加エラー")
        Else
            If TreeView1.SelectedNode Is Nothing Then
                MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Else
                idx = TreeView1.SelectedNode.GetNodeCount(False)
                If idx = 5 Then
                    MsgBox("子階層は５段までです", MsgBoxStyle.Exclamation, "入力エラー")
                Else

                    TreeView1.PathSeparator = "."
                    TrSelectPath = TreeView1.SelectedNode.FullPath
                    str = Split(TrSelectPath, ".")
                    kaisou = str.Length
                    If kaisou = 3 Then
                        MsgBox("階層は３層までです", MsgBoxStyle.Exclamation, "入力エラー")
                    Else
                        If kaisou <= 2 Then
                            strAns = ""
                            frm2.ShowDialog()
                            If kaisou = 1 Then
                                SAME_TREE_NODE = str(0) + "." + strAns
                            ElseIf kaisou = 2 Then
                                SAME_TREE_NODE = str(0) + "." + str(1) + "." + strAns
                                Same_KaiLevel2 = True
                            End If
                            SameTreeNode = False
                            Same_Node()
                            If SameTreeNode Then
                                MsgBox("既に同じノードの階層があります。" + vbCrLf + "別の名称でノードを作成して下さい。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                            ElseIf strAns <> "" And Not SameTreeNode Then
                                ins_before.Nodes.Insert(0, New TreeNode(strAns))
                            End If
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub ImageButton3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer          '関数変数    
        Dim ins_f As TreeNodeCollection
        Dim idx As Integer
        Dim childnode As Integer
        Dim button As MsgBoxResult

        ins_f = TreeView1.Nodes
        idx = ins_f.Count
        If idx = 0 Then
            MsgBox("削除する項目がありません。項目を作成して下さい。", MsgBoxStyle.Exclamation, "削除エラー")
            Exit Sub
        End If
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If
        childnode = TreeView1.SelectedNode.GetNodeCount(False)
        If childnode <> 0 Then
            MsgBox("削除できません。子または孫階層にフォルダが残っています", MsgBoxStyle.Exclamation, "削除エラー")
            Exit Sub
        End If
        ReDim Preserve rec_x(hhx)       '//ポインタ数
        button = MsgBox("選択されたノード（" + TreeView1.SelectedNode.Text + ") を削除しますか？", MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation, "確認!!")
        If button = MsgBoxResult.Ok Then
            For i = 0 To kkx                     'dataの件数
                If TreeView1.SelectedNode.FullPath = pass(i).TrPath Then
                    rec_x(hhx) = i
                    hhx = hhx + 1
                End If
            Next
            TreeView1.SelectedNode.Remove()

        End If

    End Sub

    Private Sub ImageButton4_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim t As Integer
        Dim m As Integer
        Dim get_tree_name As TreeNode             '選択ツリーの変更前ノード
        Dim frm2 As Form2
        Dim FullPath_Chk() As String
        Dim kaisou As Integer           'ノードの親（root=0)、子(Child=1)、孫(Mado=3)
        Dim ins_tree_num As Integer
        Dim n As Integer

        get_tree_name = TreeView1.SelectedNode
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If
        frm2 = New Form2
        ' INPUT FORM SELECT 
        frm2.ShowDialog()
        If strAns = "" Then             '文字列が前と後の間で等しい場合
            strAns = get_tree_name.Text '変更前の名称を変更後に適用
        Else
            ' 変更後のパス整理
            FullPath_Chk = Split(get_tree_name.FullPath, ".")
            kaisou = FullPath_Chk.Length
            ins_tree_num = TreeView1.SelectedNode.GetNodeCount(False)     'その子親（Not all）が貼り父ノード<階層確認用子供の数で代用>
            m = ins_tree_num                                     ' 同一ノードチェック用chlidnode 数
            Select Case kaisou
                Case Is = 1
                    SAME_TREE_NODE = strAns
                    SameTreeNode = False
                    Call Same_Node()
                    If SameTreeNode Then
                        MsgBox("既に同じノードの階層があります。" + vbCrLf + "別のノード名で名称変更して下さい。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                        Exit Sub
                    End If
                Case Is = 2                                             '二階層目
                    target_root_index = TreeView1.SelectedNode.Parent.Index
                    target_child_index = TreeView1.SelectedNode.Index
                    Try
                        For n = 0 To 4
                            If TreeView1.Nodes(target_root_index).Nodes(n).Text Is Nothing Then
                                t = n - 1
                                Exit For
                            End If
                        Next
                    Catch ex As Exception
                        t = n - 1
                    End Try
                    For m = 0 To t
                        If (strAns = TreeView1.Nodes(target_root_index).Nodes(m).Text) Then
                            MsgBox("既に同じノードの階層があります。" + vbCrLf + "別のノード名で名称変更して下さい。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                            Exit Sub
                        End If
                    Next
                Case Is = 3
                    target_root_index = TreeView1.SelectedNode.Parent.Parent.Index
                    target_child_index = TreeView1.SelectedNode.Parent.Index
                    Try
                        For n = 0 To 4
                            If TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes(n).Text Is Nothing Then
                                t = n - 1
                                Exit For
                            End If
                        Next n
                    Catch ex As Exception
                        ins_tree_num = n - 1
                    End Try
                    For m = 0 To ins_tree_num
                        If (strAns = TreeView1.Nodes(target_root_index).Nodes(target_child_index).Nodes(m).Text) Then
                            MsgBox("既に同じノードの階層があります。" + vbCrLf + "別のノード名で名称変更して下さい。", MsgBoxStyle.Exclamation, "ノード重複エラー")
                            Exit Sub
                        End If
                    Next
            End Select
            get_tree_name.Text = strAns
        End If
    End Sub

    Private Sub ImageButton5_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TreeView1.ExpandAll()
    End Sub
    Private Sub ImageButton6_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TreeView1.CollapseAll()
    End Sub
    Private Sub ImageButton7_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ins_f As TreeNodeCollection
        Dim idx As Integer
        ins_f = TreeView1.Nodes
        idx = ins_f.Count
        If idx = 0 Then
            MsgBox("入力項目がありません。項目を作成して下さい。", MsgBoxStyle.Exclamation, "削除エラー")
        Else
            If TreeView1.SelectedNode Is Nothing Then
                MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Else
                id1.Enabled = True
                pass1.Enabled = True
                id2.Enabled = True
                pass2.Enabled = True
                id3.Enabled = True
                pass3.Enabled = True
                memo.Enabled = True
            End If
        End If
    End Sub

    Private Sub ImageButton8_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim s As Integer
        Dim p As Integer
        Dim idx As Integer
        Dim ins_f As TreeNodeCollection
        ins_f = TreeView1.Nodes
        idx = ins_f.Count
        If idx = 0 Then
            MsgBox("登録項目がありません。項目を作成して下さい。", MsgBoxStyle.Exclamation, "削除エラー")
            Exit Sub
        End If
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If

        If kkx = 301 Then
            MsgBox("300件以上は保存できません。", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If

        s = 0
        If kkx <> 0 Then
            For p = 0 To kkx
                If TreeView1.SelectedNode.FullPath = pass(p).TrPath And kkx <> 0 Then                     '同一ノード内容の確認
                    s = 1
                    pass(p).id1 = id1.Text           '更新データのid1格納
                    pass(p).pass1 = pass1.Text       '更新データのpass1格納
                    pass(p).id2 = id2.Text           '更新データのid2格納
                    pass(p).pass2 = pass2.Text       '更新データのpass2格納
                    pass(p).id3 = id3.Text           '更新データのid3格納
                    pass(p).pass3 = pass3.Text       '更新データのpass3格納
                    pass(p).memo = memo.Text         '更新データのmemo格納
                    pass(p).TrPath = TreeView1.SelectedNode.FullPath        '（再現用　Treeからの構造を通知）
                End If
            Next p
        End If
        If s = 0 Then
            '新規データの保存
            pass(kkx).id1 = id1.Text           '新規データのid1格納
            pass(kkx).pass1 = pass1.Text       '新規データのpass1格納
            pass(kkx).id2 = id2.Text           '新規データのid2格納
            pass(kkx).pass2 = pass2.Text       '新規データのpass2格納
            pass(kkx).id3 = id3.Text           '新規データのid3格納
            pass(kkx).pass3 = pass3.Text       '新規データのpass3格納
            pass(kkx).memo = memo.Text         '新規データのmemo格納
            pass(kkx).TrPath = TreeView1.SelectedNode.FullPath             '（再現用　Treeからの構造を通知）
            kkx = kkx + 1                                           '件数を＋１
        End If
    End Sub
    Private Sub ImageButton9_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If
        copy_done = True

        tree_select()
    End Sub
    Private Sub ImageButton10_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択して下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If

        TreeNodePasteCollection = TreeView1.SelectedNode        '切り取り元削除用
        cut_do = False
        copy_done = False
        tree_select()
        If ins_kai_level = 1 Then        '挿入先ルートの子階層コピーの場合 
        Else
            cut_do = True
        End If

    End Sub
    Private Sub ImageButton11_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If TreeView1.SelectedNode Is Nothing Then
            MsgBox("ツリーを選択しCopyまたはCut操作をして下さい", MsgBoxStyle.Exclamation, "入力エラー")
            Exit Sub
        End If
        TreePaste()
        If paste_done = 1 Then  '正常終了の時にCopyNode情報を削除する。
            RootNode = Nothing
        End If
    End Sub
    '
    '' "password"という文字列をキーにして暗号化するときは、
    '' EncryptFile("doc01.txt", "password")
    '' 変換後、セーブこのための関数
    '' Treefile,userfile 及び分割ファイル等にも対応した関数
    Public Shared Sub EncryptFile(ByVal fileName As String, ByVal key As String)
        'ファイルを暗号化する
        '暗号化されたファイルを書き込む
        'encryptStreamで暗号化しながら書き込む
        Dim reader As New System.IO.FileStream(fileName, _
                IO.FileMode.Open, IO.FileAccess.Read)
        Dim bytesIn(reader.Length - 1) As Byte
        reader.Read(bytesIn, 0, bytesIn.Length)
        reader.Close()

        Dim des As New DESCryptoServiceProvider
        '共有キーとIVを設定する
        '  共通キーはDES.KeySizeビットのものでなければならない。
        '  IVはDES.BlockSize=64ビットのものでなければならない。
        '※キーは必ず実行環境に依存しないバイト列に変換する
        '  （ShiftJISなど環境依存の日本語コードを使用すると問題が起こる）
        Dim bs As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
        des.Key = ResizeBytesArray(bs, des.Key.Length)
        des.IV = ResizeBytesArray(bs, des.IV.Length)
        '書き込むファイルが既に存在している場合は、上書きする
        Dim fileName_pass As String = fileName.Substring(0, fileName.Length - 4) & ".ppm"
        Dim writer As New System.IO.FileStream(fileName_pass, _
                IO.FileMode.Create, IO.FileAccess.Write)
        Dim encryptor As System.Security.Cryptography.ICryptoTransform = des.CreateEncryptor()
        Dim encryptStream As New System.Security.Cryptography.CryptoStream(writer, encryptor, _
            System.Security.Cryptography.CryptoStreamMode.Write)
        encryptStream.Write(bytesIn, 0, bytesIn.Length)
        '後始末
        encryptStream.Close()
        writer.Close()
    End Sub
    ' 複号使用時のファイル名の系統は以下の通り
    '  Node  : PassNode.dat（SaveファイルName) > PassNode.000(treeFile名 参照） > PassNode.001(複合Temp）  >
    '  User  : data.ppm(Openファイル名） > Data.dat > data.001(複合Temp） > data.002(複合Temp）
    '  UserInitial:  ppm.dat > ppm.ppm > ppm.001 > ppm.000 >  
    Public Shared Sub DecryptFile(ByVal fileName As String, ByVal key As String)
        'ファイルを複号化する
        Dim des As New DESCryptoServiceProvider
        '共有キーとIVを設定する
        '  共通キーはDES.KeySizeビットのものでなければならない。
        '  IVはDES.BlockSize=64ビットのものでなければならない。
        '※キーは必ず実行環境に依存しないバイト列に変換する
        '  （ShiftJISなど環境依存の日本語コードを使用すると問題が起こる）
        Dim bs As Byte() = System.Text.Encoding.UTF8.GetBytes(key)
        des.Key = ResizeBytesArray(bs, des.Key.Length)
        des.IV = ResizeBytesArray(bs, des.IV.Length)
        '暗号化されたファイルを読み込む
        'decryptStreamを複号化しながら読み込む
        Dim fileName_pass As String = fileName.Substring(0, fileName.Length - 4) & ".ppm"

        Dim reader As New System.IO.FileStream(fileName_pass, IO.FileMode.Open, IO.FileAccess.Read)
        Dim decryptor As System.Security.Cryptography.ICryptoTransform = des.CreateDecryptor()
        Dim decryptStream As New System.Security.Cryptography.CryptoStream(reader, decryptor, System.Security.Cryptography.CryptoStreamMode.Read)
        '複号化したファイルを書き込む
        Dim writeFileName As String = fileName.Substring(0, fileName.Length - 4) & ".001"
        Dim writer As New System.IO.FileStream(writeFileName, IO.FileMode.Create, IO.FileAccess.Write)

        Try
            Dim data(255) As Byte
            Dim readSize As Integer
            Do
                readSize = decryptStream.Read(data, 0, data.Length) ' 複号化処理
                If readSize > 0 Then
                    writer.Write(data, 0, readSize)
                End If
            Loop While (readSize > 0)

            '後始末
            decryptStream.Close()
            reader.Close()
            writer.Close()
            dec_error = False
            Dim info As New System.IO.FileInfo(writeFileName)
            With info
                .Attributes = .Attributes And Not System.IO.FileAttributes.Hidden
            End With
        Catch ex As Exception
            MsgBox("暗号化ファイルが壊れていると思われます。" + vbCrLf + "データを確認し再度ロードして下さい。", MsgBoxStyle.Exclamation, "ロードエラー")
            dec_error = True
            writer.Close()
            reader.Close()
        End Try

    End Sub 'DecryptFile
    Private Shared Function ResizeBytesArray(ByVal bytes() As Byte, ByVal newSize As Integer) As Byte()
        '共通キーの長さをDES.KeySize（または、DES.BlockSize）に変更する
        Dim newBytes(newSize - 1) As Byte
        If bytes.Length < newSize Then
            'bytesの長さがnewSizeより小さい時は新しい配列にコピー
            Dim i As Integer
            For i = 0 To bytes.Length - 1
                newBytes(i) = bytes(i)
            Next i
        Else
            'bytesの長さがnewSize以上の時は、XORをとりながら、newBytesにコピー
            Dim i As Integer = 0
            For j As Integer = 0 To bytes.Length - 1
                newBytes(i) = newBytes(i) Xor bytes(j)
                i = i + 1
                If newBytes.Length <= i Then
                    i = 0
                End If
            Next j
        End If
        Return newBytes
    End Function
End Class
