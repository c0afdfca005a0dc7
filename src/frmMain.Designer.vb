<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"1111", "12", "13"}, -1)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("2222,333")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node2")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node3")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node0", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2})
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Node1")
        Me.trvFS = New System.Windows.Forms.TreeView
        Me.menTree = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mniFillSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.pnlBody = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.lsvSelDir = New System.Windows.Forms.ListView
        Me.clhFullPath = New System.Windows.Forms.ColumnHeader
        Me.clhType = New System.Windows.Forms.ColumnHeader
        Me.clhSize = New System.Windows.Forms.ColumnHeader
        Me.clhName = New System.Windows.Forms.ColumnHeader
        Me.clhPath = New System.Windows.Forms.ColumnHeader
        Me.menListView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mniSelectTreeElem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mniOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mniOpenFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.mniExploreFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.stsMain = New System.Windows.Forms.StatusStrip
        Me.sslCurDir = New System.Windows.Forms.ToolStripStatusLabel
        Me.sslCountInfo = New System.Windows.Forms.ToolStripStatusLabel
        Me.spbCurProc = New System.Windows.Forms.ToolStripProgressBar
        Me.sslCurProc = New System.Windows.Forms.ToolStripStatusLabel
        Me.tlsMain = New System.Windows.Forms.ToolStrip
        Me.tsbAddSrc = New System.Windows.Forms.ToolStripButton
        Me.tsbDelAllSrc = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbFill = New System.Windows.Forms.ToolStripButton
        Me.tsbStop = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSaveLVToFile = New System.Windows.Forms.ToolStripButton
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbShowAllChildren = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.dlgFolderToAdd = New System.Windows.Forms.FolderBrowserDialog
        Me.dlgSaveTextFile = New System.Windows.Forms.SaveFileDialog
        Me.imlLVColumns = New System.Windows.Forms.ImageList(Me.components)
        Me.menTree.SuspendLayout()
        Me.pnlBody.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.menListView.SuspendLayout()
        Me.stsMain.SuspendLayout()
        Me.tlsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'trvFS
        '
        Me.trvFS.ContextMenuStrip = Me.menTree
        Me.trvFS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.trvFS.HideSelection = False
        Me.trvFS.Location = New System.Drawing.Point(0, 0)
        Me.trvFS.Name = "trvFS"
        TreeNode1.Name = "Node2"
        TreeNode1.Text = "Node2"
        TreeNode2.Name = "Node3"
        TreeNode2.Text = "Node3"
        TreeNode3.Name = "Node0"
        TreeNode3.Text = "Node0"
        TreeNode4.Name = "Node1"
        TreeNode4.Text = "Node1"
        Me.trvFS.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode3, TreeNode4})
        Me.trvFS.Size = New System.Drawing.Size(182, 295)
        Me.trvFS.TabIndex = 0
        '
        'menTree
        '
        Me.menTree.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniFillSelected})
        Me.menTree.Name = "menTree"
        Me.menTree.Size = New System.Drawing.Size(297, 26)
        '
        'mniFillSelected
        '
        Me.mniFillSelected.Name = "mniFillSelected"
        Me.mniFillSelected.Size = New System.Drawing.Size(296, 22)
        Me.mniFillSelected.Text = "Заполнить заново по выбранному элементу"
        '
        'pnlBottom
        '
        Me.pnlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlBottom.Location = New System.Drawing.Point(0, 320)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(604, 10)
        Me.pnlBottom.TabIndex = 1
        '
        'pnlBody
        '
        Me.pnlBody.Controls.Add(Me.SplitContainer1)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Location = New System.Drawing.Point(0, 25)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(604, 295)
        Me.pnlBody.TabIndex = 2
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.trvFS)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lsvSelDir)
        Me.SplitContainer1.Size = New System.Drawing.Size(604, 295)
        Me.SplitContainer1.SplitterDistance = 182
        Me.SplitContainer1.TabIndex = 2
        '
        'lsvSelDir
        '
        Me.lsvSelDir.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.clhFullPath, Me.clhType, Me.clhSize, Me.clhName, Me.clhPath})
        Me.lsvSelDir.ContextMenuStrip = Me.menListView
        Me.lsvSelDir.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lsvSelDir.FullRowSelect = True
        Me.lsvSelDir.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2})
        Me.lsvSelDir.Location = New System.Drawing.Point(0, 0)
        Me.lsvSelDir.MultiSelect = False
        Me.lsvSelDir.Name = "lsvSelDir"
        Me.lsvSelDir.Size = New System.Drawing.Size(418, 295)
        Me.lsvSelDir.SmallImageList = Me.imlLVColumns
        Me.lsvSelDir.TabIndex = 1
        Me.lsvSelDir.UseCompatibleStateImageBehavior = False
        Me.lsvSelDir.View = System.Windows.Forms.View.Details
        '
        'clhFullPath
        '
        Me.clhFullPath.Text = "Полный путь"
        Me.clhFullPath.Width = 93
        '
        'clhType
        '
        Me.clhType.Text = "Тип"
        Me.clhType.Width = 66
        '
        'clhSize
        '
        Me.clhSize.Text = "Размер"
        Me.clhSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.clhSize.Width = 74
        '
        'clhName
        '
        Me.clhName.Text = "Имя"
        Me.clhName.Width = 95
        '
        'clhPath
        '
        Me.clhPath.Text = "Путь"
        Me.clhPath.Width = 76
        '
        'menListView
        '
        Me.menListView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mniSelectTreeElem, Me.ToolStripMenuItem2, Me.mniOpen, Me.ToolStripMenuItem1, Me.mniOpenFolder, Me.mniExploreFolder})
        Me.menListView.Name = "menListView"
        Me.menListView.Size = New System.Drawing.Size(339, 104)
        '
        'mniSelectTreeElem
        '
        Me.mniSelectTreeElem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.mniSelectTreeElem.Name = "mniSelectTreeElem"
        Me.mniSelectTreeElem.Size = New System.Drawing.Size(338, 22)
        Me.mniSelectTreeElem.Text = "‹‹‹ Выбрать в дереве"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(335, 6)
        '
        'mniOpen
        '
        Me.mniOpen.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.mniOpen.Name = "mniOpen"
        Me.mniOpen.Size = New System.Drawing.Size(338, 22)
        Me.mniOpen.Text = "Открыть"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(335, 6)
        '
        'mniOpenFolder
        '
        Me.mniOpenFolder.Name = "mniOpenFolder"
        Me.mniOpenFolder.Size = New System.Drawing.Size(338, 22)
        Me.mniOpenFolder.Text = "Открыть содержащую объект папку"
        '
        'mniExploreFolder
        '
        Me.mniExploreFolder.Name = "mniExploreFolder"
        Me.mniExploreFolder.Size = New System.Drawing.Size(338, 22)
        Me.mniExploreFolder.Text = "Открыть содержащую объект папку в Проводнике"
        Me.mniExploreFolder.Visible = False
        '
        'stsMain
        '
        Me.stsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sslCurDir, Me.sslCountInfo, Me.spbCurProc, Me.sslCurProc})
        Me.stsMain.Location = New System.Drawing.Point(0, 330)
        Me.stsMain.Name = "stsMain"
        Me.stsMain.Size = New System.Drawing.Size(604, 22)
        Me.stsMain.TabIndex = 3
        Me.stsMain.Text = "StatusStrip1"
        '
        'sslCurDir
        '
        Me.sslCurDir.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.sslCurDir.Name = "sslCurDir"
        Me.sslCurDir.Size = New System.Drawing.Size(239, 17)
        Me.sslCurDir.Spring = True
        Me.sslCurDir.Text = "Готово"
        Me.sslCurDir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sslCountInfo
        '
        Me.sslCountInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.sslCountInfo.Name = "sslCountInfo"
        Me.sslCountInfo.Size = New System.Drawing.Size(118, 17)
        Me.sslCountInfo.Text = "Всего: Папки: Файлы:"
        Me.sslCountInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'spbCurProc
        '
        Me.spbCurProc.Name = "spbCurProc"
        Me.spbCurProc.Size = New System.Drawing.Size(100, 16)
        '
        'sslCurProc
        '
        Me.sslCurProc.AutoSize = False
        Me.sslCurProc.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.sslCurProc.ForeColor = System.Drawing.Color.Navy
        Me.sslCurProc.Name = "sslCurProc"
        Me.sslCurProc.Size = New System.Drawing.Size(130, 17)
        Me.sslCurProc.Text = "0"
        Me.sslCurProc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tlsMain
        '
        Me.tlsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAddSrc, Me.tsbDelAllSrc, Me.ToolStripSeparator1, Me.tsbFill, Me.tsbStop, Me.ToolStripSeparator2, Me.tsbSaveLVToFile, Me.tsbHelp, Me.ToolStripSeparator3, Me.tsbShowAllChildren, Me.ToolStripSeparator4})
        Me.tlsMain.Location = New System.Drawing.Point(0, 0)
        Me.tlsMain.Name = "tlsMain"
        Me.tlsMain.Size = New System.Drawing.Size(604, 25)
        Me.tlsMain.TabIndex = 4
        Me.tlsMain.Text = "ToolStrip1"
        '
        'tsbAddSrc
        '
        Me.tsbAddSrc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbAddSrc.Image = CType(resources.GetObject("tsbAddSrc.Image"), System.Drawing.Image)
        Me.tsbAddSrc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAddSrc.Name = "tsbAddSrc"
        Me.tsbAddSrc.Size = New System.Drawing.Size(61, 22)
        Me.tsbAddSrc.Text = "Добавить"
        '
        'tsbDelAllSrc
        '
        Me.tsbDelAllSrc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDelAllSrc.Image = CType(resources.GetObject("tsbDelAllSrc.Image"), System.Drawing.Image)
        Me.tsbDelAllSrc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelAllSrc.Name = "tsbDelAllSrc"
        Me.tsbDelAllSrc.Size = New System.Drawing.Size(75, 22)
        Me.tsbDelAllSrc.Text = "Удалить все"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbFill
        '
        Me.tsbFill.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbFill.Image = CType(resources.GetObject("tsbFill.Image"), System.Drawing.Image)
        Me.tsbFill.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFill.Name = "tsbFill"
        Me.tsbFill.Size = New System.Drawing.Size(65, 22)
        Me.tsbFill.Text = "Заполнить"
        '
        'tsbStop
        '
        Me.tsbStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbStop.Enabled = False
        Me.tsbStop.Image = CType(resources.GetObject("tsbStop.Image"), System.Drawing.Image)
        Me.tsbStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStop.Name = "tsbStop"
        Me.tsbStop.Size = New System.Drawing.Size(36, 22)
        Me.tsbStop.Text = "Стоп"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSaveLVToFile
        '
        Me.tsbSaveLVToFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSaveLVToFile.Image = CType(resources.GetObject("tsbSaveLVToFile.Image"), System.Drawing.Image)
        Me.tsbSaveLVToFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveLVToFile.Name = "tsbSaveLVToFile"
        Me.tsbSaveLVToFile.Size = New System.Drawing.Size(78, 22)
        Me.tsbSaveLVToFile.Text = "Сохранить..."
        '
        'tsbHelp
        '
        Me.tsbHelp.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(54, 22)
        Me.tsbHelp.Text = "Справка"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbShowAllChildren
        '
        Me.tsbShowAllChildren.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbShowAllChildren.AutoSize = False
        Me.tsbShowAllChildren.BackColor = System.Drawing.Color.CadetBlue
        Me.tsbShowAllChildren.Checked = My.MySettings.Default.FAppShowAllChildren
        Me.tsbShowAllChildren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbShowAllChildren.Image = CType(resources.GetObject("tsbShowAllChildren.Image"), System.Drawing.Image)
        Me.tsbShowAllChildren.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbShowAllChildren.Name = "tsbShowAllChildren"
        Me.tsbShowAllChildren.Size = New System.Drawing.Size(160, 22)
        Me.tsbShowAllChildren.Text = "Элементы - В папке"
        Me.tsbShowAllChildren.ToolTipText = "Элементы"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'dlgFolderToAdd
        '
        Me.dlgFolderToAdd.Description = "Выбрать папку для сканирования"
        Me.dlgFolderToAdd.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'dlgSaveTextFile
        '
        Me.dlgSaveTextFile.DefaultExt = "txt"
        Me.dlgSaveTextFile.Filter = "Текст|*.txt|Все файлы|*.*"
        Me.dlgSaveTextFile.Title = "Сохранить выбранное представление"
        '
        'imlLVColumns
        '
        Me.imlLVColumns.ImageStream = CType(resources.GetObject("imlLVColumns.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlLVColumns.TransparentColor = System.Drawing.Color.Transparent
        Me.imlLVColumns.Images.SetKeyName(0, "Up")
        Me.imlLVColumns.Images.SetKeyName(1, "Down")
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(604, 352)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.stsMain)
        Me.Controls.Add(Me.tlsMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "Найти Место"
        Me.menTree.ResumeLayout(False)
        Me.pnlBody.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.menListView.ResumeLayout(False)
        Me.stsMain.ResumeLayout(False)
        Me.stsMain.PerformLayout()
        Me.tlsMain.ResumeLayout(False)
        Me.tlsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents trvFS As System.Windows.Forms.TreeView
    Friend WithEvents pnlBody As System.Windows.Forms.Panel
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lsvSelDir As System.Windows.Forms.ListView
    Friend WithEvents clhName As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhType As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents stsMain As System.Windows.Forms.StatusStrip
    Friend WithEvents sslCurDir As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents clhFullPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents clhPath As System.Windows.Forms.ColumnHeader
    Friend WithEvents spbCurProc As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents tlsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbAddSrc As System.Windows.Forms.ToolStripButton
    Friend WithEvents sslCountInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sslCurProc As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents dlgFolderToAdd As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents tsbDelAllSrc As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbFill As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSaveLVToFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents dlgSaveTextFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsbShowAllChildren As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents menListView As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mniOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mniOpenFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniExploreFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mniSelectTreeElem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menTree As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mniFillSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents imlLVColumns As System.Windows.Forms.ImageList

End Class
