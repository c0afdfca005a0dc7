' One test a job of shared/JOBS.md, through frmMain as the program builds it, then the rules the
' jobs rest on.
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the class for each fact, so each fact gets its own form, tree
    ''' and log path, and Dispose tears them down.
    ''' </summary>
    Private ReadOnly FForm As New frmMain
    ''' <summary>
    ''' fnMakeTree returns &lt;temp&gt;/fts-&lt;guid&gt;/root holding 1 subfolder and 3 files of 15
    ''' bytes in all.
    ''' </summary>
    Private ReadOnly FRoot As String = fnMakeTree()
    ''' <summary>
    ''' Sits beside root, not inside it, so no scan of root lists it.
    ''' </summary>
    Private ReadOnly FLog As String = FRoot & ".log"
    ''' <summary>
    ''' Read before the constructor overwrites the setting, so that Dispose can put the user's value
    ''' back.
    ''' </summary>
    Private ReadOnly FShowAll As Boolean = Global.Findthespace.My.MySettings.Default.FAppShowAllChildren

    ''' <summary>
    ''' Forces the folder-only list so that row counts don't depend on the saved setting, and drops
    ''' the Messages of an earlier fact. The form is shown so that it has a handle for BeginInvoke
    ''' and can own the dialogs.
    ''' </summary>
    Public Sub New()
        Global.Findthespace.My.MySettings.Default.FAppShowAllChildren = False
        ' fnExplorerLog reads the lines it waits for from this path.
        Environment.SetEnvironmentVariable("EXPLORER_LOG", FLog)
        Messages.Clear()
        FForm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping every answering timer first keeps a leftover tick from pressing a button in a
        ' later dialog.
        Timers.ForEach(Sub(t) t.Stop())
        FForm.Close()
        Global.Findthespace.My.MySettings.Default.FAppShowAllChildren = FShowAll
        ' GetDirectoryName(FRoot) is the fts-<guid> folder, so the .log and .txt files beside root
        ' are deleted too.
        Directory.Delete(Path.GetDirectoryName(FRoot), True)
    End Sub

    ' Adds FRoot through the folder dialog; AThen answers the dialogs that come after it.
    Private Sub sbAdd(ByVal ParamArray AThen() As String)
        FForm.dlgFolderToAdd.SelectedPath = FRoot
        ' The answers are queued before the click because PerformClick blocks in the modal folder
        ' dialog until the timer presses OK there.
        sbAnswer(FForm, {"OK"}.Concat(AThen).ToArray)
        FForm.tsbAddSrc.PerformClick()
    End Sub

    Private Sub sbAddAndScan()
        ' "Yes" waits in the same answer queue and is pressed in the dialog that tsbFill opens, as
        ' the Scan fact shows with "No".
        sbAdd("Yes")
        FForm.tsbFill.PerformClick()
    End Sub

    ' The list's item names, in the list's order.
    Private Function fnNames() As String()
        ' Column 3 holds the name and column 0 the full path, as Browse's rows show.
        Return FForm.lsvSelDir.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text).ToArray
    End Function

    Private Function fnRootNode() As TreeNode
        Return FForm.trvFS.Nodes(0)
    End Function

    Private Sub sbSelectRow(ByVal AName As String)
        ' First throws when no row has that name, which fails the fact.
        FForm.lsvSelDir.Items.Cast(Of ListViewItem).First(Function(i) i.SubItems(3).Text = AName).Selected = True
    End Sub

    Private Function fnCountNodes(ByVal ANodes As TreeNodeCollection) As Integer
        ' Counts the nodes at every depth under ANodes: the scanned test tree gives 4 (sub, b.txt,
        ' c.txt, a.txt).
        Return ANodes.Cast(Of TreeNode).Sum(Function(n) 1 + fnCountNodes(n.Nodes))
    End Function

    Private Sub sbAssertCounts(ByVal ANodes As TreeNodeCollection)
        ' Only folder nodes carry " : " in their text, as in "sub [2 : 12 Б]". For each of them,
        ' the first figure must equal the nodes under it, checked down the whole tree.
        For Each tmpNode As TreeNode In ANodes.Cast(Of TreeNode).Where(Function(n) n.Text.Contains(" : "))
            ' fnLngToStr formats the count the same way the node text does, so 1000 nodes must
            ' appear as "[1 000 : ".
            Assert.Contains("[" & fnLngToStr(fnCountNodes(tmpNode.Nodes)) & " : ", tmpNode.Text)
            sbAssertCounts(tmpNode.Nodes)
        Next
    End Sub

    ' FRoot/many/d1 … dN, a folder each with a 1-byte file when AWithFiles.
    Private Sub sbMakeMany(ByVal ACount As Integer, ByVal AWithFiles As Boolean)
        For tmpI = 1 To ACount
            ' Each folder adds 1 node, plus 1 more for its file when AWithFiles: 400 with files
            ' add 801 nodes under root, counting "many".
            Directory.CreateDirectory(Path.Combine(FRoot, "many", "d" & tmpI))
            If AWithFiles Then File.WriteAllText(Path.Combine(FRoot, "many", "d" & tmpI, "e.txt"), "1")
        Next
    End Sub

    ' Runs ADo when the form next pumps its messages, as a click does while the list fills or sorts.
    Private Sub sbLater(ByVal ADo As MethodInvoker)
        ' BeginInvoke only posts ADo. It runs when the form next pumps messages, so the fact
        ' relies on that pump happening inside the fill or sort that the following call starts.
        FForm.BeginInvoke(ADo)
    End Sub

    Private Function fnExplorerLog(ByVal ALines As Integer) As String()
        ' Polls every 50 ms until the log holds ALines lines. After 10 seconds it returns what
        ' there is, or throws if the file never appeared, and the caller's assertion shows the
        ' difference.
        Dim tmpUntil = Now.AddSeconds(10)
        Do While Now < tmpUntil AndAlso (Not File.Exists(FLog) OrElse File.ReadAllLines(FLog).Length < ALines)
            Threading.Thread.Sleep(50)
        Loop
        Return File.ReadAllLines(FLog)
    End Function

    <Fact>
    Public Sub Start()
        ' The title joins three parts with " ::: ", the middle one the entry assembly's version.
        Assert.Equal("Найти место (Find the Space) ::: " & Reflection.Assembly.GetEntryAssembly.GetName.Version.ToString & " ::: Иван Петров", FForm.Text)
        Assert.Empty(FForm.trvFS.Nodes)
        Assert.Empty(FForm.lsvSelDir.Items)
        ' Column 2's header shows that sizes start in bytes.
        Assert.Equal("Размер, Б", FForm.lsvSelDir.Columns(2).Text)
    End Sub

    <Fact>
    Public Sub AddFolder()
        sbAdd()
        Assert.Equal(FRoot, fnRootNode.Text)
        Assert.Equal(Drawing.Color.DarkRed, fnRootNode.ForeColor)
        Assert.Empty(fnRootNode.Nodes)
    End Sub

    <Fact>
    Public Sub Scan()
        ' With the scan question answered No, the root keeps its full path as its text and gets no
        ' children.
        sbAdd("No")
        FForm.tsbFill.PerformClick()
        Assert.Equal(FRoot, fnRootNode.Text)
        Assert.Empty(fnRootNode.Nodes)

        sbAnswer(FForm, "Yes")
        FForm.tsbFill.PerformClick()
        ' Root holds sub, b.txt, c.txt and a.txt, which is 4 items, and 3+5+7 = 15 bytes. Sub
        ' holds 2 items and 5+7 = 12 bytes.
        Assert.Equal("root [4 : 15 Б]", fnRootNode.Text)
        Assert.Equal("sub [2 : 12 Б]", fnNode(fnRootNode.Nodes, "sub").Text)
        Assert.Equal("a.txt [3 Б]", fnNode(fnRootNode.Nodes, "a.txt").Text)
        ' The status counts root itself: 5 items, of which 2 are folders (root, sub) and 3 are
        ' files.
        Assert.Equal("Всего: 5 Папки: 2 Файлы: 3", FForm.sslCountInfo.Text)
        Assert.StartsWith("Сканирование. Затрачено ", FForm.sslCurDir.Text)
    End Sub

    <Fact>
    Public Sub StopScan()
        sbMakeMany(400, True)
        Dim tmpTimer As New Timer With {.Interval = 10}
        Timers.Add(tmpTimer)
        AddHandler tmpTimer.Tick,
            Sub()
                ' Waits until tsbStop is enabled, so the stop is pressed during the scan.
                If Not FForm.tsbStop.Enabled Then Exit Sub
                tmpTimer.Stop()
                sbAnswer(FForm, "Yes")
                FForm.tsbStop.PerformClick()
            End Sub
        tmpTimer.Start()
        sbAddAndScan()
        ' A stopped timer proves that the tick reached the stop click.
        Assert.False(tmpTimer.Enabled)
        ' A full scan gives 805 nodes under root (sub, b.txt, c.txt, a.txt, many, 400 folders and
        ' 400 files), so at most 804 proves the scan ended early.
        Assert.InRange(fnCountNodes(fnRootNode.Nodes), 0, 804)
        ' Each folder counts the items under it; one the stop left unscanned counts 0.
        sbAssertCounts(FForm.trvFS.Nodes)
        Assert.True(FForm.tsbFill.Enabled)
        Assert.False(FForm.tsbStop.Enabled)
    End Sub

    <Fact>
    Public Sub RescanOneFolder()
        sbAddAndScan()
        File.WriteAllText(Path.Combine(FRoot, "sub", "d.txt"), "1")
        FForm.trvFS.SelectedNode = fnNode(fnRootNode.Nodes, "sub")
        sbAnswer(FForm, "Yes")
        ' The file written after the scan shows up only through this rescan: sub goes from 2 items
        ' and 12 bytes to 3 and 13.
        FForm.mniFillSelected.PerformClick()
        Assert.Equal("sub [3 : 13 Б]", FForm.trvFS.SelectedNode.Text)
        ' Column 0 holds full paths, and sub's list now includes the new file.
        Assert.Contains(Path.Combine(FRoot, "sub", "d.txt"), FForm.lsvSelDir.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))

        FForm.trvFS.SelectedNode = fnNode(fnRootNode.Nodes, "a.txt")
        ' Rescanning a file node is refused with a message, and the node keeps its text.
        sbAnswer(FForm, "OK")
        FForm.mniFillSelected.PerformClick()
        Assert.Equal("Заполнить (сканировать) можно только Папку", Messages.Last)
        Assert.Equal("a.txt [3 Б]", FForm.trvFS.SelectedNode.Text)
    End Sub

    <Fact>
    Public Sub Browse()
        sbAddAndScan()
        FForm.trvFS.SelectedNode = fnRootNode()
        ' Each row holds the full path, type, size in bytes, name and parent path. The folder-only
        ' view lists root's 2 direct children.
        Assert.Equal({FRoot & "/sub|папка|12|sub|" & FRoot, FRoot & "/a.txt|файл|3|a.txt|" & FRoot}, fnRows(FForm.lsvSelDir))
        ' The time's milliseconds have three digits: 5 ms is "0:0:0.005".
        Assert.Matches("^Отображение\. Затрачено \d+:\d+:\d+\.\d{3}$", FForm.sslCurDir.Text)

        ' Another node, a scan or a switch of "Элементы" clicked while a long list fills is refused.
        sbMakeMany(150, False)
        sbAnswer(FForm, "Yes")
        FForm.tsbFill.PerformClick()
        ' With all descendants shown, root's list grows to 155 rows: the 4 test items plus many
        ' and its 150 folders.
        FForm.tsbShowAllChildren.PerformClick()
        ' The window repaints before the next click, as it does between a user's clicks.
        Application.DoEvents()
        sbLater(Sub() FForm.trvFS.SelectedNode = fnNode(fnRootNode.Nodes, "sub"))
        sbAnswer(FForm, "Yes")
        sbLater(Sub() FForm.tsbFill.PerformClick())
        sbLater(Sub() FForm.tsbShowAllChildren.PerformClick())
        FForm.trvFS.SelectedNode = fnRootNode()
        Assert.Same(fnRootNode, FForm.trvFS.SelectedNode)
        ' The list still holds every node under root, so neither the node change nor the view
        ' switch took effect.
        Assert.Equal(fnCountNodes(fnRootNode.Nodes), FForm.lsvSelDir.Items.Count)
    End Sub

    <Fact>
    Public Sub AllDescendants()
        sbAddAndScan()
        FForm.trvFS.SelectedNode = fnRootNode()
        FForm.tsbShowAllChildren.PerformClick()
        Assert.Equal(4, FForm.lsvSelDir.Items.Count)
        Assert.Equal("Элементы - Все подчиненные", FForm.tsbShowAllChildren.Text)
        Assert.True(Global.Findthespace.My.MySettings.Default.FAppShowAllChildren)
        Using tmpNext As New frmMain
            tmpNext.Show()
            Assert.Equal("Элементы - Все подчиненные", tmpNext.tsbShowAllChildren.Text)
        End Using

        FForm.tsbShowAllChildren.PerformClick()
        Assert.Equal(2, FForm.lsvSelDir.Items.Count)
        Assert.Equal("Элементы - В папке", FForm.tsbShowAllChildren.Text)
        Assert.False(Global.Findthespace.My.MySettings.Default.FAppShowAllChildren)
    End Sub

    <Fact>
    Public Sub Sort()
        sbAddAndScan()
        FForm.trvFS.SelectedNode = fnRootNode()
        ' Clicking column 2 cycles through ascending (a.txt at 3 before sub at 12), descending,
        ' and none. ImageIndex 0 or 1 marks the direction, and -1 with no sorter marks no sort.
        sbRaise(FForm.lsvSelDir, "OnColumnClick", New ColumnClickEventArgs(2))
        Assert.Equal({"a.txt", "sub"}, fnNames())
        Assert.Equal(0, FForm.lsvSelDir.Columns(2).ImageIndex)
        sbRaise(FForm.lsvSelDir, "OnColumnClick", New ColumnClickEventArgs(2))
        Assert.Equal({"sub", "a.txt"}, fnNames())
        Assert.Equal(1, FForm.lsvSelDir.Columns(2).ImageIndex)
        sbRaise(FForm.lsvSelDir, "OnColumnClick", New ColumnClickEventArgs(2))
        Assert.Null(FForm.lsvSelDir.ListViewItemSorter)
        Assert.Equal(-1, FForm.lsvSelDir.Columns(2).ImageIndex)

        ' A header, a node or a clear clicked while a long list sorts is refused; the sort ends as begun.
        sbMakeMany(150, False)
        sbAnswer(FForm, "Yes")
        FForm.tsbFill.PerformClick()
        FForm.trvFS.SelectedNode = fnNode(fnRootNode.Nodes, "many")
        sbLater(Sub() sbRaise(FForm.lsvSelDir, "OnColumnClick", New ColumnClickEventArgs(2)))
        sbLater(Sub() FForm.trvFS.SelectedNode = fnRootNode())
        sbAnswer(FForm, "Yes")
        sbLater(Sub() FForm.tsbDelAllSrc.PerformClick())
        sbRaise(FForm.lsvSelDir, "OnColumnClick", New ColumnClickEventArgs(3))
        Assert.StartsWith("many", FForm.trvFS.SelectedNode.Text)
        ' Names compare as strings in the current culture, so d10 sorts before d2.
        Assert.Equal(Enumerable.Range(1, 150).Select(Function(i) "d" & i).OrderBy(Function(n) n, StringComparer.CurrentCulture), fnNames())
        Assert.Equal(0, FForm.lsvSelDir.Columns(3).ImageIndex)
    End Sub

    <Fact>
    Public Sub SaveList()
        sbAddAndScan()
        FForm.trvFS.SelectedNode = fnRootNode()
        FForm.dlgSaveTextFile.FileName = FRoot & ".txt"
        ' "Save" answers the save dialog, whose file name is preset, and "OK" answers the message
        ' that follows.
        sbAnswer(FForm, "Save", "OK")
        FForm.tsbSaveLVToFile.PerformClick()
        ' A header row of column texts, then one tab-separated line per row in list order, as
        ' fnSaveListVewToTXT writes them.
        Assert.Equal({"Полный путь" & vbTab & "Тип" & vbTab & "Размер, Б" & vbTab & "Имя" & vbTab & "Путь",
                      FRoot & "/sub" & vbTab & "папка" & vbTab & "12" & vbTab & "sub" & vbTab & FRoot,
                      FRoot & "/a.txt" & vbTab & "файл" & vbTab & "3" & vbTab & "a.txt" & vbTab & FRoot},
                     File.ReadAllLines(FRoot & ".txt"))
        Assert.Equal("Файл '" & FRoot & ".txt' сохранен.", Messages.Last)
    End Sub

    <Fact>
    Public Sub OpenItem()
        sbAddAndScan()
        FForm.trvFS.SelectedNode = fnRootNode()
        sbSelectRow("a.txt")
        FForm.mniOpen.PerformClick()
        ' Opening a file row runs explorer.exe with that row's full path.
        Assert.Equal({"explorer.exe " & FRoot & "/a.txt"}, fnExplorerLog(1))
    End Sub

    <Fact>
    Public Sub OpenItsFolder()
        sbAddAndScan()
        FForm.trvFS.SelectedNode = fnRootNode()
        sbSelectRow("a.txt")
        FForm.mniOpenFolder.PerformClick()
        ' Waits for the first line so that the two calls are logged in order.
        fnExplorerLog(1)
        FForm.mniExploreFolder.PerformClick()
        ' Open folder gives the item's parent folder, and Explore adds "/e," as sbOpenFolder does
        ' when AExplore is True.
        Assert.Equal({"explorer.exe " & FRoot, "explorer.exe /e," & FRoot}, fnExplorerLog(2))
    End Sub

    <Fact>
    Public Sub SelectInTree()
        sbAddAndScan()
        FForm.trvFS.SelectedNode = fnRootNode()
        sbSelectRow("sub")
        FForm.mniSelectTreeElem.PerformClick()
        Assert.Equal("sub [2 : 12 Б]", FForm.trvFS.SelectedNode.Text)
        ' The list follows the tree to sub's two files, compared without regard to order.
        Assert.Equal({"b.txt", "c.txt"}, fnNames.OrderBy(Function(n) n))

        FForm.trvFS.SelectedNode = fnRootNode()
        sbSelectRow("a.txt")
        ' A double-click on a row moves the tree's selection, as the menu item does.
        sbRaise(FForm.lsvSelDir, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal("a.txt [3 Б]", FForm.trvFS.SelectedNode.Text)
    End Sub

    <Fact>
    Public Sub ClearAll()
        sbAddAndScan()
        FForm.trvFS.SelectedNode = fnRootNode()
        sbAnswer(FForm, "No")
        ' Answering No keeps both the tree and the list, and Yes empties both.
        FForm.tsbDelAllSrc.PerformClick()
        Assert.Single(FForm.trvFS.Nodes)
        Assert.Equal(2, FForm.lsvSelDir.Items.Count)

        sbAnswer(FForm, "Yes")
        FForm.tsbDelAllSrc.PerformClick()
        Assert.Empty(FForm.trvFS.Nodes)
        Assert.Empty(FForm.lsvSelDir.Items)
    End Sub

    <Fact>
    Public Sub About()
        sbAnswer(FForm, "OK")
        FForm.tsbHelp.PerformClick()
        ' The About box's labels are joined by spaces, the middle one frmAbout's version text.
        Assert.Equal("Найти место (Find the Space) Версия " & Reflection.Assembly.GetEntryAssembly.GetName.Version.ToString & " Иван Петров", Messages.Last)
    End Sub

    ' A folder that can't be listed is counted and shows empty.
    <Fact>
    Public Sub ScanOfMissingFolder()
        sbAdd()
        Directory.Delete(FRoot, True)
        sbAnswer(FForm, "Yes")
        FForm.tsbFill.PerformClick()
        ' Root is gone before the scan, so it shows 0 items and 0 bytes. The status still counts
        ' root as 1 folder.
        Assert.Equal("root [0 : 0 Б]", fnRootNode.Text)
        Assert.Equal("Всего: 1 Папки: 1 Файлы: 0", FForm.sslCountInfo.Text)
    End Sub

    <Fact>
    Public Sub SaveListToUnwritablePath()
        sbAddAndScan()
        FForm.trvFS.SelectedNode = fnRootNode()
        ' A file name longer than the file system takes.
        Dim tmpFile = FRoot & New String("x"c, 300) & ".txt"
        FForm.dlgSaveTextFile.FileName = tmpFile
        sbAnswer(FForm, "Save", "OK")
        FForm.tsbSaveLVToFile.PerformClick()
        Assert.Equal("Ошибка при сохранении файла '" & tmpFile & "'.", Messages.Last)
        ' Called directly, fnSaveListVewToTXT returns 1 from its catch for the same path.
        Assert.Equal(1, fnSaveListVewToTXT(FForm.lsvSelDir, tmpFile))
    End Sub

    <Theory>
    <InlineData(0L, enmSizeUnit.szuB, True, "0 Б")>
    <InlineData(1234567L, enmSizeUnit.szuB, True, "1 234 567 Б")>
    <InlineData(1536L, enmSizeUnit.szuKB, False, "2")>
    <InlineData(3145728L, enmSizeUnit.szuMB, True, "3 МБ")>
    <InlineData(1000L, enmSizeUnit.szuNear, True, "1 000 Б")>
    <InlineData(1023L, enmSizeUnit.szuNear, True, "1 023 Б")>
    <InlineData(1024L, enmSizeUnit.szuNear, True, "1 КБ")>
    <InlineData(1048576L, enmSizeUnit.szuNear, True, "1 МБ")>
    <InlineData(5368709120L, enmSizeUnit.szuNear, True, "5 ГБ")>
    <InlineData(1125899906842624L, enmSizeUnit.szuNear, False, "1 048 576")>
    Public Sub SizeInUnits(ByVal ALng As Long, ByVal AUnit As enmSizeUnit, ByVal AWithUnits As Boolean, ByVal AExpected As String)
        ' 1536 in szuKB is 1.5, and CLng rounds halves to even, giving 2. 5368709120 in szuNear
        ' steps from B up to GB because it is at least 1024^3, giving 5. 1024^5 also stops at GB,
        ' the top unit, giving 1024^2 = 1048576.
        Assert.Equal(AExpected, fnLngToStrU(ALng, AUnit, AWithUnits))
    End Sub
End Class
