' Drives frmMain as a user would: answers its modal dialogs and makes the folder trees it scans.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module UI
    ' The text of each dialog answered: a message box's message, or the labels of another dialog.
    Friend Messages As New List(Of String)
    Friend Timers As New List(Of Timer)

    ' Starts a timer that, in each modal dialog that opens, presses the next of AButtons.
    Friend Sub sbAnswer(ByVal AMain As Form, ByVal ParamArray AButtons() As String)
        Dim tmpQueue As New Queue(Of String)(AButtons)
        Dim tmpTimer As New Timer With {.Interval = 50}
        Timers.Add(tmpTimer)
        AddHandler tmpTimer.Tick,
            Sub()
                For Each tmpForm As Form In Application.OpenForms.Cast(Of Form).ToArray
                    If tmpForm Is AMain OrElse Not tmpForm.Modal OrElse tmpQueue.Count = 0 Then Continue For
                    Dim tmpButton = fnControls(tmpForm).OfType(Of Button).FirstOrDefault(Function(b) b.Text = tmpQueue.Peek)
                    If tmpButton Is Nothing Then Continue For
                    Dim tmpField = tmpForm.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    Messages.Add(If(tmpField IsNot Nothing, tmpField.GetValue(tmpForm),
                        String.Join(" ", fnControls(tmpForm).OfType(Of Label).Select(Function(l) l.Text))))
                    tmpQueue.Dequeue()
                    If tmpQueue.Count = 0 Then tmpTimer.Stop()
                    ' Posted, so that a dialog the click opens runs its loop after this tick ends.
                    tmpForm.BeginInvoke(New MethodInvoker(AddressOf tmpButton.PerformClick))
                Next
            End Sub
        tmpTimer.Start()
    End Sub

    ' Calls a protected On… method, as the control does for a user's click.
    Friend Sub sbRaise(ByVal AControl As Control, ByVal AMethod As String, ByVal AArgs As EventArgs)
        AControl.GetType.GetMethod(AMethod, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance,
            Nothing, {AArgs.GetType}, Nothing).Invoke(AControl, {AArgs})
    End Sub

    Friend Function fnControls(ByVal AParent As Control) As IEnumerable(Of Control)
        Return AParent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(fnControls(c)))
    End Function

    ' root/a.txt (3 bytes), root/sub/b.txt (5), root/sub/c.txt (7).
    Friend Function fnMakeTree() As String
        Dim tmpRoot = Path.Combine(Path.GetTempPath, "fts-" & Guid.NewGuid.ToString("N"), "root")
        Directory.CreateDirectory(Path.Combine(tmpRoot, "sub"))
        File.WriteAllText(Path.Combine(tmpRoot, "a.txt"), "abc")
        File.WriteAllText(Path.Combine(tmpRoot, "sub", "b.txt"), "12345")
        File.WriteAllText(Path.Combine(tmpRoot, "sub", "c.txt"), "1234567")
        Return tmpRoot
    End Function

    ' The texts of the list's rows, one string a row with its cells parted by "|".
    Friend Function fnRows(ByVal AList As ListView) As String()
        Return AList.Items.Cast(Of ListViewItem).Select(
            Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray
    End Function

    Friend Function fnNode(ByVal ANodes As TreeNodeCollection, ByVal AText As String) As TreeNode
        Return ANodes.Cast(Of TreeNode).First(Function(n) n.Text.StartsWith(AText))
    End Function
End Module
