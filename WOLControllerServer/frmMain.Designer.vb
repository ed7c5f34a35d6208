<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.mnuSosa = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSend = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGupAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGrpAddLan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGrpAddWan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGrpAddServer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGrpDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSettei = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUserKanri = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuServerPort = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAutoLogin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUserPC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWebSite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFriendSite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWOLCSite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSupportMail = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuVersion = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabGroup = New System.Windows.Forms.TabControl()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.btnSend = New System.Windows.Forms.ToolStripButton()
        Me.btnGrpAddLan = New System.Windows.Forms.ToolStripButton()
        Me.btnGrpAddWan = New System.Windows.Forms.ToolStripButton()
        Me.btnGrpAddServer = New System.Windows.Forms.ToolStripButton()
        Me.btnGrpDel = New System.Windows.Forms.ToolStripButton()
        Me.btnSettei = New System.Windows.Forms.ToolStripButton()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewMaskedTextBoxColumn1 = New WOLControllerControls.DataGridViewMaskedTextBoxColumn()
        Me.ContextMenuStripDel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStripSendCheck = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAllCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllNonCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.ContextMenuStripDel.SuspendLayout()
        Me.ContextMenuStripSendCheck.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 280)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Padding = New System.Windows.Forms.Padding(1, 0, 20, 0)
        Me.StatusStrip.Size = New System.Drawing.Size(449, 22)
        Me.StatusStrip.TabIndex = 1
        Me.StatusStrip.Text = "StatusStrip"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(428, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSosa, Me.mnuEdit, Me.mnuHelp})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Padding = New System.Windows.Forms.Padding(8, 3, 0, 3)
        Me.MenuStrip.Size = New System.Drawing.Size(449, 24)
        Me.MenuStrip.TabIndex = 2
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'mnuSosa
        '
        Me.mnuSosa.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSend, Me.ToolStripSeparator5, Me.mnuExit})
        Me.mnuSosa.Name = "mnuSosa"
        Me.mnuSosa.Size = New System.Drawing.Size(56, 18)
        Me.mnuSosa.Text = "操作(&O)"
        '
        'mnuSend
        '
        Me.mnuSend.Name = "mnuSend"
        Me.mnuSend.Size = New System.Drawing.Size(109, 22)
        Me.mnuSend.Text = "送信(&S)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(106, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(109, 22)
        Me.mnuExit.Text = "終了(&X)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGupAdd, Me.mnuGrpDel, Me.ToolStripSeparator3, Me.mnuSettei, Me.ToolStripSeparator4, Me.mnuUserKanri, Me.mnuServerPort})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(56, 18)
        Me.mnuEdit.Text = "編集(&E)"
        '
        'mnuGupAdd
        '
        Me.mnuGupAdd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGrpAddLan, Me.mnuGrpAddWan, Me.mnuGrpAddServer})
        Me.mnuGupAdd.Name = "mnuGupAdd"
        Me.mnuGupAdd.Size = New System.Drawing.Size(177, 22)
        Me.mnuGupAdd.Text = "グループ追加(&A)"
        '
        'mnuGrpAddLan
        '
        Me.mnuGrpAddLan.Name = "mnuGrpAddLan"
        Me.mnuGrpAddLan.Size = New System.Drawing.Size(125, 22)
        Me.mnuGrpAddLan.Text = "LAN(&L)"
        '
        'mnuGrpAddWan
        '
        Me.mnuGrpAddWan.Name = "mnuGrpAddWan"
        Me.mnuGrpAddWan.Size = New System.Drawing.Size(125, 22)
        Me.mnuGrpAddWan.Text = "WAN(&W)"
        '
        'mnuGrpAddServer
        '
        Me.mnuGrpAddServer.Name = "mnuGrpAddServer"
        Me.mnuGrpAddServer.Size = New System.Drawing.Size(125, 22)
        Me.mnuGrpAddServer.Text = "サーバ(&S)"
        '
        'mnuGrpDel
        '
        Me.mnuGrpDel.Name = "mnuGrpDel"
        Me.mnuGrpDel.Size = New System.Drawing.Size(177, 22)
        Me.mnuGrpDel.Text = "グループ削除(&D)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(174, 6)
        '
        'mnuSettei
        '
        Me.mnuSettei.Name = "mnuSettei"
        Me.mnuSettei.Size = New System.Drawing.Size(177, 22)
        Me.mnuSettei.Text = "グループ設定(&P)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(174, 6)
        Me.ToolStripSeparator4.Visible = False
        '
        'mnuUserKanri
        '
        Me.mnuUserKanri.Name = "mnuUserKanri"
        Me.mnuUserKanri.Size = New System.Drawing.Size(177, 22)
        Me.mnuUserKanri.Text = "ユーザ管理(&U)"
        Me.mnuUserKanri.Visible = False
        '
        'mnuServerPort
        '
        Me.mnuServerPort.Name = "mnuServerPort"
        Me.mnuServerPort.Size = New System.Drawing.Size(177, 22)
        Me.mnuServerPort.Text = "サーバポート設定(&R)"
        Me.mnuServerPort.Visible = False
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuContents, Me.ToolStripSeparator1, Me.mnuWebSite, Me.mnuSupportMail, Me.ToolStripSeparator2, Me.mnuVersion, Me.mnuLicense})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(62, 18)
        Me.mnuHelp.Text = "Help(&H)"
        '
        'mnuContents
        '
        Me.mnuContents.Name = "mnuContents"
        Me.mnuContents.Size = New System.Drawing.Size(153, 22)
        Me.mnuContents.Text = "目次(&C)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(150, 6)
        '
        'mnuWebSite
        '
        Me.mnuWebSite.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFriendSite, Me.mnuWOLCSite})
        Me.mnuWebSite.Name = "mnuWebSite"
        Me.mnuWebSite.Size = New System.Drawing.Size(153, 22)
        Me.mnuWebSite.Text = "Webサイト(&W)"
        '
        'mnuFriendSite
        '
        Me.mnuFriendSite.Name = "mnuFriendSite"
        Me.mnuFriendSite.Size = New System.Drawing.Size(182, 22)
        Me.mnuFriendSite.Text = "フレンドサイト(&F)"
        '
        'mnuWOLCSite
        '
        Me.mnuWOLCSite.Name = "mnuWOLCSite"
        Me.mnuWOLCSite.Size = New System.Drawing.Size(182, 22)
        Me.mnuWOLCSite.Text = "WOLControllerサイト(&O)"
        '
        'mnuSupportMail
        '
        Me.mnuSupportMail.Name = "mnuSupportMail"
        Me.mnuSupportMail.Size = New System.Drawing.Size(153, 22)
        Me.mnuSupportMail.Text = "サポートメール(&M)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(150, 6)
        '
        'mnuVersion
        '
        Me.mnuVersion.Name = "mnuVersion"
        Me.mnuVersion.Size = New System.Drawing.Size(153, 22)
        Me.mnuVersion.Text = "バージョン情報(&A)"
        '
        'mnuLicense
        '
        Me.mnuLicense.Name = "mnuLicense"
        Me.mnuLicense.Size = New System.Drawing.Size(153, 22)
        Me.mnuLicense.Text = "ライセンス(&L)"
        Me.mnuLicense.Visible = False
        '
        'tabGroup
        '
        Me.tabGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabGroup.Location = New System.Drawing.Point(0, 55)
        Me.tabGroup.Name = "tabGroup"
        Me.tabGroup.SelectedIndex = 0
        Me.tabGroup.Size = New System.Drawing.Size(449, 225)
        Me.tabGroup.TabIndex = 4
        '
        'ToolStrip
        '
        Me.ToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSend, Me.btnGrpAddLan, Me.btnGrpAddWan, Me.btnGrpAddServer, Me.btnGrpDel, Me.btnSettei})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 24)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(449, 31)
        Me.ToolStrip.TabIndex = 5
        Me.ToolStrip.Text = "ToolStrip"
        '
        'btnSend
        '
        Me.btnSend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSend.Image = CType(resources.GetObject("btnSend.Image"), System.Drawing.Image)
        Me.btnSend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(28, 28)
        Me.btnSend.Text = "送信"
        '
        'btnGrpAddLan
        '
        Me.btnGrpAddLan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGrpAddLan.Image = CType(resources.GetObject("btnGrpAddLan.Image"), System.Drawing.Image)
        Me.btnGrpAddLan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGrpAddLan.Name = "btnGrpAddLan"
        Me.btnGrpAddLan.Size = New System.Drawing.Size(28, 28)
        Me.btnGrpAddLan.Text = "LAN追加"
        '
        'btnGrpAddWan
        '
        Me.btnGrpAddWan.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGrpAddWan.Image = CType(resources.GetObject("btnGrpAddWan.Image"), System.Drawing.Image)
        Me.btnGrpAddWan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGrpAddWan.Name = "btnGrpAddWan"
        Me.btnGrpAddWan.Size = New System.Drawing.Size(28, 28)
        Me.btnGrpAddWan.Text = "WAN追加"
        '
        'btnGrpAddServer
        '
        Me.btnGrpAddServer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGrpAddServer.Image = CType(resources.GetObject("btnGrpAddServer.Image"), System.Drawing.Image)
        Me.btnGrpAddServer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGrpAddServer.Name = "btnGrpAddServer"
        Me.btnGrpAddServer.Size = New System.Drawing.Size(28, 28)
        Me.btnGrpAddServer.Text = "サーバ追加"
        '
        'btnGrpDel
        '
        Me.btnGrpDel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGrpDel.Image = CType(resources.GetObject("btnGrpDel.Image"), System.Drawing.Image)
        Me.btnGrpDel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGrpDel.Name = "btnGrpDel"
        Me.btnGrpDel.Size = New System.Drawing.Size(28, 28)
        Me.btnGrpDel.Text = "削除"
        '
        'btnSettei
        '
        Me.btnSettei.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSettei.Image = CType(resources.GetObject("btnSettei.Image"), System.Drawing.Image)
        Me.btnSettei.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSettei.Name = "btnSettei"
        Me.btnSettei.Size = New System.Drawing.Size(28, 28)
        Me.btnSettei.Text = "設定"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "パソコン名"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 200
        '
        'DataGridViewMaskedTextBoxColumn1
        '
        Me.DataGridViewMaskedTextBoxColumn1.HeaderText = "MACアドレス"
        Me.DataGridViewMaskedTextBoxColumn1.Mask = "00-00-00-00-00-00"
        Me.DataGridViewMaskedTextBoxColumn1.Name = "DataGridViewMaskedTextBoxColumn1"
        Me.DataGridViewMaskedTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewMaskedTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewMaskedTextBoxColumn1.Width = 150
        '
        'ContextMenuStripDel
        '
        Me.ContextMenuStripDel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDelete})
        Me.ContextMenuStripDel.Name = "ContextMenuStripDel"
        Me.ContextMenuStripDel.ShowImageMargin = False
        Me.ContextMenuStripDel.Size = New System.Drawing.Size(70, 26)
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(69, 22)
        Me.mnuDelete.Text = "Delete"
        '
        'ContextMenuStripSendCheck
        '
        Me.ContextMenuStripSendCheck.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAllCheck, Me.mnuAllNonCheck})
        Me.ContextMenuStripSendCheck.Name = "ContextMenuStripSendCheck"
        Me.ContextMenuStripSendCheck.ShowImageMargin = False
        Me.ContextMenuStripSendCheck.Size = New System.Drawing.Size(139, 48)
        '
        'mnuAllCheck
        '
        Me.mnuAllCheck.Name = "mnuAllCheck"
        Me.mnuAllCheck.Size = New System.Drawing.Size(138, 22)
        Me.mnuAllCheck.Text = "全てチェックする"
        '
        'mnuAllNonCheck
        '
        Me.mnuAllNonCheck.Name = "mnuAllNonCheck"
        Me.mnuAllNonCheck.Size = New System.Drawing.Size(138, 22)
        Me.mnuAllNonCheck.Text = "全てチェックを外す"
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(449, 302)
        Me.Controls.Add(Me.tabGroup)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "送信先パソコン設定"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ContextMenuStripDel.ResumeLayout(False)
        Me.ContextMenuStripSendCheck.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents btnSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSettei As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSosa As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSettei As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGupAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGrpAddLan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGrpAddWan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGrpAddServer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGrpDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSend As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuVersion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUserKanri As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuServerPort As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAutoLogin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUserPC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewMaskedTextBoxColumn1 As WOLControllerControls.DataGridViewMaskedTextBoxColumn
    Public WithEvents tabGroup As System.Windows.Forms.TabControl
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents btnGrpAddLan As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGrpAddWan As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGrpAddServer As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGrpDel As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuWebSite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSupportMail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFriendSite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWOLCSite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripDel As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStripSendCheck As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuAllCheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAllNonCheck As System.Windows.Forms.ToolStripMenuItem

End Class
