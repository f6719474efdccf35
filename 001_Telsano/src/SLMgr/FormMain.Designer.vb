Namespace SLMgr
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.buttonCollect = New System.Windows.Forms.Button
        Me.statusStrip1 = New System.Windows.Forms.StatusStrip
        Me.toolStripStatusLabelInfo1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.toolStripStatusLabelInfo2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.cmenuSm = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmenuSmChangefreq = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmChangefreqAlways = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmChangefreqHourly = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmChangefreqDaily = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmChangefreqWeekly = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmChangefreqMonthly = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmChangefreqYearly = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmChangefreqNever = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority10 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority09 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority08 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority07 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority06 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority05 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority04 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority03 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority02 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority01 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmPriority00 = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.cmenuSmSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuSmOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.menuMain = New System.Windows.Forms.MenuStrip
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.menuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.menuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.menuFileLine1 = New System.Windows.Forms.ToolStripSeparator
        Me.menuFileSaveUrlList = New System.Windows.Forms.ToolStripMenuItem
        Me.menuFileLine2 = New System.Windows.Forms.ToolStripSeparator
        Me.menuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.menuTool = New System.Windows.Forms.ToolStripMenuItem
        Me.menuToolSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.menuToolWithoutProxy = New System.Windows.Forms.ToolStripMenuItem
        Me.menuToolLine1 = New System.Windows.Forms.ToolStripSeparator
        Me.menuToolCollect = New System.Windows.Forms.ToolStripMenuItem
        Me.menuToolClear = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelpReadme = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelpUpdateCheck = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelpWebsite = New System.Windows.Forms.ToolStripMenuItem
        Me.menuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuInt = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmenuIntOpenUrl = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuIntOpenSrcUrl = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuExt = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmenuExtOpenUrl = New System.Windows.Forms.ToolStripMenuItem
        Me.cmenuExtOpenSrcUrl = New System.Windows.Forms.ToolStripMenuItem
        Me.tabPage3 = New System.Windows.Forms.TabPage
        Me.listExternal = New Telsano.CustomControl.AwListView
        Me.columnHeaderExtPageUrl = New System.Windows.Forms.ColumnHeader
        Me.columnHeaderExtSrcUrl = New System.Windows.Forms.ColumnHeader
        Me.columnHeaderExtStatus = New System.Windows.Forms.ColumnHeader
        Me.tabPage2 = New System.Windows.Forms.TabPage
        Me.listInternal = New Telsano.CustomControl.AwListView
        Me.columnHeaderIntPageUrl = New System.Windows.Forms.ColumnHeader
        Me.columnHeaderIntSrcUrl = New System.Windows.Forms.ColumnHeader
        Me.columnHeaderIntStatus = New System.Windows.Forms.ColumnHeader
        Me.tabPage1 = New System.Windows.Forms.TabPage
        Me.listSitemap = New Telsano.CustomControl.AwListView
        Me.columnHeaderSmLoc = New System.Windows.Forms.ColumnHeader
        Me.columnHeaderSmLastmod = New System.Windows.Forms.ColumnHeader
        Me.columnHeaderSmChangefreq = New System.Windows.Forms.ColumnHeader
        Me.columnHeaderSmPriority = New System.Windows.Forms.ColumnHeader
        Me.columnHeaderSmTitle = New System.Windows.Forms.ColumnHeader
        Me.tabControl1 = New System.Windows.Forms.TabControl
        Me.labelSiteName = New System.Windows.Forms.Label
        Me.comboSiteName = New System.Windows.Forms.ComboBox
        Me.buttonSetup = New System.Windows.Forms.Button
        Me.buttonSave = New System.Windows.Forms.Button
        Me.statusStrip1.SuspendLayout()
        Me.cmenuSm.SuspendLayout()
        Me.menuMain.SuspendLayout()
        Me.cmenuInt.SuspendLayout()
        Me.cmenuExt.SuspendLayout()
        Me.tabPage3.SuspendLayout()
        Me.tabPage2.SuspendLayout()
        Me.tabPage1.SuspendLayout()
        Me.tabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'buttonCollect
        '
        Me.buttonCollect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonCollect.Location = New System.Drawing.Point(565, 34)
        Me.buttonCollect.Name = "buttonCollect"
        Me.buttonCollect.Size = New System.Drawing.Size(100, 23)
        Me.buttonCollect.TabIndex = 4
        Me.buttonCollect.Text = "データ取得"
        Me.buttonCollect.UseVisualStyleBackColor = True
        '
        'statusStrip1
        '
        Me.statusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.toolStripStatusLabelInfo1, Me.toolStripStatusLabelInfo2})
        Me.statusStrip1.Location = New System.Drawing.Point(0, 539)
        Me.statusStrip1.Name = "statusStrip1"
        Me.statusStrip1.Size = New System.Drawing.Size(784, 23)
        Me.statusStrip1.TabIndex = 7
        '
        'toolStripStatusLabelInfo1
        '
        Me.toolStripStatusLabelInfo1.Name = "toolStripStatusLabelInfo1"
        Me.toolStripStatusLabelInfo1.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.toolStripStatusLabelInfo1.Size = New System.Drawing.Size(116, 18)
        Me.toolStripStatusLabelInfo1.Text = "合計ページ数: 0"
        '
        'toolStripStatusLabelInfo2
        '
        Me.toolStripStatusLabelInfo2.Name = "toolStripStatusLabelInfo2"
        Me.toolStripStatusLabelInfo2.Padding = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.toolStripStatusLabelInfo2.Size = New System.Drawing.Size(20, 18)
        '
        'cmenuSm
        '
        Me.cmenuSm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmenuSmChangefreq, Me.cmenuSmPriority, Me.toolStripMenuItem1, Me.cmenuSmSelectAll, Me.cmenuSmDelete, Me.cmenuSmOpen})
        Me.cmenuSm.Name = "contextMenuStrip1"
        Me.cmenuSm.Size = New System.Drawing.Size(168, 120)
        '
        'cmenuSmChangefreq
        '
        Me.cmenuSmChangefreq.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmenuSmChangefreqAlways, Me.cmenuSmChangefreqHourly, Me.cmenuSmChangefreqDaily, Me.cmenuSmChangefreqWeekly, Me.cmenuSmChangefreqMonthly, Me.cmenuSmChangefreqYearly, Me.cmenuSmChangefreqNever})
        Me.cmenuSmChangefreq.Name = "cmenuSmChangefreq"
        Me.cmenuSmChangefreq.Size = New System.Drawing.Size(167, 22)
        Me.cmenuSmChangefreq.Text = "頻度(&C)"
        '
        'cmenuSmChangefreqAlways
        '
        Me.cmenuSmChangefreqAlways.Name = "cmenuSmChangefreqAlways"
        Me.cmenuSmChangefreqAlways.Size = New System.Drawing.Size(124, 22)
        Me.cmenuSmChangefreqAlways.Tag = "always"
        Me.cmenuSmChangefreqAlways.Text = "always"
        '
        'cmenuSmChangefreqHourly
        '
        Me.cmenuSmChangefreqHourly.Name = "cmenuSmChangefreqHourly"
        Me.cmenuSmChangefreqHourly.Size = New System.Drawing.Size(124, 22)
        Me.cmenuSmChangefreqHourly.Tag = "hourly"
        Me.cmenuSmChangefreqHourly.Text = "hourly"
        '
        'cmenuSmChangefreqDaily
        '
        Me.cmenuSmChangefreqDaily.Name = "cmenuSmChangefreqDaily"
        Me.cmenuSmChangefreqDaily.Size = New System.Drawing.Size(124, 22)
        Me.cmenuSmChangefreqDaily.Tag = "daily"
        Me.cmenuSmChangefreqDaily.Text = "daily"
        '
        'cmenuSmChangefreqWeekly
        '
        Me.cmenuSmChangefreqWeekly.Name = "cmenuSmChangefreqWeekly"
        Me.cmenuSmChangefreqWeekly.Size = New System.Drawing.Size(124, 22)
        Me.cmenuSmChangefreqWeekly.Tag = "weekly"
        Me.cmenuSmChangefreqWeekly.Text = "weekly"
        '
        'cmenuSmChangefreqMonthly
        '
        Me.cmenuSmChangefreqMonthly.Name = "cmenuSmChangefreqMonthly"
        Me.cmenuSmChangefreqMonthly.Size = New System.Drawing.Size(124, 22)
        Me.cmenuSmChangefreqMonthly.Tag = "monthly"
        Me.cmenuSmChangefreqMonthly.Text = "monthly"
        '
        'cmenuSmChangefreqYearly
        '
        Me.cmenuSmChangefreqYearly.Name = "cmenuSmChangefreqYearly"
        Me.cmenuSmChangefreqYearly.Size = New System.Drawing.Size(124, 22)
        Me.cmenuSmChangefreqYearly.Tag = "yearly"
        Me.cmenuSmChangefreqYearly.Text = "yearly"
        '
        'cmenuSmChangefreqNever
        '
        Me.cmenuSmChangefreqNever.Name = "cmenuSmChangefreqNever"
        Me.cmenuSmChangefreqNever.Size = New System.Drawing.Size(124, 22)
        Me.cmenuSmChangefreqNever.Tag = "never"
        Me.cmenuSmChangefreqNever.Text = "never"
        '
        'cmenuSmPriority
        '
        Me.cmenuSmPriority.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmenuSmPriority10, Me.cmenuSmPriority09, Me.cmenuSmPriority08, Me.cmenuSmPriority07, Me.cmenuSmPriority06, Me.cmenuSmPriority05, Me.cmenuSmPriority04, Me.cmenuSmPriority03, Me.cmenuSmPriority02, Me.cmenuSmPriority01, Me.cmenuSmPriority00})
        Me.cmenuSmPriority.Name = "cmenuSmPriority"
        Me.cmenuSmPriority.Size = New System.Drawing.Size(167, 22)
        Me.cmenuSmPriority.Text = "優先度(&P)"
        '
        'cmenuSmPriority10
        '
        Me.cmenuSmPriority10.Name = "cmenuSmPriority10"
        Me.cmenuSmPriority10.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority10.Tag = "1.0"
        Me.cmenuSmPriority10.Text = "1.0"
        '
        'cmenuSmPriority09
        '
        Me.cmenuSmPriority09.Name = "cmenuSmPriority09"
        Me.cmenuSmPriority09.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority09.Tag = "0.9"
        Me.cmenuSmPriority09.Text = "0.9"
        '
        'cmenuSmPriority08
        '
        Me.cmenuSmPriority08.Name = "cmenuSmPriority08"
        Me.cmenuSmPriority08.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority08.Tag = "0.8"
        Me.cmenuSmPriority08.Text = "0.8"
        '
        'cmenuSmPriority07
        '
        Me.cmenuSmPriority07.Name = "cmenuSmPriority07"
        Me.cmenuSmPriority07.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority07.Tag = "0.7"
        Me.cmenuSmPriority07.Text = "0.7"
        '
        'cmenuSmPriority06
        '
        Me.cmenuSmPriority06.Name = "cmenuSmPriority06"
        Me.cmenuSmPriority06.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority06.Tag = "0.6"
        Me.cmenuSmPriority06.Text = "0.6"
        '
        'cmenuSmPriority05
        '
        Me.cmenuSmPriority05.Name = "cmenuSmPriority05"
        Me.cmenuSmPriority05.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority05.Tag = "0.5"
        Me.cmenuSmPriority05.Text = "0.5"
        '
        'cmenuSmPriority04
        '
        Me.cmenuSmPriority04.Name = "cmenuSmPriority04"
        Me.cmenuSmPriority04.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority04.Tag = "0.4"
        Me.cmenuSmPriority04.Text = "0.4"
        '
        'cmenuSmPriority03
        '
        Me.cmenuSmPriority03.Name = "cmenuSmPriority03"
        Me.cmenuSmPriority03.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority03.Tag = "0.3"
        Me.cmenuSmPriority03.Text = "0.3"
        '
        'cmenuSmPriority02
        '
        Me.cmenuSmPriority02.Name = "cmenuSmPriority02"
        Me.cmenuSmPriority02.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority02.Tag = "0.2"
        Me.cmenuSmPriority02.Text = "0.2"
        '
        'cmenuSmPriority01
        '
        Me.cmenuSmPriority01.Name = "cmenuSmPriority01"
        Me.cmenuSmPriority01.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority01.Tag = "0.1"
        Me.cmenuSmPriority01.Text = "0.1"
        '
        'cmenuSmPriority00
        '
        Me.cmenuSmPriority00.Name = "cmenuSmPriority00"
        Me.cmenuSmPriority00.Size = New System.Drawing.Size(94, 22)
        Me.cmenuSmPriority00.Tag = "0.0"
        Me.cmenuSmPriority00.Text = "0.0"
        '
        'toolStripMenuItem1
        '
        Me.toolStripMenuItem1.Name = "toolStripMenuItem1"
        Me.toolStripMenuItem1.Size = New System.Drawing.Size(164, 6)
        '
        'cmenuSmSelectAll
        '
        Me.cmenuSmSelectAll.Name = "cmenuSmSelectAll"
        Me.cmenuSmSelectAll.Size = New System.Drawing.Size(167, 22)
        Me.cmenuSmSelectAll.Text = "すべて選択(&A)"
        '
        'cmenuSmDelete
        '
        Me.cmenuSmDelete.Name = "cmenuSmDelete"
        Me.cmenuSmDelete.Size = New System.Drawing.Size(167, 22)
        Me.cmenuSmDelete.Text = "削除(&D)"
        '
        'cmenuSmOpen
        '
        Me.cmenuSmOpen.Name = "cmenuSmOpen"
        Me.cmenuSmOpen.Size = New System.Drawing.Size(167, 22)
        Me.cmenuSmOpen.Text = "ページを開く(&O)"
        '
        'menuMain
        '
        Me.menuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile, Me.menuTool, Me.menuHelp})
        Me.menuMain.Location = New System.Drawing.Point(0, 0)
        Me.menuMain.Name = "menuMain"
        Me.menuMain.Size = New System.Drawing.Size(784, 26)
        Me.menuMain.TabIndex = 0
        Me.menuMain.Text = "menuStrip1"
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFileOpen, Me.menuFileSave, Me.menuFileLine1, Me.menuFileSaveUrlList, Me.menuFileLine2, Me.menuFileExit})
        Me.menuFile.Name = "menuFile"
        Me.menuFile.Size = New System.Drawing.Size(85, 22)
        Me.menuFile.Text = "ファイル(&F)"
        '
        'menuFileOpen
        '
        Me.menuFileOpen.Name = "menuFileOpen"
        Me.menuFileOpen.Size = New System.Drawing.Size(225, 22)
        Me.menuFileOpen.Text = "既存サイトマップを編集(&E)"
        '
        'menuFileSave
        '
        Me.menuFileSave.Name = "menuFileSave"
        Me.menuFileSave.Size = New System.Drawing.Size(225, 22)
        Me.menuFileSave.Text = "サイトマップを作成(&C)"
        '
        'menuFileLine1
        '
        Me.menuFileLine1.Name = "menuFileLine1"
        Me.menuFileLine1.Size = New System.Drawing.Size(222, 6)
        '
        'menuFileSaveUrlList
        '
        Me.menuFileSaveUrlList.Name = "menuFileSaveUrlList"
        Me.menuFileSaveUrlList.Size = New System.Drawing.Size(225, 22)
        Me.menuFileSaveUrlList.Text = "URLリストを作成(&U)"
        '
        'menuFileLine2
        '
        Me.menuFileLine2.Name = "menuFileLine2"
        Me.menuFileLine2.Size = New System.Drawing.Size(222, 6)
        '
        'menuFileExit
        '
        Me.menuFileExit.Name = "menuFileExit"
        Me.menuFileExit.Size = New System.Drawing.Size(225, 22)
        Me.menuFileExit.Text = "終了(&X)"
        '
        'menuTool
        '
        Me.menuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuToolSetup, Me.menuToolWithoutProxy, Me.menuToolLine1, Me.menuToolCollect, Me.menuToolClear})
        Me.menuTool.Name = "menuTool"
        Me.menuTool.Size = New System.Drawing.Size(74, 22)
        Me.menuTool.Text = "ツール(&T)"
        '
        'menuToolSetup
        '
        Me.menuToolSetup.Name = "menuToolSetup"
        Me.menuToolSetup.Size = New System.Drawing.Size(226, 22)
        Me.menuToolSetup.Text = "設定(&S)"
        '
        'menuToolWithoutProxy
        '
        Me.menuToolWithoutProxy.CheckOnClick = True
        Me.menuToolWithoutProxy.Name = "menuToolWithoutProxy"
        Me.menuToolWithoutProxy.Size = New System.Drawing.Size(226, 22)
        Me.menuToolWithoutProxy.Text = "プロキシを使用しない(&P)"
        '
        'menuToolLine1
        '
        Me.menuToolLine1.Name = "menuToolLine1"
        Me.menuToolLine1.Size = New System.Drawing.Size(223, 6)
        '
        'menuToolCollect
        '
        Me.menuToolCollect.Name = "menuToolCollect"
        Me.menuToolCollect.Size = New System.Drawing.Size(226, 22)
        Me.menuToolCollect.Text = "サイトからデータを取得(&C)"
        '
        'menuToolClear
        '
        Me.menuToolClear.Name = "menuToolClear"
        Me.menuToolClear.Size = New System.Drawing.Size(226, 22)
        Me.menuToolClear.Text = "リストをクリア(&L)"
        '
        'menuHelp
        '
        Me.menuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuHelpReadme, Me.menuHelpUpdateCheck, Me.menuHelpWebsite, Me.menuHelpAbout})
        Me.menuHelp.Name = "menuHelp"
        Me.menuHelp.Size = New System.Drawing.Size(75, 22)
        Me.menuHelp.Text = "ヘルプ(&H)"
        '
        'menuHelpReadme
        '
        Me.menuHelpReadme.Name = "menuHelpReadme"
        Me.menuHelpReadme.Size = New System.Drawing.Size(552, 22)
        Me.menuHelpReadme.Text = "Readme(&R)"
        '
        'menuHelpUpdateCheck
        '
        Me.menuHelpUpdateCheck.Name = "menuHelpUpdateCheck"
        Me.menuHelpUpdateCheck.Size = New System.Drawing.Size(552, 22)
        Me.menuHelpUpdateCheck.Text = "アップデートチェックを実行(&E)"
        '
        'menuHelpWebsite
        '
        Me.menuHelpWebsite.Name = "menuHelpWebsite"
        Me.menuHelpWebsite.Size = New System.Drawing.Size(552, 22)
        Me.menuHelpWebsite.Text = "Telsano(&W)"
        '
        'menuHelpAbout
        '
        Me.menuHelpAbout.Name = "menuHelpAbout"
        Me.menuHelpAbout.Size = New System.Drawing.Size(552, 22)
        Me.menuHelpAbout.Text = "バージョン情報(&A)"
        '
        'cmenuInt
        '
        Me.cmenuInt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmenuIntOpenUrl, Me.cmenuIntOpenSrcUrl})
        Me.cmenuInt.Name = "contextMenuStrip2"
        Me.cmenuInt.Size = New System.Drawing.Size(215, 48)
        '
        'cmenuIntOpenUrl
        '
        Me.cmenuIntOpenUrl.Name = "cmenuIntOpenUrl"
        Me.cmenuIntOpenUrl.Size = New System.Drawing.Size(214, 22)
        Me.cmenuIntOpenUrl.Text = "ページを開く(&O)"
        '
        'cmenuIntOpenSrcUrl
        '
        Me.cmenuIntOpenSrcUrl.Name = "cmenuIntOpenSrcUrl"
        Me.cmenuIntOpenSrcUrl.Size = New System.Drawing.Size(214, 22)
        Me.cmenuIntOpenSrcUrl.Text = "リンク元ページを開く(&S)"
        '
        'cmenuExt
        '
        Me.cmenuExt.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmenuExtOpenUrl, Me.cmenuExtOpenSrcUrl})
        Me.cmenuExt.Name = "contextMenuStrip2"
        Me.cmenuExt.Size = New System.Drawing.Size(215, 48)
        '
        'cmenuExtOpenUrl
        '
        Me.cmenuExtOpenUrl.Name = "cmenuExtOpenUrl"
        Me.cmenuExtOpenUrl.Size = New System.Drawing.Size(214, 22)
        Me.cmenuExtOpenUrl.Text = "ページを開く(&O)"
        '
        'cmenuExtOpenSrcUrl
        '
        Me.cmenuExtOpenSrcUrl.Name = "cmenuExtOpenSrcUrl"
        Me.cmenuExtOpenSrcUrl.Size = New System.Drawing.Size(214, 22)
        Me.cmenuExtOpenSrcUrl.Text = "リンク元ページを開く(&S)"
        '
        'tabPage3
        '
        Me.tabPage3.Controls.Add(Me.listExternal)
        Me.tabPage3.Location = New System.Drawing.Point(4, 22)
        Me.tabPage3.Name = "tabPage3"
        Me.tabPage3.Size = New System.Drawing.Size(747, 421)
        Me.tabPage3.TabIndex = 2
        Me.tabPage3.Text = "外部ページ"
        Me.tabPage3.UseVisualStyleBackColor = True
        '
        'listExternal
        '
        Me.listExternal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.listExternal.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeaderExtPageUrl, Me.columnHeaderExtSrcUrl, Me.columnHeaderExtStatus})
        Me.listExternal.ContextMenuStrip = Me.cmenuExt
        Me.listExternal.FullRowSelect = True
        Me.listExternal.HideSelection = False
        Me.listExternal.Location = New System.Drawing.Point(10, 10)
        Me.listExternal.MultiSelect = False
        Me.listExternal.Name = "listExternal"
        Me.listExternal.Size = New System.Drawing.Size(727, 401)
        Me.listExternal.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.listExternal.TabIndex = 0
        Me.listExternal.UseCompatibleStateImageBehavior = False
        Me.listExternal.View = System.Windows.Forms.View.Details
        '
        'columnHeaderExtPageUrl
        '
        Me.columnHeaderExtPageUrl.Text = "URL"
        Me.columnHeaderExtPageUrl.Width = 300
        '
        'columnHeaderExtSrcUrl
        '
        Me.columnHeaderExtSrcUrl.Text = "リンク元"
        Me.columnHeaderExtSrcUrl.Width = 300
        '
        'columnHeaderExtStatus
        '
        Me.columnHeaderExtStatus.Text = "ステータス"
        Me.columnHeaderExtStatus.Width = 100
        '
        'tabPage2
        '
        Me.tabPage2.Controls.Add(Me.listInternal)
        Me.tabPage2.Location = New System.Drawing.Point(4, 22)
        Me.tabPage2.Name = "tabPage2"
        Me.tabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage2.Size = New System.Drawing.Size(747, 421)
        Me.tabPage2.TabIndex = 1
        Me.tabPage2.Text = "内部ページ"
        Me.tabPage2.UseVisualStyleBackColor = True
        '
        'listInternal
        '
        Me.listInternal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.listInternal.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeaderIntPageUrl, Me.columnHeaderIntSrcUrl, Me.columnHeaderIntStatus})
        Me.listInternal.ContextMenuStrip = Me.cmenuInt
        Me.listInternal.FullRowSelect = True
        Me.listInternal.HideSelection = False
        Me.listInternal.Location = New System.Drawing.Point(10, 10)
        Me.listInternal.MultiSelect = False
        Me.listInternal.Name = "listInternal"
        Me.listInternal.Size = New System.Drawing.Size(727, 401)
        Me.listInternal.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.listInternal.TabIndex = 0
        Me.listInternal.UseCompatibleStateImageBehavior = False
        Me.listInternal.View = System.Windows.Forms.View.Details
        '
        'columnHeaderIntPageUrl
        '
        Me.columnHeaderIntPageUrl.Text = "URL"
        Me.columnHeaderIntPageUrl.Width = 300
        '
        'columnHeaderIntSrcUrl
        '
        Me.columnHeaderIntSrcUrl.Text = "リンク元"
        Me.columnHeaderIntSrcUrl.Width = 300
        '
        'columnHeaderIntStatus
        '
        Me.columnHeaderIntStatus.Text = "ステータス"
        Me.columnHeaderIntStatus.Width = 100
        '
        'tabPage1
        '
        Me.tabPage1.Controls.Add(Me.listSitemap)
        Me.tabPage1.Location = New System.Drawing.Point(4, 22)
        Me.tabPage1.Name = "tabPage1"
        Me.tabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPage1.Size = New System.Drawing.Size(747, 421)
        Me.tabPage1.TabIndex = 0
        Me.tabPage1.Text = "サイトマップに登録できるページ"
        Me.tabPage1.UseVisualStyleBackColor = True
        '
        'listSitemap
        '
        Me.listSitemap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.listSitemap.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.columnHeaderSmLoc, Me.columnHeaderSmLastmod, Me.columnHeaderSmChangefreq, Me.columnHeaderSmPriority, Me.columnHeaderSmTitle})
        Me.listSitemap.ContextMenuStrip = Me.cmenuSm
        Me.listSitemap.FullRowSelect = True
        Me.listSitemap.HideSelection = False
        Me.listSitemap.Location = New System.Drawing.Point(10, 10)
        Me.listSitemap.Name = "listSitemap"
        Me.listSitemap.Size = New System.Drawing.Size(727, 401)
        Me.listSitemap.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.listSitemap.TabIndex = 0
        Me.listSitemap.UseCompatibleStateImageBehavior = False
        Me.listSitemap.View = System.Windows.Forms.View.Details
        '
        'columnHeaderSmLoc
        '
        Me.columnHeaderSmLoc.Text = "URL"
        Me.columnHeaderSmLoc.Width = 300
        '
        'columnHeaderSmLastmod
        '
        Me.columnHeaderSmLastmod.Text = "更新日付"
        Me.columnHeaderSmLastmod.Width = 80
        '
        'columnHeaderSmChangefreq
        '
        Me.columnHeaderSmChangefreq.Text = "頻度"
        '
        'columnHeaderSmPriority
        '
        Me.columnHeaderSmPriority.Text = "優先度"
        '
        'columnHeaderSmTitle
        '
        Me.columnHeaderSmTitle.Text = "Title"
        Me.columnHeaderSmTitle.Width = 200
        '
        'tabControl1
        '
        Me.tabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tabControl1.Controls.Add(Me.tabPage1)
        Me.tabControl1.Controls.Add(Me.tabPage2)
        Me.tabControl1.Controls.Add(Me.tabPage3)
        Me.tabControl1.Location = New System.Drawing.Point(15, 75)
        Me.tabControl1.Name = "tabControl1"
        Me.tabControl1.SelectedIndex = 0
        Me.tabControl1.Size = New System.Drawing.Size(755, 447)
        Me.tabControl1.TabIndex = 6
        '
        'labelSiteName
        '
        Me.labelSiteName.Location = New System.Drawing.Point(15, 35)
        Me.labelSiteName.Name = "labelSiteName"
        Me.labelSiteName.Size = New System.Drawing.Size(50, 20)
        Me.labelSiteName.TabIndex = 1
        Me.labelSiteName.Text = "サイト名 :"
        Me.labelSiteName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'comboSiteName
        '
        Me.comboSiteName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.comboSiteName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSiteName.FormattingEnabled = True
        Me.comboSiteName.Location = New System.Drawing.Point(68, 35)
        Me.comboSiteName.MaxDropDownItems = 20
        Me.comboSiteName.Name = "comboSiteName"
        Me.comboSiteName.Size = New System.Drawing.Size(400, 20)
        Me.comboSiteName.TabIndex = 2
        '
        'buttonSetup
        '
        Me.buttonSetup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonSetup.Location = New System.Drawing.Point(475, 34)
        Me.buttonSetup.Name = "buttonSetup"
        Me.buttonSetup.Size = New System.Drawing.Size(60, 23)
        Me.buttonSetup.TabIndex = 3
        Me.buttonSetup.Text = "設定"
        Me.buttonSetup.UseVisualStyleBackColor = True
        '
        'buttonSave
        '
        Me.buttonSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buttonSave.Location = New System.Drawing.Point(670, 34)
        Me.buttonSave.Name = "buttonSave"
        Me.buttonSave.Size = New System.Drawing.Size(100, 23)
        Me.buttonSave.TabIndex = 5
        Me.buttonSave.Text = "サイトマップ作成"
        Me.buttonSave.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.buttonSave)
        Me.Controls.Add(Me.comboSiteName)
        Me.Controls.Add(Me.tabControl1)
        Me.Controls.Add(Me.menuMain)
        Me.Controls.Add(Me.labelSiteName)
        Me.Controls.Add(Me.buttonSetup)
        Me.Controls.Add(Me.statusStrip1)
        Me.Controls.Add(Me.buttonCollect)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "FormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sitemap Link Manager"
        Me.statusStrip1.ResumeLayout(False)
        Me.statusStrip1.PerformLayout()
        Me.cmenuSm.ResumeLayout(False)
        Me.menuMain.ResumeLayout(False)
        Me.menuMain.PerformLayout()
        Me.cmenuInt.ResumeLayout(False)
        Me.cmenuExt.ResumeLayout(False)
        Me.tabPage3.ResumeLayout(False)
        Me.tabPage2.ResumeLayout(False)
        Me.tabPage1.ResumeLayout(False)
        Me.tabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents buttonCollect As System.Windows.Forms.Button
    Private statusStrip1 As System.Windows.Forms.StatusStrip
    Private toolStripStatusLabelInfo1 As System.Windows.Forms.ToolStripStatusLabel
    Private toolStripStatusLabelInfo2 As System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents cmenuSm As System.Windows.Forms.ContextMenuStrip
    Private cmenuSmChangefreq As System.Windows.Forms.ToolStripMenuItem
    Private cmenuSmPriority As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority10 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority09 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority08 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority07 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority06 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority05 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority04 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority03 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority02 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority01 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmPriority00 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmChangefreqAlways As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmChangefreqHourly As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmChangefreqDaily As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmChangefreqWeekly As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmChangefreqMonthly As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmChangefreqYearly As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmChangefreqNever As System.Windows.Forms.ToolStripMenuItem
    Private toolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents cmenuSmOpen As System.Windows.Forms.ToolStripMenuItem
    Private menuMain As System.Windows.Forms.MenuStrip
    Private menuFile As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuFileSave As System.Windows.Forms.ToolStripMenuItem
    Private menuFileLine1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents menuFileExit As System.Windows.Forms.ToolStripMenuItem
    Private menuTool As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuToolSetup As System.Windows.Forms.ToolStripMenuItem
    Private menuHelp As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuHelpReadme As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuHelpUpdateCheck As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuHelpWebsite As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuSmDelete As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuInt As System.Windows.Forms.ContextMenuStrip
    Private WithEvents cmenuIntOpenUrl As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuIntOpenSrcUrl As System.Windows.Forms.ToolStripMenuItem
    Private menuToolLine1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents menuToolCollect As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuToolClear As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuFileSaveUrlList As System.Windows.Forms.ToolStripMenuItem
    Private menuFileLine2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents cmenuExt As System.Windows.Forms.ContextMenuStrip
    Private WithEvents cmenuExtOpenUrl As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents cmenuExtOpenSrcUrl As System.Windows.Forms.ToolStripMenuItem
    Private tabPage3 As System.Windows.Forms.TabPage
    Private WithEvents listExternal As Telsano.CustomControl.AwListView
    Private columnHeaderExtPageUrl As System.Windows.Forms.ColumnHeader
    Private columnHeaderExtSrcUrl As System.Windows.Forms.ColumnHeader
    Private columnHeaderExtStatus As System.Windows.Forms.ColumnHeader
    Private tabPage2 As System.Windows.Forms.TabPage
    Private WithEvents listInternal As Telsano.CustomControl.AwListView
    Private columnHeaderIntPageUrl As System.Windows.Forms.ColumnHeader
    Private columnHeaderIntSrcUrl As System.Windows.Forms.ColumnHeader
    Private columnHeaderIntStatus As System.Windows.Forms.ColumnHeader
    Private tabPage1 As System.Windows.Forms.TabPage
    Private WithEvents listSitemap As Telsano.CustomControl.AwListView
    Private columnHeaderSmLoc As System.Windows.Forms.ColumnHeader
    Private columnHeaderSmLastmod As System.Windows.Forms.ColumnHeader
    Private columnHeaderSmChangefreq As System.Windows.Forms.ColumnHeader
    Private columnHeaderSmPriority As System.Windows.Forms.ColumnHeader
    Private columnHeaderSmTitle As System.Windows.Forms.ColumnHeader
    Private WithEvents tabControl1 As System.Windows.Forms.TabControl
    Private labelSiteName As System.Windows.Forms.Label
    Private WithEvents comboSiteName As System.Windows.Forms.ComboBox
    Private WithEvents buttonSetup As System.Windows.Forms.Button
    Private WithEvents buttonSave As System.Windows.Forms.Button
    Private WithEvents cmenuSmSelectAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents menuToolWithoutProxy As System.Windows.Forms.ToolStripMenuItem

End Class
End Namespace
