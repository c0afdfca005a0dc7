' Scans folders the user picks into a tree whose nodes each carry a CFSElementInfo with a size and
' an item count, and lists the selected node's children in a list view that can be sorted by
' column. A scan sets InProcess, and then fnAddSubNodes recurses depth first, adding a node for
' each folder and file and passing summed sizes back up. Its DoEvents calls keep the window
' responsive and let Stop clear InProcess. Selecting a node raises AfterSelect, which fills the
' list through sbShowNodeCont and reapplies the sort through sbSortByCol and the nested CSorter,
' which reads its column and order back from this form. InProcess and FListInProcess refuse
' re-entry while these loops pump messages, and all of them share the elapsed-time fields and the
' progress bar.
Imports System.IO
Imports System.Reflection

Public Class frmMain
    ''' <summary>
    ''' Index of the sorted list column, or -1 when unsorted. It is public because CSorter reads it
    ''' on every comparison.
    ''' </summary>
    Public FSortColumn As Integer = -1
    ''' <summary>
    ''' Sort direction: 1 ascending, -1 descending, 0 none. sbSortByCol branches on its sign.
    ''' </summary>
    Public FSortOrd As Integer
    Private FInProcess As Boolean
    ''' <summary>
    ''' Folder and file counts are reset at the start of each scan and shown in the status bar by
    ''' fnAddSubNodes.
    ''' </summary>
    Private FDirCount As Long
    Private FFileCount As Long
    ''' <summary>
    ''' Number of comparisons made in the current sort. sbSortByCol resets it and CSorter increments
    ''' it.
    ''' </summary>
    Private FSortCount As Long
    ''' <summary>
    ''' Call counter shared by sbShowNodeCont and CSorter, so that DoEvents runs once every 100
    ''' calls rather than on each call.
    ''' </summary>
    Private FIteration As Integer
    ' True while the list is filled or sorted. Their DoEvents lets clicks through, and a click that
    ' refilled or cleared the list then would mix two folders or break the sort, so it is refused.
    Private FListInProcess As Boolean
    ''' <summary>
    ''' The start and stop marks are set in pairs around a scan, fill or sort. fnElapseMS takes
    ''' their difference.
    ''' </summary>
    Private FElapseStart As DateTime
    Private FElapseStop As DateTime
    ''' <summary>
    ''' With szuNear each size cell carries its own unit. With any other unit, frmMain_Load puts the
    ''' unit in the size column header instead.
    ''' </summary>
    Private FCfgDispSizeUnit As enmSizeUnit = enmSizeUnit.szuB
    Private FCfgDispColorFolderRoot As Color = Color.DarkGreen
    Private FCfgDispColorFolderNotScanned As Color = Color.DarkRed
    Private FCfgDispColorFolder As Color = Color.Black
    Private FCfgDispColorFile As Color = Color.DarkBlue

    ''' <summary>
    ''' Setting this to True disables the toolbar through sbEnableControls and switches the bar to
    ''' marquee, but setting it to False does not re-enable anything, so callers follow it with
    ''' sbEnableControls(True). fnAddSubNodes polls it to stop a scan.
    ''' </summary>
    Public Property InProcess() As Boolean
        Get
            InProcess = FInProcess
        End Get
        Set(ByVal Value As Boolean)
            FInProcess = Value
            tsbStop.Enabled = FInProcess
            If Value Then
                sbEnableControls(False)
            End If
            If FInProcess Then
                spbCurProc.Style = ProgressBarStyle.Marquee
            Else
                spbCurProc.Style = ProgressBarStyle.Blocks
            End If
        End Set
    End Property

    ''' <summary>
    ''' The value is kept in My.Settings. A real change clears and restores the selected node so
    ''' that AfterSelect refills the list in the new mode. Assigning the same value does nothing.
    ''' </summary>
    Public Property ShowAllChildren() As Boolean
        Get
            ShowAllChildren = My.Settings.FAppShowAllChildren
        End Get
        Set(ByVal Value As Boolean)
            Dim tmpNode As TreeNode
            If My.Settings.FAppShowAllChildren <> Value Then
                My.Settings.FAppShowAllChildren = Value
                tmpNode = trvFS.SelectedNode
                trvFS.SelectedNode = Nothing
                trvFS.SelectedNode = tmpNode
            End If
        End Set
    End Property

    Private Sub sbElapseStart()
        FElapseStart = Now
    End Sub

    Private Sub sbElapseStop()
        FElapseStop = Now
    End Sub

    Private Function fnElapseMS() As Long
        ' Rounds to the nearest whole millisecond. Decimal.Round by default rounds halves to even,
        ' so 12.5 ms becomes 12.
        fnElapseMS = CType(Decimal.Round(CDec((FElapseStop - FElapseStart).TotalMilliseconds)), Long)
    End Function

    Private Function fnElapseMSStr() As String
        Dim tmpMS As Long
        tmpMS = fnElapseMS()

        ' This builds h:m:s.ms from the right, the milliseconds with three digits. Example:
        ' 3 723 456 ms gives "1:2:3.456", and 5 ms gives "0:0:0.005".
        fnElapseMSStr = "." & (tmpMS Mod 1000).ToString("000")
        tmpMS = tmpMS \ 1000
        fnElapseMSStr = ":" & (tmpMS Mod 60) & fnElapseMSStr
        tmpMS = tmpMS \ 60
        fnElapseMSStr = ":" & (tmpMS Mod 60) & fnElapseMSStr
        tmpMS = tmpMS \ 60
        fnElapseMSStr = (tmpMS Mod 60) & fnElapseMSStr
    End Function

    ''' <summary>
    ''' Each BeginUpdate here must later be matched by a call with True, which runs the EndUpdate
    ''' calls; the list and tree stay frozen until the counts balance.
    ''' </summary>
    Private Sub sbEnableControls(ByVal AEnable As Boolean)
        tsbFill.Enabled = AEnable
        tsbAddSrc.Enabled = AEnable
        tsbDelAllSrc.Enabled = AEnable
        tsbSaveLVToFile.Enabled = AEnable
        tsbShowAllChildren.Enabled = AEnable
        If Not AEnable Then
            lsvSelDir.BeginUpdate()
            trvFS.BeginUpdate()
        Else
            lsvSelDir.EndUpdate()
            trvFS.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Walks every level recursively and replaces each CFSElementInfo tag with 0 before the caller
    ''' clears the tree. tmpNode is Object, so Tag and Nodes are reached by late binding.
    ''' </summary>
    Private Sub sbNodeClearItems(ByVal ANodes As System.Windows.Forms.TreeNodeCollection)
        Dim tmpNode As Object
        Dim tmpFSInfo As CFSElementInfo
        For Each tmpNode In ANodes
            tmpFSInfo = TryCast(tmpNode.Tag, CFSElementInfo)
            If Not tmpFSInfo Is Nothing Then
                tmpFSInfo = Nothing
                tmpNode.tag = 0
            End If
            sbNodeClearItems(tmpNode.Nodes)
        Next
    End Sub

    ''' <summary>
    ''' Formats a size in the unit chosen in FCfgDispSizeUnit.
    ''' </summary>
    Private Function fnLngToStrCfgU(ByVal ALng As Long, ByVal AWithUnits As Boolean) As String
        fnLngToStrCfgU = fnLngToStrU(ALng, FCfgDispSizeUnit, AWithUnits)
    End Function

    ''' <summary>
    ''' Creates a child node keyed by its full path, with Name, FullName and Path all set to that
    ''' path and Scanned False. fnAddSubNodes later replaces Name and Path with the short name and
    ''' the parent folder. The node's Name stays the full path, which the recursion opens as a
    ''' directory.
    ''' </summary>
    Private Function fnAddNode(ByVal APath As String, ByVal AElemType As enmFSElemType, ByVal ANode As TreeNode) As TreeNode
        Dim tmpNode As TreeNode
        Dim tmpFSInfo As CFSElementInfo

        tmpNode = ANode.Nodes.Add(APath)
        tmpNode.Name = APath
        tmpFSInfo = New CFSElementInfo
        tmpNode.Tag = tmpFSInfo
        tmpFSInfo.Name = APath
        tmpFSInfo.FullName = APath
        tmpFSInfo.Path = APath
        tmpFSInfo.ElementType = AElemType
        tmpFSInfo.Scanned = False
        tmpFSInfo.Root = False
        fnAddNode = tmpNode
    End Function

    ''' <summary>
    ''' Root nodes get an empty Path and Root True. tsbFill_Click fills Name and Path from
    ''' DirectoryInfo when the root is scanned.
    ''' </summary>
    Private Function fnAddRoot(ByVal APath As String, ByVal ATree As TreeView) As TreeNode
        Dim tmpNode As TreeNode
        Dim tmpFSInfo As CFSElementInfo

        tmpNode = ATree.Nodes.Add(APath)
        tmpNode.Name = APath
        tmpFSInfo = New CFSElementInfo
        tmpNode.Tag = tmpFSInfo
        tmpFSInfo.Name = APath
        tmpFSInfo.FullName = APath
        tmpFSInfo.Path = ""
        tmpFSInfo.ElementType = enmFSElemType.eltFolder
        tmpFSInfo.Scanned = False
        tmpFSInfo.Root = True
        fnAddRoot = tmpNode
    End Function

    ''' <summary>
    ''' A scanned folder shows "name [count : size]" in the root or folder colour, an unscanned
    ''' folder shows only its name in the not-scanned colour, and a file shows "name [size]". The
    ''' node's Tag must be a CFSElementInfo.
    ''' </summary>
    Private Sub sbNodeReText(ByVal ANode As TreeNode)
        Dim tmpFSInfo As CFSElementInfo
        tmpFSInfo = CType(ANode.Tag, CFSElementInfo)
        If tmpFSInfo.ElementType = enmFSElemType.eltFolder Then
            If tmpFSInfo.Scanned Then
                ANode.Text = tmpFSInfo.Name & " [" & fnLngToStr(tmpFSInfo.SubItemsQty) & " : " & fnLngToStrCfgU(tmpFSInfo.Size, True) & "]"
                If tmpFSInfo.Root Then
                    ANode.ForeColor = Me.FCfgDispColorFolderRoot
                Else
                    ANode.ForeColor = Me.FCfgDispColorFolder
                End If
            Else
                ANode.Text = tmpFSInfo.Name
                ANode.ForeColor = Me.FCfgDispColorFolderNotScanned
            End If
        Else
            ANode.Text = tmpFSInfo.Name & " [" & fnLngToStrCfgU(tmpFSInfo.Size, True) & "]"
            ANode.ForeColor = Me.FCfgDispColorFile
        End If
    End Sub

    ''' <summary>
    ''' Returns the total bytes under ANode and passes back, through ASubItemsQty, the number of all
    ''' descendant folders and files. Example: a folder holding a 5-byte file and a subfolder with
    ''' files of 10 and 20 bytes. The subfolder returns 30 with a count of 2, so the folder returns
    ''' 35 with 2 + 1 (subfolder) + 1 (file) = 4.
    ''' </summary>
    Private Function fnAddSubNodes(ByVal ANode As System.Windows.Forms.TreeNode, ByRef ASubItemsQty As Long) As Long
        Dim tmpCurDir As IO.DirectoryInfo
        Dim tmpCurDirInfo As IO.DirectoryInfo
        Dim tmpCurFileInfo As IO.FileInfo
        Dim tmpCurFSInfo As CFSElementInfo
        Dim tmpSubDirSize As Long
        Dim tmpCurDirSize As Long
        Dim tmpSubDirQty As Long
        Dim tmpSubItemsQty As Long
        Dim tmpExc As Exception
        Dim tmpNode As TreeNode

        ' Runs once per folder so that repaints and a Stop click are handled; the InProcess test
        ' right after it is what ends the scan.
        System.Windows.Forms.Application.DoEvents()

        ' After a stop, this folder and every folder not yet visited report 0 bytes and 0 items to
        ' their callers.
        If Not Me.InProcess Then
            fnAddSubNodes = 0
            ASubItemsQty = 0
            Exit Function
        End If

        sslCurDir.Text = ANode.Name

        ' ANode.Name holds the full path, as set by fnAddNode or fnAddRoot.
        tmpCurDirInfo = New IO.DirectoryInfo(ANode.Name)
        tmpSubDirSize = 0
        tmpSubItemsQty = 0

        ' An exception while listing, such as a denied folder, is caught here, so the folder keeps
        ' the children and totals gathered before it and the steps after the block still run.
        Try
            For Each tmpCurDir In tmpCurDirInfo.GetDirectories
                tmpNode = fnAddNode(tmpCurDir.FullName, enmFSElemType.eltFolder, ANode)
                ' The child is scanned first so its totals are known before its info and text are
                ' set below.
                tmpCurDirSize = fnAddSubNodes(tmpNode, tmpSubDirQty)
                tmpSubDirSize += tmpCurDirSize
                tmpSubItemsQty += tmpSubDirQty
                ' Adds one more for the subfolder itself, on top of its contents.
                tmpSubItemsQty += 1

                tmpCurFSInfo = CType(tmpNode.Tag, CFSElementInfo)
                tmpCurFSInfo.Size = tmpCurDirSize
                tmpCurFSInfo.SubItemsQty = tmpSubDirQty
                tmpCurFSInfo.Name = tmpCurDir.Name
                ' The child's Path is the parent's full path.
                tmpCurFSInfo.Path = CType(ANode.Tag, CFSElementInfo).FullName
                tmpCurFSInfo.Scanned = True
                sbNodeReText(tmpNode)
            Next

            For Each tmpCurFileInfo In tmpCurDirInfo.GetFiles
                tmpNode = fnAddNode(tmpCurFileInfo.FullName, enmFSElemType.eltFile, ANode)
                tmpSubDirSize += tmpCurFileInfo.Length

                tmpSubItemsQty += 1

                tmpCurFSInfo = CType(tmpNode.Tag, CFSElementInfo)
                tmpCurFSInfo.Size = tmpCurFileInfo.Length
                tmpCurFSInfo.SubItemsQty = 0
                tmpCurFSInfo.Name = tmpCurFileInfo.Name
                tmpCurFSInfo.Path = tmpCurFileInfo.DirectoryName
                tmpCurFSInfo.Scanned = True
                sbNodeReText(tmpNode)

                FFileCount += 1
            Next

        Catch tmpExc
        End Try

        tmpCurDirInfo = Nothing
        ' Each folder is counted once here, even when its listing failed.
        FDirCount += 1
        ' While the bar is in marquee style, sbSetProgress only shows the current value as text.
        Me.sbSetProgress(FDirCount + FFileCount, FDirCount + FFileCount)
        Me.sslCountInfo.Text = "Всего: " & (FDirCount + FFileCount) & " Папки: " & FDirCount & " Файлы: " & FFileCount

        ' ASubItemsQty is passed ByRef and serves as the second result.
        ASubItemsQty = tmpSubItemsQty
        fnAddSubNodes = tmpSubDirSize
    End Function

    Private Sub trvFS_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles trvFS.NodeMouseClick
    End Sub

    ''' <summary>
    ''' Refuses a selection change while the list is being filled or sorted.
    ''' </summary>
    Private Sub trvFS_BeforeSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewCancelEventArgs) Handles trvFS.BeforeSelect
        e.Cancel = FListInProcess
    End Sub

    ''' <summary>
    ''' Fills the list with the selected node's children, or all its descendants, and then reapplies
    ''' the current sort. FListInProcess is set for the whole run.
    ''' </summary>
    Private Sub trvFS_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles trvFS.AfterSelect
        FListInProcess = True
        Me.sbElapseStart()
        Me.sslCurDir.Text = "Отображение..."
        lsvSelDir.BeginUpdate()
        ' Detaching the sorter keeps each Add from sorting; sbSortByCol attaches a new one at the
        ' end.
        lsvSelDir.ListViewItemSorter = Nothing
        lsvSelDir.Items.Clear()

        If TypeOf e.Node.Tag Is CFSElementInfo Then
            ' The maximum is the item count plus 1 because sbShowNodeCont adds 1 for each folder
            ' it visits plus 1 for each file. Example: a root with one subfolder holding 2 files
            ' has a count of 3, so the maximum is 4. The subfolder call adds 1 + 2 and the root
            ' call adds 1 + 0, which reaches 4.
            Me.sbSetProgress(0, CType(e.Node.Tag, CFSElementInfo).SubItemsQty + 1)
        End If

        FIteration = 0
        Me.sbShowNodeCont(e.Node, Me.ShowAllChildren)
        Me.sbSetProgress(0, 0)
        Me.sbSortByCol(FSortColumn, FSortOrd)

        lsvSelDir.EndUpdate()
        Me.sbElapseStop()
        Me.sslCurDir.Text = "Отображение. Затрачено " & Me.fnElapseMSStr
        FListInProcess = False

    End Sub

    ''' <summary>
    ''' Adds one row per child with these columns: full name, type text, size text, short name and
    ''' parent path. The row's Tag is the tree node, so mniSelectTreeElem_Click can go back to it.
    ''' Folders are entered recursively when AAllDescendants is set.
    ''' </summary>
    Private Sub sbShowNodeCont(ByVal ANode As System.Windows.Forms.TreeNode, ByVal AAllDescendants As Boolean)
        Dim tmpFSInfo As CFSElementInfo
        Dim tmpNode As TreeNode
        Dim tmpLVItem As ListViewItem
        Dim tmpRes As Long

        ' Counted per call, and so per folder, not per row.
        FIteration += 1
        If FIteration >= 100 Then
            FIteration = 0
            Application.DoEvents()
        End If

        tmpRes = 0

        For Each tmpNode In ANode.Nodes
            If TypeOf tmpNode.Tag Is CFSElementInfo Then
                tmpFSInfo = CType(tmpNode.Tag, CFSElementInfo)
                tmpLVItem = Me.lsvSelDir.Items.Add(tmpFSInfo.FullName)
                tmpLVItem.Tag = tmpNode
                tmpLVItem.SubItems.Add(IIf(tmpFSInfo.ElementType = enmFSElemType.eltFile, "файл", "папка"))
                ' Units appear in the cell only for szuNear; otherwise the column header carries
                ' the unit.
                tmpLVItem.SubItems.Add(fnLngToStrCfgU(tmpFSInfo.Size, (Me.FCfgDispSizeUnit = enmSizeUnit.szuNear)))

                ' The raw byte count is kept on the size cell so that CSorter compares numbers
                ' instead of formatted text.
                tmpLVItem.SubItems(2).Tag = tmpFSInfo.Size

                tmpLVItem.SubItems.Add(tmpFSInfo.Name)
                tmpLVItem.SubItems.Add(tmpFSInfo.Path)

                If tmpFSInfo.ElementType = enmFSElemType.eltFile Then
                    tmpLVItem.ForeColor = Me.FCfgDispColorFile
                    tmpRes += 1
                Else
                    tmpLVItem.ForeColor = Me.FCfgDispColorFolder
                End If

                If tmpFSInfo.ElementType = enmFSElemType.eltFolder And AAllDescendants Then
                    Me.sbShowNodeCont(tmpNode, AAllDescendants)
                End If
            End If
        Next
        ' A maximum of -1 leaves the bar's maximum unchanged; only the value advances.
        Me.sbSetProgress(CType(Me.spbCurProc.Value + 1 + tmpRes, Integer), -1)
    End Sub

    Private Sub stsMain_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)

    End Sub

    ''' <summary>
    ''' ListView comparer with no state of its own. It reaches the form through four Parent levels
    ''' above the list view, so it depends on how the list is nested in containers, and it reads
    ''' FSortColumn and FSortOrd on each call.
    ''' </summary>
    Private Class CSorter
        Implements IComparer

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Dim tmpCurForm As frmMain
            Dim tmpSortCol As Integer
            Dim tmpSortAsc As Boolean
            Dim tmpRes As Integer
            Dim tmpIteration As Integer

            tmpCurForm = CType(CType(x, ListViewItem).ListView.Parent.Parent.Parent.Parent, frmMain)

            tmpSortCol = tmpCurForm.FSortColumn
            tmpSortAsc = (tmpCurForm.FSortOrd = 1)
            tmpIteration = tmpCurForm.FIteration
            ' In marquee style the status text shows this running count of comparisons.
            tmpCurForm.FSortCount += 1
            tmpCurForm.sbSetProgress(CType(tmpCurForm.FSortCount, Integer), -1)

            ' Uses the form's FIteration so that DoEvents stays rare during a long sort, as it
            ' does during a fill.
            tmpIteration += 1
            If tmpIteration >= 100 Then
                tmpIteration = 0
                System.Windows.Forms.Application.DoEvents()
            End If
            tmpCurForm.FIteration = tmpIteration

            ' If either item has no cell at the sort column, the result stays 0 and the two rows
            ' count as equal.
            If CType(x, ListViewItem).SubItems.Count > tmpSortCol And CType(y, ListViewItem).SubItems.Count > tmpSortCol Then
                Select Case tmpSortCol
                    Case 0, 1, 3, 4
                        ' Text columns are compared with String.Compare, which is
                        ' culture-sensitive.
                        tmpRes = String.Compare(CType(x, ListViewItem).SubItems.Item(tmpSortCol).Text, CType(y, ListViewItem).SubItems.Item(tmpSortCol).Text)
                    Case 2
                        ' Compares the numeric tags set in sbShowNodeCont and gives 1, 0 or -1.
                        ' Example: 2048 against 512 gives 1, and descending order turns it into
                        ' -1.
                        tmpRes = CType(IIf(CType(x, ListViewItem).SubItems.Item(tmpSortCol).Tag > _
                         CType(y, ListViewItem).SubItems.Item(tmpSortCol).Tag, 1, IIf(CType(x, ListViewItem).SubItems.Item(tmpSortCol).Tag = _
                         CType(y, ListViewItem).SubItems.Item(tmpSortCol).Tag, 0, -1)), Integer)
                End Select
            End If

            ' Descending order negates the ascending result.
            If Not tmpSortAsc Then
                tmpRes = -tmpRes
            End If

            Compare = tmpRes
        End Function

    End Class

    ''' <summary>
    ''' ASortOrder 1 sorts ascending with header image 0, -1 sorts descending with image 1, and 0
    ''' removes sorting and sets FSortColumn to -1. The previous column's image is cleared first.
    ''' The bar is in marquee style during the sort so that CSorter's count shows as text.
    ''' </summary>
    Private Sub sbSortByCol(ByVal AColumnNum As Integer, ByVal ASortOrder As Integer)
        Dim tmpImageIndex As Integer
        FSortCount = 0

        spbCurProc.Style = ProgressBarStyle.Marquee
        sbSetProgress(0, 0)
        trvFS.BeginUpdate()
        lsvSelDir.BeginUpdate()

        If FSortColumn >= 0 Then
            lsvSelDir.Columns(FSortColumn).ImageIndex = -1
            lsvSelDir.Columns(FSortColumn).TextAlign = lsvSelDir.Columns(FSortColumn).TextAlign
        End If

        FSortOrd = ASortOrder

        Select Case System.Math.Sign(FSortOrd)
            Case 1
                tmpImageIndex = 0
                FSortColumn = AColumnNum
            Case -1
                tmpImageIndex = 1
                FSortColumn = AColumnNum
            Case Else
                tmpImageIndex = -1
                FSortColumn = -1
        End Select

        If FSortColumn >= 0 Then
            lsvSelDir.Columns(FSortColumn).ImageIndex = tmpImageIndex
            ' Assigning a sorter makes the ListView sort at once. A new instance is assigned even
            ' when one is already set, so the sort always runs again.
            lsvSelDir.ListViewItemSorter = New CSorter
        Else
            lsvSelDir.ListViewItemSorter = Nothing
        End If

        lsvSelDir.EndUpdate()
        trvFS.EndUpdate()
        spbCurProc.Style = ProgressBarStyle.Blocks
        sbSetProgress(0, 0)
    End Sub

    ''' <summary>
    ''' Clicking a new column sorts it ascending. Repeated clicks on the same column cycle through
    ''' 1, then -1 (because 2 is above 1), then 0 (unsorted), then 1 again.
    ''' </summary>
    Private Sub lsvSelDir_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lsvSelDir.ColumnClick
        Dim tmpSortCol As Integer = e.Column
        Dim tmpSortOrd As Integer
        If FListInProcess Then
            Exit Sub
        End If
        FListInProcess = True
        Me.sslCurDir.Text = "Сортировка..."
        Me.sbElapseStart()
        If FSortColumn <> tmpSortCol Then
            tmpSortOrd = 1
        Else
            tmpSortOrd = FSortOrd
            tmpSortOrd += 1
            If tmpSortOrd > 1 Then
                tmpSortOrd = -1
            End If
        End If
        sbSortByCol(tmpSortCol, tmpSortOrd)
        Me.sbElapseStop()
        Me.sslCurDir.Text = "Сортировка. Затрачено " & Me.fnElapseMSStr
        FListInProcess = False

    End Sub

    ''' <summary>
    ''' The title shows the version from fnGetVer. The size header and the button text are set from
    ''' the configured unit and the button's initial Checked state.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Найти место (Find the Space) ::: " & fnGetVer() & " ::: Иван Петров"
        lsvSelDir.Items.Clear()
        trvFS.Nodes.Clear()
        If FCfgDispSizeUnit = enmSizeUnit.szuNear Then
            lsvSelDir.Columns(2).Text = "Размер"
        Else
            lsvSelDir.Columns(2).Text = "Размер, " & fnSizeUnitToStr(FCfgDispSizeUnit)
        End If
        If tsbShowAllChildren.Checked Then
            tsbShowAllChildren.Text = "Элементы - Все подчиненные"
        Else
            tsbShowAllChildren.Text = "Элементы - В папке"
        End If
    End Sub

    ''' <summary>
    ''' Returns the entry assembly's version as text.
    ''' </summary>
    Private Function fnGetVer() As String
        Dim tmpAssy As [Assembly]
        Dim tmpAssyName As AssemblyName
        Dim tmpStr As String

        tmpAssy = Assembly.GetEntryAssembly
        tmpAssyName = tmpAssy.GetName
        tmpStr = tmpAssyName.Version.ToString()
        fnGetVer = tmpStr
    End Function

    ''' <summary>
    ''' A negative ACurVal or AMaxVal leaves that part unchanged. In block style the value is
    ''' clamped before the maximum is lowered, so it never exceeds the maximum. Example: value 10
    ''' with maximum 40 shows "25% [10:40]", and 1 of 3 shows "33% [1:3]".
    ''' </summary>
    Private Sub sbSetProgress(ByVal ACurVal As Integer, ByVal AMaxVal As Integer)
        Dim tmpStr As String
        If spbCurProc.Style = ProgressBarStyle.Marquee Then
            If ACurVal >= 0 Then
                ' In marquee style only the number is shown, with no percentage.
                tmpStr = ACurVal
            Else
                tmpStr = sslCurProc.Text
            End If
        Else
            If AMaxVal >= 0 Then
                If spbCurProc.Value > AMaxVal Then
                    spbCurProc.Value = AMaxVal
                End If
                spbCurProc.Maximum = AMaxVal
            End If
            If ACurVal >= 0 Then
                spbCurProc.Value = IIf(ACurVal < spbCurProc.Maximum, ACurVal, spbCurProc.Maximum)
            End If
            If spbCurProc.Maximum > 0 Then
                tmpStr = CType(((100 * spbCurProc.Value) / spbCurProc.Maximum), Long) & "% [" & spbCurProc.Value & ":" & spbCurProc.Maximum & "]"
            Else
                tmpStr = "0% [0:0]"
            End If
        End If
        sslCurProc.Text = tmpStr
    End Sub

    ''' <summary>
    ''' The new root stays in the not-scanned colour until a scan fills it.
    ''' </summary>
    Private Sub tsbAddSrc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAddSrc.Click
        Dim tmpDir As String
        Dim tmpNode As TreeNode
        If dlgFolderToAdd.ShowDialog = Windows.Forms.DialogResult.OK Then
            tmpDir = dlgFolderToAdd.SelectedPath
            tmpNode = fnAddRoot(tmpDir, trvFS)
            Me.sbNodeReText(tmpNode)
        End If
    End Sub

    Private Sub tsbDelAllSrc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelAllSrc.Click
        ' This is refused while the list is filling, because the list rows refer to the nodes
        ' being removed.
        If Not FListInProcess AndAlso MsgBox("Очищаем информацию?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Очистить информацию") = MsgBoxResult.Yes Then
            lsvSelDir.BeginUpdate()
            trvFS.BeginUpdate()
            lsvSelDir.Items.Clear()
            sbNodeClearItems(trvFS.Nodes)
            trvFS.Nodes.Clear()
            trvFS.EndUpdate()
            lsvSelDir.EndUpdate()
        End If
    End Sub

    Private Sub tsbStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbStop.Click
        ' Clearing InProcess is seen by fnAddSubNodes at its next folder, after its DoEvents.
        If MsgBox("Остановить процесс сканирования?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Остановка процесса") = MsgBoxResult.Yes Then
            InProcess = False
        End If
    End Sub

    ''' <summary>
    ''' Rescans every root: each root's children are dropped, its name and path are rebuilt from the
    ''' stored full path, and fnAddSubNodes recomputes its totals.
    ''' </summary>
    Private Sub tsbFill_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFill.Click
        Dim tmpNode As TreeNode
        Dim tmpSubDirInfo As IO.DirectoryInfo
        Dim tmpFSInfo As CFSElementInfo
        Dim tmpSubDirSize As Long
        Dim tmpSubItemsQty As Long


        If Me.InProcess Or FListInProcess Then
            Exit Sub
        End If

        If MsgBox("Начать процесс сканирования?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Сканировать") = MsgBoxResult.Yes Then
            Me.InProcess = True
            sbElapseStart()
            FDirCount = 0
            FFileCount = 0
            spbCurProc.Style = ProgressBarStyle.Marquee
            sbSetProgress(0, 0)
            trvFS.BeginUpdate()
            ' The tree is disabled so the selection cannot change mid-scan. This BeginUpdate pair
            ' ends below, and the one started through InProcess ends with sbEnableControls(True).
            trvFS.Enabled = False
            lsvSelDir.BeginUpdate()

            trvFS.SelectedNode = Nothing
            ' The list is cleared because its rows point at nodes that are about to be removed.
            lsvSelDir.Items.Clear()

            For Each tmpNode In trvFS.Nodes
                tmpNode.Nodes.Clear()

                tmpFSInfo = CType(tmpNode.Tag, CFSElementInfo)
                tmpSubDirInfo = New IO.DirectoryInfo(tmpFSInfo.FullName)
                tmpFSInfo.Name = tmpSubDirInfo.Name
                tmpFSInfo.Path = tmpSubDirInfo.FullName

                tmpSubDirSize = fnAddSubNodes(tmpNode, tmpSubItemsQty)
                tmpFSInfo.Scanned = True
                tmpFSInfo.Size = tmpSubDirSize
                tmpFSInfo.SubItemsQty = tmpSubItemsQty

                sbNodeReText(tmpNode)

            Next

            spbCurProc.Style = ProgressBarStyle.Blocks
            sbSetProgress(0, 0)
            lsvSelDir.EndUpdate()
            trvFS.Enabled = True
            trvFS.EndUpdate()
            Me.sbElapseStop()
            Me.sslCurDir.Text = "Сканирование. Затрачено " & Me.fnElapseMSStr
            ' Clearing InProcess does not re-enable the toolbar; the next line does.
            Me.InProcess = False

            sbEnableControls(True)
        End If
    End Sub

    Private Sub tsbSaveLVToFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSaveLVToFile.Click
        If dlgSaveTextFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' A return value of 0 is treated as success.
            If fnSaveListVewToTXT(lsvSelDir, dlgSaveTextFile.FileName) = 0 Then
                MsgBox("Файл '" & dlgSaveTextFile.FileName & "' сохранен.", MsgBoxStyle.Information)
            Else
                MsgBox("Ошибка при сохранении файла '" & dlgSaveTextFile.FileName & "'.", MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refused while the list is filling. The property setter reselects the node, so the list is
    ''' refilled in the new mode.
    ''' </summary>
    Private Sub tsbShowAllChildren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbShowAllChildren.Click
        Dim tmpToolB As ToolStripButton
        If FListInProcess Then
            Exit Sub
        End If
        tmpToolB = TryCast(sender, ToolStripButton)
        Me.ShowAllChildren = Not Me.ShowAllChildren
        tmpToolB.Checked = Me.ShowAllChildren
        If tmpToolB.Checked Then
            tmpToolB.Text = "Элементы - Все подчиненные"
        Else
            tmpToolB.Text = "Элементы - В папке"
        End If
    End Sub

    ''' <summary>
    ''' Column 0 holds the item's full path.
    ''' </summary>
    Private Sub mniOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniOpen.Click
        If lsvSelDir.SelectedItems.Count > 0 Then
            If Trim(lsvSelDir.SelectedItems(0).Text) <> "" Then
                sbOpenDocObject(lsvSelDir.SelectedItems(0).Text, "")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Column 4 holds the parent path. This handler differs from mniExploreFolder_Click only in the
    ''' Boolean flag it passes.
    ''' </summary>
    Private Sub mniOpenFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniOpenFolder.Click
        If lsvSelDir.SelectedItems.Count > 0 Then
            If Trim(lsvSelDir.SelectedItems(0).SubItems(4).Text) <> "" Then
                sbOpenFolder(False, lsvSelDir.SelectedItems(0).SubItems(4).Text)
            End If
        End If
    End Sub

    Private Sub mniExploreFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniExploreFolder.Click
        If lsvSelDir.SelectedItems.Count > 0 Then
            If Trim(lsvSelDir.SelectedItems(0).SubItems(4).Text) <> "" Then
                sbOpenFolder(True, lsvSelDir.SelectedItems(0).SubItems(4).Text)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The row's Tag is its tree node, set in sbShowNodeCont. Selecting that node raises
    ''' AfterSelect, which refills the list with its children.
    ''' </summary>
    Private Sub mniSelectTreeElem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniSelectTreeElem.Click
        Dim tmpElem As ListViewItem
        Dim tmpNode As TreeNode
        If lsvSelDir.SelectedItems.Count > 0 Then
            tmpElem = lsvSelDir.SelectedItems(0)
            tmpNode = TryCast(tmpElem.Tag, TreeNode)
            If Not tmpNode Is Nothing Then
                trvFS.SelectedNode = tmpNode
            End If
        End If
    End Sub

    Private Sub lsvSelDir_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsvSelDir.DoubleClick
        Call mniSelectTreeElem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Rescans only the selected folder and moves each ancestor's totals by the difference.
    ''' Example: if the folder was 100 bytes with 5 items and is now 130 bytes with 7 items, each
    ''' ancestor gains 30 bytes and 2 items.
    ''' </summary>
    Private Sub mniFillSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mniFillSelected.Click
        Dim tmpNode As TreeNode
        Dim tmpParent As TreeNode
        Dim tmpSubDirInfo As IO.DirectoryInfo
        Dim tmpFSInfo As CFSElementInfo
        Dim tmpSubDirSize As Long
        Dim tmpSubItemsQty As Long

        tmpNode = trvFS.SelectedNode
        If tmpNode Is Nothing Then
            Exit Sub
        End If

        If Me.InProcess Or FListInProcess Then
            Exit Sub
        End If

        tmpFSInfo = CType(tmpNode.Tag, CFSElementInfo)
        ' Only folders can be scanned; the tag must be a CFSElementInfo.
        If tmpFSInfo.ElementType <> enmFSElemType.eltFolder Then
            MsgBox("Заполнить (сканировать) можно только Папку", MsgBoxStyle.Exclamation, "Сканировать")
            Exit Sub
        End If

        If MsgBox("Начать процесс сканирования?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, "Сканировать") = MsgBoxResult.Yes Then
            Me.InProcess = True
            sbElapseStart()
            FDirCount = 0
            FFileCount = 0
            spbCurProc.Style = ProgressBarStyle.Marquee
            sbSetProgress(0, 0)
            trvFS.BeginUpdate()
            trvFS.Enabled = False
            lsvSelDir.BeginUpdate()

            trvFS.SelectedNode = Nothing
            lsvSelDir.Items.Clear()

            tmpNode.Nodes.Clear()

            ' The node stays marked unscanned while it is being refilled.
            tmpFSInfo.Scanned = False
            tmpSubDirInfo = New IO.DirectoryInfo(tmpFSInfo.FullName)
            tmpFSInfo.Name = tmpSubDirInfo.Name

            tmpSubDirSize = fnAddSubNodes(tmpNode, tmpSubItemsQty)
            ' Each folder above takes the change from this folder's last scan into its totals.
            tmpParent = tmpNode.Parent
            Do While Not tmpParent Is Nothing
                ' The old Size and SubItemsQty are still in tmpFSInfo at this point, so this loop
                ' must run before they are overwritten below.
                CType(tmpParent.Tag, CFSElementInfo).Size += tmpSubDirSize - tmpFSInfo.Size
                CType(tmpParent.Tag, CFSElementInfo).SubItemsQty += tmpSubItemsQty - tmpFSInfo.SubItemsQty
                sbNodeReText(tmpParent)
                tmpParent = tmpParent.Parent
            Loop
            tmpFSInfo.Scanned = True
            tmpFSInfo.Size = tmpSubDirSize
            tmpFSInfo.SubItemsQty = tmpSubItemsQty

            sbNodeReText(tmpNode)

            spbCurProc.Style = ProgressBarStyle.Blocks
            sbSetProgress(0, 0)
            lsvSelDir.EndUpdate()
            trvFS.Enabled = True
            trvFS.EndUpdate()
            Me.sbElapseStop()
            Me.sslCurDir.Text = "Сканирование. Затрачено " & Me.fnElapseMSStr
            Me.InProcess = False
            sbEnableControls(True)
            ' The selection was cleared at the start of the scan; restoring it makes AfterSelect
            ' show the new contents.
            trvFS.SelectedNode = tmpNode
        End If
    End Sub

    ''' <summary>
    ''' Opens the About form as a modal dialog.
    ''' </summary>
    Private Sub tsbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHelp.Click
        frmAbout.ShowDialog()
    End Sub

End Class
