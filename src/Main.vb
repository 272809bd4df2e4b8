Imports System.Xml


Imports System.Net

Public Class Main

#Region "フィールド"
    '--------------------------------------------------------------------------------
    '　フィールド
    '--------------------------------------------------------------------------------
    Private rssUrlListPath As String = Application.StartupPath + "\rss.txt"
    ''' <summary>
    ''' Backup copy of the RSS list in My Documents; btnBackUp_Click copies the list file here,
    ''' replacing any earlier backup, and Recovery copies it back over the list file.
    ''' </summary>
    Private BackUpRssUrlListPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments) + "\BackUp_RssList_rss.txt"
    ''' <summary>
    ''' Entries of the feed now on screen, in the same order as the ItemListView rows, so a selected
    ''' row index can be used directly as an index into this list.
    ''' </summary>
    Private aryRssItem As List(Of rssItem) = New List(Of rssItem) ' //RSSリストアイテム
    ''' <summary>
    ''' In-memory copy of the list file, sorted by title so that its indices match the RssListBox
    ''' rows; dspClear empties it, so every handler that needs it calls RsstxtFile_Read first.
    ''' </summary>
    Private aryRssSiteItem As List(Of rssSiteItem) = New List(Of rssSiteItem) ' //RSSリストアイテム

    ''' <summary>
    ''' Orders sites by SiteTitle with String.Compare, which is culture-sensitive; both the read
    ''' path and AddSave sort with it, so the file, this list and the list box share one order.
    ''' </summary>
    Private Class CompareSite
        Implements IComparer(Of rssSiteItem)
        Public Function Compare(ByVal x As rssSiteItem, ByVal y As rssSiteItem) As Integer Implements System.Collections.Generic.IComparer(Of DorlaDex.Main.rssSiteItem).Compare
            Return String.Compare(x.SiteTitle, y.SiteTitle)
        End Function
    End Class


#End Region
#Region "メソッド"
    '-------------------------------------------------------------------------------
    '  メソッド
    '--------------------------------------------------------------------------------
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ファイルチェック
        FileNotFound()

        'リストのカラム設定
        ItemListView.Columns.Add("更新日時", 100)
        ' The title column takes whatever width is left after the 100-pixel date column.
        ItemListView.Columns.Add("タイトル", ItemListView.Width - 100)

        'パネルのサイズ設定
        SplitContainer1.FixedPanel = FixedPanel.Panel1

        'RSSリストボックスに登録されているRSSを表示
        RssListBox_Refresh()

    End Sub
    ''' <summary>
    ''' Reloads the list box from the file, then calls dspClear, which empties aryRssSiteItem again,
    ''' so after a refresh only the list box still holds the site titles.
    ''' </summary>
    Private Sub RssListBox_Refresh()
        'リストボックスを一度クリア
        RssListBox.Items.Clear()
        'Rssリストテキストファイルからデータを取得しRSSリストボックスに表示
        'それをソートしリストを作り直す
        Call RsstxtFile_Read()
        For Each rssSiteItem As rssSiteItem In aryRssSiteItem
            RssListBox.Items.Add(rssSiteItem.SiteTitle)
        Next
        dspClear()

    End Sub
    Private Sub RsstxtFile_Read() 'txtファイルを読み込みリストボックスに追加・ソート
        aryRssSiteItem.Clear() 'RSSリストクリア
        ' A missing file leaves the list empty and skips the rewrite, so no file is created here.
        If Not System.IO.File.Exists(rssUrlListPath) Then Exit Sub 'ファイルが無ければ空のリスト
        Using reader As New System.IO.StreamReader(rssUrlListPath)
            Dim buff As String = ""
            ' rssSiteItem is a Structure, so each Add stores a copy, and reusing one variable for
            ' every line does not alias earlier entries.
            Dim rssSiteItem As New rssSiteItem

            ' The loop reads before it checks Peek, so a first ReadLine happens even on an empty
            ' file; it returns Nothing there, and the guard below skips it.
            Do
                buff = reader.ReadLine
                'Readline は、次の行のデータを読み込み 行の最後の文字列を除く一行の文字を返し
                ' ストリームの終端に達している場合は Nothing を返す
                If Not buff Is Nothing AndAlso buff.Contains(",") Then
                    Dim index_start As Integer
                    Dim index_end As Integer
                    index_end = buff.LastIndexOf(",")
                    rssSiteItem.SiteTitle = buff.Substring(0, index_end)
                    index_start = index_end + 1
                    rssSiteItem.SiteLink = buff.Substring(index_start)

                    aryRssSiteItem.Add(rssSiteItem)
                End If
            Loop While reader.Peek() <> -1
        End Using
        '登録されているRSSリストアイテムをタイトルの昇順でソート
        aryRssSiteItem.Sort(New CompareSite)
        'テキストファイルに書き込みメソッド
        RsstxtFile_Write()
    End Sub
    ''' <summary>
    ''' Overwrites the list file with one "title,link" line per entry in the list's current order,
    ''' which is the format RsstxtFile_Read parses.
    ''' </summary>
    Private Sub RsstxtFile_Write() ' テキストファイルに書き込み
        Using writer As New System.IO.StreamWriter(rssUrlListPath)
            For Each rssSiteItem As rssSiteItem In aryRssSiteItem
                writer.WriteLine(rssSiteItem.SiteTitle + "," + rssSiteItem.SiteLink)
            Next
        End Using
    End Sub
    ''' <summary>
    ''' Add flow: reject empty input, reject a link that is already registered, then load the
    ''' address as a feed. If loading fails, AdressCheck treats the address as an HTML page and
    ''' looks for a feed link in it. Either path ends in AddSave, which asks for confirmation.
    ''' </summary>
    Private Sub btnRssAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRssAdd.Click

        '入力チェック　空ならリターン アドレスがファイルと同じ場合も
        If cboRssFeed.Text = "" Then
            Exit Sub
        End If

        '追加されるリストがファイルに存在するか
        'ならば警告文リターン
        Call FileNotFound()
        ' The reload is needed because dspClear may have emptied aryRssSiteItem; duplicates are
        ' matched by exact link text only.
        RsstxtFile_Read()
        For Each rssSiteItem As rssSiteItem In aryRssSiteItem
            If rssSiteItem.SiteLink = cboRssFeed.Text Then
                System.Windows.Forms.MessageBox.Show("既に登録されています", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Next

        'データ初期化
        aryRssItem.Clear()
        ItemListView.Items.Clear()
        wbrRssArticle.Navigate("about:blank")
        lblRssLink.Text = ""
        llbRss.Text = ""

        Dim xmlDoc = New XmlDocument()
        ' With no resolver, external DTDs and entities referenced by the downloaded document are
        ' not fetched during Load.
        xmlDoc.XmlResolver = Nothing
        Try
            ' Load downloads the URL and parses it; an HTML page that is not well-formed XML
            ' throws here, which sends control to AdressCheck.
            xmlDoc.Load(cboRssFeed.Text)

            'タイトル取得処理を追加（エラーはキャッチ）
            Dim titleNodes As XmlNodeList = xmlDoc.GetElementsByTagName("title")
            ' The first title element in document order names the feed; if there is none, Item(0)
            ' is Nothing, the access throws, and the Catch runs AdressCheck.
            lblRssTitle.Text = titleNodes.Item(0).InnerText

            ' The root element name chooses the parser. Any other root fills no entries, but the
            ' title is kept and AddSave still runs.
            Select Case xmlDoc.DocumentElement.Name
                Case "rss" : getRSS2(xmlDoc) '// RSS 2.0
                Case "rdf:RDF" : getRSS1(xmlDoc) '// RSS 1.0
                Case "feed" : getAtom(xmlDoc) '// Atom 0.3、1.0
            End Select
        Catch ex As Exception
            ' Rssリストの追加に失敗した場合
            Call AdressCheck()

            ' Leaving here skips AddSave below, because AdressCheck calls AddSave itself when it
            ' succeeds.
            Exit Sub
        End Try

        'データの追加保存
        Call AddSave()

    End Sub
    ''' <summary>
    ''' Deleting by index works because the list box rows and aryRssSiteItem are built from the same
    ''' title-sorted file.
    ''' </summary>
    Private Sub btnRssDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRssDel.Click

        Call FileNotFound()
        RsstxtFile_Read()

        ' SelectedIndex is -1 when no site is selected, and then nothing is removed.
        Dim j = RssListBox.SelectedIndex
        If j > -1 Then
            RssListBox.Items.RemoveAt(j) 'listboxのデータ削除
            aryRssSiteItem.RemoveAt(j) 'listboxのデータが削除されたaryListをフィールドにも反映
            ' The file is rewritten from the shortened list before dspClear empties that list.
            RsstxtFile_Write()
            dspClear()
        End If
    End Sub

    Private Sub btnRssRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRssRefresh.Click
        dspRssRefresh()
    End Sub
    Private Sub RssListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RssListBox.SelectedIndexChanged
        ' Each selection change downloads and parses the site's feed again; nothing is cached.
        dspRssRefresh()
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub ItemListView_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ItemListView.MouseDoubleClick
        Try
            Dim buff As String = lblRssLink.Text

            If buff.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse buff.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
                System.Diagnostics.Process.Start(buff)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try

    End Sub
    Private Sub ItemListView_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ItemListView.SelectedIndexChanged
        With ItemListView

            If .Items.Count = 0 Then
                Exit Sub
            End If
            '// 選択項目番号を取得
            Dim slvItems = .SelectedItems
            If slvItems.Count = 0 Then Exit Sub
            ' k is the sum of the selected rows' indices. With one row selected, say row 3, k is
            ' 3, which is also that entry's position in aryRssItem because the rows were added
            ' from aryRssItem in order.
            Dim k As Integer = 0
            For j As Integer = 0 To slvItems.Count - 1
                k = k + slvItems(j).Index
            Next

            ' //タイトルにリンクを貼る
            llbRss.Text = aryRssItem(k).title
            Dim buff As String = aryRssItem(k).link
            Dim txt As String = ""
            ' //リンクを設定
            llbRss.Links(0).LinkData = buff
            ' An entry with no link disables the label, so it cannot be clicked.
            If Len(buff) > 0 Then llbRss.Enabled = True Else llbRss.Enabled = False

            ' // Link部分表示
            lblRssLink.Text = buff
            ' //description(Html)の表示
            txt = aryRssItem(k).description
            ' In VB, comparing with vbNullString is True for both Nothing and "", so entries
            ' without a description stop here.
            If txt = vbNullString Then
                Exit Sub
            End If
            ' The description is run through HtmlSanitizer from Ganss.Xss before it is placed into
            ' the browser document.
            txt = New Ganss.Xss.HtmlSanitizer().Sanitize(txt)
            ' Every ".html" becomes .html"target="_blank, so href="a.html" turns into
            ' href="a.html"target="_blank". The text replacement also touches any ".html" that
            ' appears outside attributes.
            txt = txt.Replace(".html", ".html" & ControlChars.Quote + "target=" + ControlChars.Quote + "_blank")
            ' The body exists because the browser was navigated to about:blank when the display
            ' was cleared.
            wbrRssArticle.Document.Body.InnerHtml = "<html>" & txt & "</html>"
        End With
    End Sub
    Private Sub llbRss_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llbRss.LinkClicked
        Try
            ' The URL comes from the LinkData set on selection; it is shown in lblRssLink and then
            ' opened only for http or https.
            Dim target As String = CStr(e.Link.LinkData)
            lblRssLink.Text = target
            If target.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse target.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
                System.Diagnostics.Process.Start(target)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' RSS 2.0 parser: it takes item elements under /rss/channel, matches children by tag name, and
    ''' appends the entries to aryRssItem. It then adds a row for every entry in aryRssItem, so
    ''' callers clear that list and the list view first to keep rows and entries aligned by index.
    ''' </summary>
    Private Sub getRSS2(ByRef xmlDoc As XmlDocument)
        Try
            ' // XMLを基準にデータを抽出
            ' // RSS
            Dim xpath = "/rss/channel/item"
            Dim xmlNodes = xmlDoc.SelectNodes(xpath)
            For Each xmlNode As XmlNode In xmlNodes
                Dim rssItem As New rssItem
                For Each xmlChild As XmlNode In xmlNode
                    If xmlChild.Name = "title" Then rssItem.title = xmlChild.InnerText
                    If xmlChild.Name = "link" Then rssItem.link = xmlChild.InnerText
                    ' pubDate is stored as the display string made by convertDateTime, not as a
                    ' date.
                    If xmlChild.Name = "pubDate" Then rssItem.updated = convertDateTime(xmlChild.InnerText)
                    If xmlChild.Name = "description" Then rssItem.description = xmlChild.InnerText
                Next
                '// リストに追加
                aryRssItem.Add(rssItem)
            Next
            ' // リストビューに追加
            For Each rssItem As rssItem In aryRssItem
                ' The date string becomes the first column and the title is added as the sub-item
                ' of the second column.
                Dim ltvItem As New ListViewItem(rssItem.updated)
                ltvItem.SubItems.Add(rssItem.title)
                ItemListView.Items.Add(ltvItem)
            Next

        Catch ex As Exception
            '// エラーメッセージを表示
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' RSS 1.0 parser: GetElementsByTagName finds item elements at any depth, and children are
    ''' matched by their qualified name, so the date is found only under the "dc" prefix.
    ''' </summary>
    Private Sub getRSS1(ByRef xmlDoc As XmlDocument)
        Try
            '// XMLを基準にデータを抽出
            '// RSS
            Dim xmlNodes = xmlDoc.GetElementsByTagName("item")

            For Each xmlNode As XmlNode In xmlNodes
                Dim rssItem As New rssItem

                For Each xmlChild As XmlNode In xmlNode.ChildNodes
                    If xmlChild.Name = "title" Then rssItem.title = xmlChild.InnerText
                    If xmlChild.Name = "link" Then rssItem.link = xmlChild.InnerText
                    If xmlChild.Name = "dc:date" Then rssItem.updated = convertDateTime(xmlChild.InnerText)
                    If xmlChild.Name = "description" Then rssItem.description = xmlChild.InnerText
                Next

                '// リストに追加
                aryRssItem.Add(rssItem)
            Next
            ' // リストビューに追加
            For Each rssItem As rssItem In aryRssItem
                Dim ltvItem As New ListViewItem(rssItem.updated)
                ltvItem.SubItems.Add(rssItem.title)
                ItemListView.Items.Add(ltvItem)
            Next

        Catch ex As Exception

            '// エラーメッセージを表示
            MessageBox.Show(ex.ToString)

        End Try
    End Sub
    ''' <summary>
    ''' Atom parser: it reads entry elements, takes the link from the href attribute rather than the
    ''' element text, and uses summary as the description.
    ''' </summary>
    Private Sub getAtom(ByRef xmlDoc As XmlDocument)
        Try
            '// XMLを基準にデータを抽出
            '// RSS
            Dim xmlNodes = xmlDoc.GetElementsByTagName("entry")
            For Each xmlNode As XmlNode In xmlNodes
                Dim rssItem As New rssItem
                For Each xmlChild As XmlNode In xmlNode.ChildNodes
                    If xmlChild.Name = "title" Then rssItem.title = xmlChild.InnerText
                    If xmlChild.Name = "link" Then
                        ' When an entry has several link elements, each one overwrites the last,
                        ' so the final href is kept.
                        For Each xmlAttribute As XmlAttribute In xmlChild.Attributes
                            If xmlAttribute.Name = "href" Then rssItem.link = xmlAttribute.Value
                        Next
                    End If
                    If xmlChild.Name = "updated" Then rssItem.updated = convertDateTime(xmlChild.InnerText)
                    If xmlChild.Name = "summary" Then rssItem.description = xmlChild.InnerText
                Next
                '// リストに表示するデータをリストに追加
                aryRssItem.Add(rssItem)
            Next
            ' // リストビューに追加
            For Each rssItem As rssItem In aryRssItem
                Dim ltvItem As New ListViewItem(rssItem.updated)
                ltvItem.SubItems.Add(rssItem.title)
                ItemListView.Items.Add(ltvItem)
            Next

        Catch ex As Exception

            '// エラーメッセージを表示
            MessageBox.Show(ex.ToString)

        End Try
    End Sub
    ''' <summary>
    ''' Turns feed time-zone abbreviations into numeric offsets so Convert.ToDateTime can parse
    ''' them. For example, "Mon, 06 Sep 2010 16:45:00 PDT" becomes "... -0700", which is parsed,
    ''' shifted to local time and formatted as yy/MM/dd HH:mm; the "/" in that format is the current
    ''' culture's date separator.
    ''' </summary>
    Private Function convertDateTime(ByVal dtStr As String) As String
        '//タイムゾーンを置き換える
        dtStr = dtStr.Replace("ADT", "-0300")
        dtStr = dtStr.Replace("EDT", "-0400")
        dtStr = dtStr.Replace("CDT", "-0500")
        dtStr = dtStr.Replace("MDT", "-0600")
        dtStr = dtStr.Replace("PDT", "-0700")
        dtStr = dtStr.Replace("AST", "-0400")
        dtStr = dtStr.Replace("EST", "-0500")
        dtStr = dtStr.Replace("CST", "-0600")
        dtStr = dtStr.Replace("MST", "-0700")
        dtStr = dtStr.Replace("PST", "-0800")
        '// 日付型に変換し、
        '// 文字列で返します。
        Try
            dtStr = Convert.ToDateTime(dtStr).ToString("yy/MM/dd HH:mm")
        Catch ex As Exception
            ' An unparseable date is returned with the zone text already replaced and is shown as
            ' it is.
            Return dtStr
        End Try
        Return dtStr
    End Function
    ''' <summary>
    ''' Reloads the selected site. The display is cleared, the list is read again from the file, the
    ''' first site whose title equals the selection gives the URL, and the feed is parsed as in the
    ''' add path.
    ''' </summary>
    Private Sub dspRssRefresh()
        ' SelectedItem is Nothing when the box has no selection, for example after Items.Clear.
        If RssListBox.SelectedItem = Nothing Then
            Exit Sub
        End If
        '初期化
        dspClear()
        Call FileNotFound()
        RsstxtFile_Read()

        Dim xmlDoc = New XmlDocument()
        xmlDoc.XmlResolver = Nothing
        Try
            '保存されているrssリスト名からURLを設定
            For Each rssSiteItem As rssSiteItem In aryRssSiteItem
                ' If no title matches, the document stays empty, GetElementsByTagName finds
                ' nothing, Item(0) throws, and the address message is shown.
                If Me.RssListBox.SelectedItem = rssSiteItem.SiteTitle Then
                    xmlDoc.Load(rssSiteItem.SiteLink)
                    Exit For
                End If
            Next
            'タイトル取得処理を追加（エラーはキャッチ）
            Dim titleNodes As XmlNodeList = xmlDoc.GetElementsByTagName("title")
            lblRssTitle.Text = titleNodes.Item(0).InnerText

            Select Case xmlDoc.DocumentElement.Name
                Case "rss" : getRSS2(xmlDoc) '// RSS 2.0
                Case "rdf:RDF" : getRSS1(xmlDoc) '// RSS 1.0
                Case "feed" : getAtom(xmlDoc) '// Atom 0.3、1.0
            End Select
        Catch ex As Exception
            MessageBox.Show("上の[URL(Rss,Atom)]に正しくアドレスを入力してください。")
        End Try
    End Sub

    ''' <summary>
    ''' Checks that the list file exists by opening it with FileMode.Open, which throws instead of
    ''' creating. Only FileNotFoundException is caught, and then the user chooses to restore, create
    ''' an empty file, or cancel; other exceptions from the open reach the caller.
    ''' </summary>
    Private Sub FileNotFound()
        ' TXTファイルが存在しない場合
        ' Openでチェックし、例外が発生したら、
        ' ファイルが存在しないとみなす
        Try
            Dim fs As New System.IO.FileStream(rssUrlListPath, System.IO.FileMode.Open)
            fs.Close()
        Catch ex As System.IO.FileNotFoundException
            RssListBox.Items.Clear()
            Select Case MessageBox.Show("RSSファイルが存在しません　バックアップファイルから復旧しますか？" & vbCrLf & "Yes:復旧　No：新規作成　Cancel：処理をキャンセル", "注意", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                Case DialogResult.Yes
                    Call Recovery()
                Case DialogResult.No
                    Call FileOpenOrCreate()
                Case DialogResult.Cancel
                    dspClear()
                    RssListBox.Items.Clear()
            End Select
        End Try
    End Sub
    ''' <summary>
    ''' OpenOrCreate creates an empty file when none exists and leaves an existing file untouched.
    ''' </summary>
    Private Sub FileOpenOrCreate()
        Try
            Dim fs As New System.IO.FileStream(rssUrlListPath, System.IO.FileMode.OpenOrCreate)
            fs.Close()
        Catch ex As Exception
            MessageBox.Show("RSSファイルが作成できません", "注意", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Resets the display and both lists, and also blanks the URL box; callers that need the site
    ''' list afterwards must read the file again.
    ''' </summary>
    Private Sub dspClear()
        aryRssItem.Clear()
        aryRssSiteItem.Clear()
        cboRssFeed.Text = ""
        ItemListView.Items.Clear()
        wbrRssArticle.Navigate("about:blank")
        lblRssLink.Text = ""
        llbRss.Text = ""
        lblRssTitle.Text = ""
    End Sub

    Private Sub btnBackUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackUp.Click
        Select Case MessageBox.Show("RSSリストファイルのバックアップをMyDocumentに作成しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            Case DialogResult.OK
                If Not System.IO.File.Exists(rssUrlListPath) Then
                    MessageBox.Show("RSS.txtが存在しません")
                    ' Recovery may restore the file from the backup, so existence is checked again
                    ' before copying.
                    Recovery()
                    If Not System.IO.File.Exists(rssUrlListPath) Then Exit Sub
                End If

                System.IO.File.Copy(rssUrlListPath, BackUpRssUrlListPath, True)

                MessageBox.Show("ファイル名 [BackUp_RssList_rss.txt] でバックアップしました")
            Case DialogResult.Cancel

        End Select
    End Sub
    Private Sub btnRecovery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecovery.Click
        Call Recovery()
    End Sub
    ''' <summary>
    ''' After OK, the backup replaces the list file, and the list box is rebuilt whether or not a
    ''' backup existed.
    ''' </summary>
    Private Sub Recovery()
        Select Case MessageBox.Show("RSSリストファイルをバックアップから復旧しますか？", "確認", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            Case DialogResult.OK
                If System.IO.File.Exists(BackUpRssUrlListPath) Then
                    System.IO.File.Copy(BackUpRssUrlListPath, rssUrlListPath, True)
                    MessageBox.Show("バックアップファイルから復元しました")
                    'リストボックスを一度クリアし再作成
                    Call dspRssRefresh()
                Else
                    MessageBox.Show("バックアップファイルが存在しません　処理を中止します")
                End If
                RssListBox_Refresh()

            Case DialogResult.Cancel

        End Select
    End Sub
    ''' <summary>
    ''' Fallback for an address that is not a feed: the page is read line by line up to
    ''' &lt;/head&gt;, looking for a line with &lt;link rel="alternate". That line's href is
    ''' resolved against the page address and loaded as the feed.
    ''' </summary>
    Private Sub AdressCheck()

        '与えられたアドレスでxmlドキュメントが見つからない場合の処理
        Dim wc As New WebClient()
        Dim line As String = ""
        Dim num As Integer
        Dim index As Integer
        Try
            Dim stream As System.IO.Stream = wc.OpenRead(cboRssFeed.Text)
            Dim reader As New System.IO.StreamReader(stream)
            Do While True
                line = reader.ReadLine()
                ' Reaching the end of the stream or </head> without a match means no feed link was
                ' found.
                If line Is Nothing OrElse line.Contains("</head>") Then
                    reader.Close()
                    MessageBox.Show("アドレスの取得に失敗しました")
                    Exit Sub
                End If
                If line.Contains("<link rel=" & ControlChars.Quote & "alternate" & ControlChars.Quote) Then
                    Exit Do
                End If
            Loop
            reader.Close()
            stream.Close()
            ' Adding 6 skips href=" (5 characters plus the quote). For example, <link
            ' rel="alternate" href="/feed.xml"> leaves /feed.xml"> after the cut, and the next
            ' quote ends it at /feed.xml.
            index = line.IndexOf("href=" & ControlChars.Quote) + 6
            line = line.Substring(index)
            num = line.IndexOf(ControlChars.Quote)
            line = line.Substring(0, num)
            ' A relative href is resolved against the page URL, so a root-relative /feed.xml keeps
            ' the page's scheme and host; the result replaces the text in the URL box.
            cboRssFeed.Text = New Uri(New Uri(cboRssFeed.Text), line).AbsoluteUri

            '追加されるRSSリストがファイルに存在するか
            '　ならば警告文リターン
            For Each rssSiteItem As rssSiteItem In aryRssSiteItem
                If rssSiteItem.SiteLink = cboRssFeed.Text Then
                    MessageBox.Show("既に登録されています", "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Next

            'Htmlからとったitem.linkのアドレスでxmlドキュメントを探す処理の再出発
            Dim xmlDoc = New XmlDocument()
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(cboRssFeed.Text)
            'タイトル取得処理を追加（エラーはキャッチ）
            Dim titleNodes As XmlNodeList = xmlDoc.GetElementsByTagName("title")
            lblRssTitle.Text = titleNodes.Item(0).InnerText

            Select Case xmlDoc.DocumentElement.Name
                Case "rss" : getRSS2(xmlDoc) '// RSS 2.0
                Case "rdf:RDF" : getRSS1(xmlDoc) '// RSS 1.0
                Case "feed" : getAtom(xmlDoc) '// Atom 0.3、1.0
            End Select
        Catch ex As Exception
            MessageBox.Show("上の[URL(Rss,Atom)]に正しくアドレスを入力してください。")
            Exit Sub
        End Try

        ' Reached only after the found feed loaded and parsed without throwing.
        Call AddSave()
    End Sub
    Private Sub AddSave()
        ' The feed title is the message of the confirmation prompt; No discards the loaded feed
        ' from the display.
        Select Case MessageBox.Show(Me.lblRssTitle.Text, "確認", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Case DialogResult.Yes
                ' The structure's fields start as Nothing and are both set before the Add.
                Dim rssSiteItem As rssSiteItem
                rssSiteItem.SiteTitle = lblRssTitle.Text
                rssSiteItem.SiteLink = cboRssFeed.Text
                aryRssSiteItem.Add(rssSiteItem)

                aryRssSiteItem.Sort(New CompareSite)
            Case DialogResult.No
                dspClear()
                Exit Sub
        End Select
        ' The whole list is written, which is correct only because both callers read the file into
        ' aryRssSiteItem beforehand.
        RsstxtFile_Write()
        RssListBox_Refresh()
    End Sub

#End Region
#Region "構造体"
    '--------------------------------------------------------------------------------
    '　構造体
    '--------------------------------------------------------------------------------
    Private Structure rssItem 'RSSの構造体
        ''' <summary>
        ''' Feed entry parsed by getRSS2, getRSS1 or getAtom; updated holds the formatted display
        ''' string from convertDateTime.
        ''' </summary>
        Public title As String
        Public link As String
        Public updated As String
        Public description As String
    End Structure
    Private Structure rssSiteItem 'RSSリスト登録用の構造体
        ''' <summary>
        ''' One registered site, stored in the list file as a "SiteTitle,SiteLink" line.
        ''' </summary>
        Public SiteTitle As String
        Public SiteLink As String
    End Structure
#End Region

End Class
