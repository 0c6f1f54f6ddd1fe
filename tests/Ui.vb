<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Test helper: runs the program's windows on a thread of their own and answers each modal dialog that
''' the code opens (message boxes, InputBox, file dialogs, the program's own forms) as a person would,
''' with the answers a test queued before it acted.
''' </summary>
Public Class Ui
    ''' <summary>Captions of the dialogs that were answered, in order.</summary>
    Public Shared ReadOnly Seen As New List(Of String)
    Private Shared ReadOnly Answers As New Queue(Of Action(Of Form))
    Private Shared ReadOnly AnsweredAt As New Dictionary(Of Form, Date)

    Public Shared Sub Run(ByVal body As Action)
        Seen.Clear() : Answers.Clear() : AnsweredAt.Clear() : Filters.Clear()
        ' Mono's file dialogs fall back to the desktop folder when the code's folder is missing.
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
        Dim err As Exception = Nothing
        Dim t As New Threading.Thread(
            Sub()
                Dim timer As New Timer With {.Interval = 30}
                AddHandler timer.Tick, AddressOf Tick
                timer.Start()
                Try
                    body()
                Catch ex As Exception
                    err = ex
                End Try
                timer.Dispose()
                For Each f In Application.OpenForms.Cast(Of Form)().ToList()
                    f.Dispose()
                Next
            End Sub)
        t.SetApartmentState(Threading.ApartmentState.STA)
        t.Start()
        t.Join()
        If err IsNot Nothing Then Throw New Exception("UI thread: " & err.ToString())
        Assert.True(Answers.Count = 0, "dialogs that never came: " & Answers.Count & "; seen: " & String.Join(" | ", Seen))
    End Sub

    Private Shared Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If top Is Nothing Then Exit Sub
        If AnsweredAt.ContainsKey(top) AndAlso (Date.Now - AnsweredAt(top)).TotalMilliseconds < 400 Then Exit Sub
        AnsweredAt(top) = Date.MaxValue
        Seen.Add(top.Text)
        Dim fi = top.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        If fi IsNot Nothing Then Console.WriteLine("MSG: " & CStr(fi.GetValue(top)))
        Dim answer As Action(Of Form) = If(Answers.Count > 0, Answers.Dequeue(), Sub(f) f.DialogResult = DialogResult.Cancel)
        top.BeginInvoke(Sub()
                            answer(top)
                            AnsweredAt(top) = Date.Now
                        End Sub)
    End Sub

    ''' <summary>Queues the answer to the next dialog.</summary>
    Public Shared Sub Answer(ByVal a As Action(Of Form))
        Answers.Enqueue(a)
    End Sub
    Public Shared Sub Ok()
        Answer(Sub(f) f.DialogResult = DialogResult.OK)
    End Sub
    Public Shared Sub Cancel()
        Answer(Sub(f) f.DialogResult = DialogResult.Cancel)
    End Sub
    ''' <summary>Types into the dialog's text box (InputBox) and presses OK.</summary>
    Public Shared Sub Type(ByVal text As String)
        Answer(Sub(f)
                   Find(Of TextBox)(f).Text = text
                   f.DialogResult = DialogResult.OK
               End Sub)
    End Sub
    ''' <summary>Types a path into a file dialog and presses Open or Save; the filter shown is kept in Filters.</summary>
    Public Shared Sub File(ByVal path As String)
        Answer(Sub(f)
                   Dim boxes = All(f).OfType(Of ComboBox)().ToList()
                   Filters.Add(boxes.First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDownList).Text)
                   boxes.First(Function(b) b.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   All(f).OfType(Of Button)().First(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub)
    End Sub
    Public Shared ReadOnly Filters As New List(Of String)

    Public Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control)().SelectMany(Function(k) {k}.Concat(All(k)))
    End Function
    Public Shared Function Find(Of T As Control)(ByVal c As Control) As T
        Return All(c).OfType(Of T)().First()
    End Function
    Public Shared Function Ctl(Of T As Control)(ByVal f As Control, ByVal name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
    ''' <summary>Clicks a control as the mouse would: buttons through PerformClick, others through OnClick.</summary>
    Public Shared Sub Click(ByVal c As Control)
        If TypeOf c Is Button Then
            CType(c, Button).PerformClick()
        Else
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        End If
    End Sub
    Public Shared Sub Click(ByVal f As Control, ByVal name As String)
        Click(Ctl(Of Control)(f, name))
    End Sub
    ''' <summary>The node of TreeView1 at a path such as "A.B.C", or Nothing.</summary>
    Public Shared Function Node(ByVal f As Form, ByVal path As String) As TreeNode
        Dim n As TreeNode = Nothing
        For Each part In path.Split("."c)
            n = If(n Is Nothing, Ctl(Of TreeView)(f, "TreeView1").Nodes, n.Nodes).Cast(Of TreeNode)().FirstOrDefault(Function(x) x.Text = part)
            If n Is Nothing Then Return Nothing
        Next
        Return n
    End Function
    ''' <summary>A fresh folder for one test's files.</summary>
    Public Shared Function TempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "ppmtest", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function
End Class
