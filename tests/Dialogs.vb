<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal dialogs that a handler under test opens, in the order given, from a timer
''' that ticks inside their message loops. A String answers the folder browser with that folder;
''' a DialogResult answers any dialog with itself. Past the last answer a dialog is cancelled.
''' </summary>
Friend NotInheritable Class Dialogs
    Implements IDisposable

    Public ReadOnly Titles As New List(Of String)
    Private ReadOnly answers As Queue(Of Object)
    Private ReadOnly answered As New HashSet(Of Form)
    Private WithEvents Timer As New Timer With {.Interval = 50}

    Public Sub New(ParamArray answers() As Object)
        Me.answers = New Queue(Of Object)(answers)
        Timer.Start()
    End Sub

    Private Sub Timer_Tick(sender As Object, e As EventArgs) Handles Timer.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToArray()
            If Not dialog.Modal OrElse Not answered.Add(dialog) Then Continue For
            Titles.Add(dialog.Text)
            Dim answer As Object = If(answers.Count > 0, answers.Dequeue(), DialogResult.Cancel)
            If TypeOf answer Is String Then
                Pick(dialog, CStr(answer))
            Else
                dialog.DialogResult = CType(answer, DialogResult)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks the folder browser's tree from the file system's root down to the folder, selects
    ''' it and presses OK.
    ''' </summary>
    Private Shared Sub Pick(browser As Form, folder As String)
        Dim tree As TreeView = browser.Controls.OfType(Of TreeView)().Single()
        Dim computer As TreeNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "My Computer")
        computer.Expand()
        Dim node As TreeNode = computer.Nodes.Cast(Of TreeNode)().First(Function(n) CallByName(n, "RealPath", CallType.Get) = "/")
        For Each part As String In folder.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = part)
        Next
        tree.SelectedNode = node
        browser.Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK").PerformClick()
    End Sub

    ''' <summary>
    ''' A new empty folder under the temporary folder.
    ''' </summary>
    Public Shared Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Writes a small STEP exchange file; an assembly holds a NEXT_ASSEMBLY_USAGE_OCCURRENCE.
    ''' </summary>
    Public Shared Sub WriteStep(file As String, Optional assembly As Boolean = False)
        System.IO.File.WriteAllText(file, "ISO-10303-21;" & vbLf & "DATA;" & vbLf & "#1=PRODUCT('P','P','',(#2));" & vbLf &
            If(assembly, "#3=NEXT_ASSEMBLY_USAGE_OCCURRENCE('1','','',#1,#4,$);" & vbLf, "") & "ENDSEC;" & vbLf & "END-ISO-10303-21;" & vbLf)
    End Sub

    Public Shared Sub Press(form As Form, button As String)
        CType(form.Controls(button), Button).PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer.Dispose()
    End Sub
End Class
