<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnRecovery = New System.Windows.Forms.Button
        Me.btnBackUp = New System.Windows.Forms.Button
        Me.cboRssFeed = New System.Windows.Forms.ComboBox
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblRssTitle = New System.Windows.Forms.Label
        Me.btnRssDel = New System.Windows.Forms.Button
        Me.btnRssRefresh = New System.Windows.Forms.Button
        Me.btnRssAdd = New System.Windows.Forms.Button
        Me.lblRssLink = New System.Windows.Forms.Label
        Me.llbRss = New System.Windows.Forms.LinkLabel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.RssListBox = New System.Windows.Forms.ListBox
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.ItemListView = New System.Windows.Forms.ListView
        Me.wbrRssArticle = New System.Windows.Forms.WebBrowser
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Lavender
        Me.Panel1.Controls.Add(Me.btnRecovery)
        Me.Panel1.Controls.Add(Me.btnBackUp)
        Me.Panel1.Controls.Add(Me.cboRssFeed)
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.lblRssTitle)
        Me.Panel1.Controls.Add(Me.btnRssDel)
        Me.Panel1.Controls.Add(Me.btnRssRefresh)
        Me.Panel1.Controls.Add(Me.btnRssAdd)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(684, 55)
        Me.Panel1.TabIndex = 0
        '
        'btnRecovery
        '
        Me.btnRecovery.Location = New System.Drawing.Point(236, 23)
        Me.btnRecovery.Name = "btnRecovery"
        Me.btnRecovery.Size = New System.Drawing.Size(50, 23)
        Me.btnRecovery.TabIndex = 13
        Me.btnRecovery.Text = "復旧"
        Me.btnRecovery.UseVisualStyleBackColor = True
        '
        'btnBackUp
        '
        Me.btnBackUp.Location = New System.Drawing.Point(180, 23)
        Me.btnBackUp.Name = "btnBackUp"
        Me.btnBackUp.Size = New System.Drawing.Size(50, 23)
        Me.btnBackUp.TabIndex = 12
        Me.btnBackUp.Text = "保存"
        Me.btnBackUp.UseVisualStyleBackColor = True
        '
        'cboRssFeed
        '
        Me.cboRssFeed.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboRssFeed.FormattingEnabled = True
        Me.cboRssFeed.Location = New System.Drawing.Point(0, 0)
        Me.cboRssFeed.Margin = New System.Windows.Forms.Padding(0)
        Me.cboRssFeed.Name = "cboRssFeed"
        Me.cboRssFeed.Size = New System.Drawing.Size(684, 20)
        Me.cboRssFeed.TabIndex = 0
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(292, 23)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(50, 23)
        Me.btnClose.TabIndex = 10
        Me.btnClose.Text = "終了"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblRssTitle
        '
        Me.lblRssTitle.AutoSize = True
        Me.lblRssTitle.Location = New System.Drawing.Point(348, 28)
        Me.lblRssTitle.Name = "lblRssTitle"
        Me.lblRssTitle.Size = New System.Drawing.Size(48, 12)
        Me.lblRssTitle.TabIndex = 11
        Me.lblRssTitle.Text = "RssTitle"
        '
        'btnRssDel
        '
        Me.btnRssDel.Location = New System.Drawing.Point(124, 23)
        Me.btnRssDel.Name = "btnRssDel"
        Me.btnRssDel.Size = New System.Drawing.Size(50, 23)
        Me.btnRssDel.TabIndex = 9
        Me.btnRssDel.Text = "削除"
        Me.btnRssDel.UseVisualStyleBackColor = True
        '
        'btnRssRefresh
        '
        Me.btnRssRefresh.Location = New System.Drawing.Point(12, 23)
        Me.btnRssRefresh.Name = "btnRssRefresh"
        Me.btnRssRefresh.Size = New System.Drawing.Size(50, 23)
        Me.btnRssRefresh.TabIndex = 7
        Me.btnRssRefresh.Text = "更新"
        Me.btnRssRefresh.UseVisualStyleBackColor = True
        '
        'btnRssAdd
        '
        Me.btnRssAdd.Location = New System.Drawing.Point(68, 23)
        Me.btnRssAdd.Name = "btnRssAdd"
        Me.btnRssAdd.Size = New System.Drawing.Size(50, 23)
        Me.btnRssAdd.TabIndex = 8
        Me.btnRssAdd.Text = "追加"
        Me.btnRssAdd.UseVisualStyleBackColor = True
        '
        'lblRssLink
        '
        Me.lblRssLink.AutoSize = True
        Me.lblRssLink.Location = New System.Drawing.Point(3, 21)
        Me.lblRssLink.Margin = New System.Windows.Forms.Padding(3)
        Me.lblRssLink.Name = "lblRssLink"
        Me.lblRssLink.Size = New System.Drawing.Size(46, 12)
        Me.lblRssLink.TabIndex = 13
        Me.lblRssLink.Text = "RssLink"
        '
        'llbRss
        '
        Me.llbRss.AutoSize = True
        Me.llbRss.Location = New System.Drawing.Point(3, 3)
        Me.llbRss.Margin = New System.Windows.Forms.Padding(3)
        Me.llbRss.Name = "llbRss"
        Me.llbRss.Size = New System.Drawing.Size(59, 12)
        Me.llbRss.TabIndex = 12
        Me.llbRss.TabStop = True
        Me.llbRss.Text = "LinkLabel1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.SplitContainer1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 55)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(684, 608)
        Me.Panel2.TabIndex = 1
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.RssListBox)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(684, 608)
        Me.SplitContainer1.SplitterDistance = 228
        Me.SplitContainer1.TabIndex = 0
        '
        'RssListBox
        '
        Me.RssListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RssListBox.FormattingEnabled = True
        Me.RssListBox.ItemHeight = 12
        Me.RssListBox.Location = New System.Drawing.Point(0, 0)
        Me.RssListBox.Margin = New System.Windows.Forms.Padding(0)
        Me.RssListBox.Name = "RssListBox"
        Me.RssListBox.Size = New System.Drawing.Size(228, 604)
        Me.RssListBox.TabIndex = 1
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.ItemListView)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.wbrRssArticle)
        Me.SplitContainer2.Panel2.Controls.Add(Me.Panel3)
        Me.SplitContainer2.Size = New System.Drawing.Size(452, 608)
        Me.SplitContainer2.SplitterDistance = 148
        Me.SplitContainer2.TabIndex = 0
        '
        'ItemListView
        '
        Me.ItemListView.AllowColumnReorder = True
        Me.ItemListView.BackColor = System.Drawing.SystemColors.Window
        Me.ItemListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ItemListView.FullRowSelect = True
        Me.ItemListView.GridLines = True
        Me.ItemListView.LabelWrap = False
        Me.ItemListView.Location = New System.Drawing.Point(0, 0)
        Me.ItemListView.Margin = New System.Windows.Forms.Padding(0)
        Me.ItemListView.MultiSelect = False
        Me.ItemListView.Name = "ItemListView"
        Me.ItemListView.Size = New System.Drawing.Size(452, 148)
        Me.ItemListView.TabIndex = 0
        Me.ItemListView.UseCompatibleStateImageBehavior = False
        Me.ItemListView.View = System.Windows.Forms.View.Details
        '
        'wbrRssArticle
        '
        Me.wbrRssArticle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbrRssArticle.Location = New System.Drawing.Point(0, 35)
        Me.wbrRssArticle.Margin = New System.Windows.Forms.Padding(0)
        Me.wbrRssArticle.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbrRssArticle.Name = "wbrRssArticle"
        Me.wbrRssArticle.Size = New System.Drawing.Size(452, 421)
        Me.wbrRssArticle.TabIndex = 3
        Me.wbrRssArticle.Url = New System.Uri("about:blank", System.UriKind.Absolute)
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Lavender
        Me.Panel3.Controls.Add(Me.llbRss)
        Me.Panel3.Controls.Add(Me.lblRssLink)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(452, 35)
        Me.Panel3.TabIndex = 0
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 663)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rss_Reader"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboRssFeed As System.Windows.Forms.ComboBox
    Friend WithEvents lblRssTitle As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnRssDel As System.Windows.Forms.Button
    Friend WithEvents btnRssAdd As System.Windows.Forms.Button
    Friend WithEvents btnRssRefresh As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents RssListBox As System.Windows.Forms.ListBox
    Friend WithEvents llbRss As System.Windows.Forms.LinkLabel
    Friend WithEvents lblRssLink As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ItemListView As System.Windows.Forms.ListView
    Friend WithEvents wbrRssArticle As System.Windows.Forms.WebBrowser
    Friend WithEvents btnBackUp As System.Windows.Forms.Button
    Friend WithEvents btnRecovery As System.Windows.Forms.Button

End Class
