''' <summary>
''' Holds program-wide state as public module members: load and encryption flags, file names, user
''' and password names, a fixed store of password records, colour settings and a control reference.
''' Any code in the project can read or change these without qualifying them, so their values depend
''' on the order in which other code sets them.
''' </summary>
Module Module1
    Public kkx As Integer
    Public key_code_input As Boolean = False
    Public key_code As String
    Public enc_dec As Boolean
    Public dec_error As Boolean
    Public enc_check As Boolean
    Public binary_tree_Fname As String
    Public tree_file_exists As Boolean
    Public data_file_exists As Boolean
    Public user_tree_file_load As Boolean = False
    Public user_data_file_load As Boolean = False
    Public normal_file As Boolean
    Public FILE_TREE_NAME As String
    Public cr_Filename As String
    Public frm7_regst As Boolean = False
    Public user_name As String
    Public user_new_name As String
    Public pass_name As String
    Public pass_new_name As String
    ''' <summary>
    ''' Visual Basic array bounds are inclusive, so this holds 11 by 6 by 6, or 396 strings, the
    ''' same count as the pass array below.
    ''' </summary>
    Public PassNode(10, 5, 5) As String
    Public strAns As String
    ''' <summary>
    ''' As a value type, assigning a PassManager copies all eight fields, so changing a copy does
    ''' not change the element in pass.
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
        ''' Me is needed because each parameter shadows the field of the same name.
        ''' </summary>
        Public Sub New(ByVal id1 As String, ByVal pass1 As String, ByVal id2 As String, _
            ByVal pass2 As String, ByVal id3 As String, ByVal pass3 As String, ByVal memo As String, ByVal TrPath As String)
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
    ''' Indexes run from 0 through 395; string fields stay Nothing until set.
    ''' </summary>
    Public pass(395) As PassManager
    Public regist_onoff As String
    Public regist_st As String
    Public id1_Bcol As String
    Public id1_Fcol As String
    Public id2_Bcol As String
    Public id2_Fcol As String
    Public id3_Bcol As String
    Public id3_Fcol As String
    Public memo_Bcol As String
    Public memo_Fcol As String
    ''' <summary>
    ''' The F_ group repeats the same eight background and foreground names as a second set.
    ''' </summary>
    Public F_id1_Bcol As String
    Public F_id1_Fcol As String
    Public F_id2_Bcol As String
    Public F_id2_Fcol As String
    Public F_id3_Bcol As String
    Public F_id3_Fcol As String
    Public F_memo_Bcol As String
    Public F_memo_Fcol As String
    Public Color_Change As Boolean
    Public PassBright As Boolean
    Public Regist As Boolean
    Public ApliExite As Boolean
    ''' <summary>
    ''' Nothing until some code assigns a control.
    ''' </summary>
    Public myControl As Control
End Module
