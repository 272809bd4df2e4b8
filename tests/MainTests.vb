' フォームをユーザーのように操作して、各ジョブを確かめる
' rss.txt とバックアップを共有するので、テストはこのクラス一つにまとめる
Public Class MainTests
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the server starts once when the class is first used and serves every test; the
    ''' returned port is what Url puts into addresses.
    ''' </summary>
    Private Shared ReadOnly Port As Integer = StartServer()
    Private ReadOnly rssPath As String = Path.Combine(Application.StartupPath, "rss.txt")
    Private ReadOnly backUpPath As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "BackUp_RssList_rss.txt")
    ''' <summary>
    ''' Nothing here means rss.txt did not exist before the test, and Restore then deletes it
    ''' instead of writing it back.
    ''' </summary>
    Private ReadOnly savedRss As String
    Private ReadOnly savedBackUp As String
    Private form As Main

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so this saving and
    ''' restoring wraps every single test.
    ''' </summary>
    Public Sub New()
        If File.Exists(rssPath) Then savedRss = File.ReadAllText(rssPath)
        If File.Exists(backUpPath) Then savedBackUp = File.ReadAllText(backUpPath)
        ' Each test starts without a backup file, so recovery checks only see backups the test
        ' itself wrote.
        File.Delete(backUpPath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is disposed before the files are put back, so nothing it does on closing can
        ' overwrite the restored text.
        If form IsNot Nothing Then form.Dispose()
        Restore(rssPath, savedRss)
        Restore(backUpPath, savedBackUp)
    End Sub

    Private Shared Sub Restore(ByVal target As String, ByVal text As String)
        If text Is Nothing Then File.Delete(target) Else File.WriteAllText(target, text)
    End Sub

    ' data フォルダーのファイルを 127.0.0.1 で配信する（PORT は実際のポートに置き換える）
    Private Shared Function StartServer() As Integer
        ' Binding to port 0 makes the OS pick an unused port; the probe is then stopped so
        ' HttpListener can take that number.
        Dim probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim free As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & free & "/")
        listener.Start()
        Dim dataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
        Dim serve As New Threading.Thread(
            Sub()
                Do
                    Dim context = listener.GetContext()
                    ' The URL path maps straight to a file under data, e.g. "/rss2.xml" reads
                    ' data\rss2.xml; a missing file gets a 404 with no body.
                    Dim dataFile As String = Path.Combine(dataDir, context.Request.Url.AbsolutePath.TrimStart("/"c))
                    If File.Exists(dataFile) Then
                        ' Every "PORT" in a fixture is replaced with the real port, so addresses
                        ' written inside fixtures lead back to this server.
                        Dim body = Text.Encoding.UTF8.GetBytes(File.ReadAllText(dataFile).Replace("PORT", CStr(free)))
                        context.Response.OutputStream.Write(body, 0, body.Length)
                    Else
                        context.Response.StatusCode = 404
                    End If
                    ' Each response is closed so the client sees it end; the loop never exits, and
                    ' IsBackground lets the test process end anyway.
                    context.Response.Close()
                Loop
            End Sub) With {.IsBackground = True}
        serve.Start()
        Return free
    End Function

    Private Shared Function Url(ByVal name As String) As String
        Return "http://127.0.0.1:" & Port & "/" & name
    End Function

    ' 操作が出すモーダルなボックスに順に答え、「キャプション:本文」を返す
    Private Shared Function Answer(ByVal act As Action, ByVal ParamArray answers() As DialogResult) As List(Of String)
        Dim said As New List(Of String)
        Dim pending As New Queue(Of DialogResult)(answers)
        Dim seen As New HashSet(Of Form)
        ' A Forms timer ticks on the UI thread, and a modal box keeps pumping messages, so Tick
        ' still runs while act is blocked inside the box.
        Using timer As New Timer With {.Interval = 20}
            AddHandler timer.Tick,
                Sub()
                    ' The open forms are copied first because setting DialogResult closes the box
                    ' and changes the collection during the loop.
                    For Each box As Form In Application.OpenForms.Cast(Of Form).ToArray()
                        ' seen stops a box from being recorded and answered twice if it stays open
                        ' across more than one tick.
                        If box.Modal AndAlso seen.Add(box) Then
                            ' The private field is read by reflection; if the box type has no such
                            ' field, the entry becomes just "caption:".
                            Dim text = box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)?.GetValue(box)
                            said.Add(box.Text & ":" & CStr(text))
                            ' Boxes beyond the given answers get Cancel, so an unexpected box
                            ' still closes instead of hanging the test.
                            box.DialogResult = If(pending.Count > 0, pending.Dequeue(), DialogResult.Cancel)
                        End If
                    Next
                End Sub
            timer.Start()
            act()
        End Using
        ' Every given answer must have been used, so a test fails when fewer boxes appeared than
        ' it expected.
        Assert.Empty(pending)
        Return said
    End Function

    ' rss.txt を書いてフォームを開く
    Private Sub Open(ByVal ParamArray lines() As String)
        ' With no lines the file is empty, which gives a form with no feeds and no startup box.
        File.WriteAllLines(rssPath, lines)
        form = New Main()
        form.Show()
    End Sub

    ' アドレスを入力して追加を押す
    Private Function Add(ByVal address As String, ByVal ParamArray answers() As DialogResult) As List(Of String)
        form.cboRssFeed.Text = address
        ' PerformClick runs the click handler synchronously, so every box it raises is answered
        ' before Add returns.
        Return Answer(AddressOf form.btnRssAdd.PerformClick, answers)
    End Function

    Private Function Titles() As String()
        Return form.RssListBox.Items.Cast(Of String).ToArray()
    End Function

    Private Function Articles() As String()
        ' Each row is given as the date column, a space, then the title from the first subitem.
        Return form.ItemListView.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " " & i.SubItems(1).Text).ToArray()
    End Function

    Private Shared Function Local(ByVal utc As String) As String
        ' Expected dates follow the machine's time zone, e.g. "2010-09-06T00:01Z" at UTC+9 gives
        ' "10/09/06 09:01".
        Return DateTimeOffset.Parse(utc).LocalDateTime.ToString("yy/MM/dd HH:mm")
    End Function

    <Fact>
    Public Sub StartsWithNewOrSortedListAndCloses()
        File.Delete(rssPath)
        form = New Main()
        ' A missing rss.txt raises one box captioned 注意; answering No creates an empty list file.
        Dim said = Answer(AddressOf form.Show, DialogResult.No)
        Assert.Equal("注意", said.Single().Split(":"c)(0))
        Assert.Equal("", File.ReadAllText(rssPath))
        Assert.Empty(Titles())
        form.Dispose()

        ' Cancel では復旧せず、空のリストで開く
        File.Delete(rssPath)
        form = New Main()
        Assert.Single(Answer(AddressOf form.Show, DialogResult.Cancel))
        Assert.False(File.Exists(rssPath))
        Assert.True(form.Visible)
        form.Dispose()

        ' 空行は読み飛ばし、タイトルのカンマはタイトルに残す
        Open("Zeta,http://127.0.0.1/z", "", "Alpha, Beta,http://127.0.0.1/a")
        ' The list is sorted by title, and only the last comma separates the address, so "Alpha,
        ' Beta" stays whole.
        Assert.Equal({"Alpha, Beta", "Zeta"}, Titles())
        ' The file is rewritten in sorted order, and the blank line is dropped.
        Assert.Equal({"Alpha, Beta,http://127.0.0.1/a", "Zeta,http://127.0.0.1/z"}, File.ReadAllLines(rssPath))
        form.btnClose.PerformClick()
        Assert.True(form.IsDisposed)
    End Sub

    <Fact>
    Public Sub AddsFeedByItsAddress()
        Open("Zeta,http://127.0.0.1/z")
        ' The confirm box shows the feed's title; No leaves rss.txt untouched.
        Assert.Equal({"確認:Two Feed"}, Add(Url("rss2.xml"), DialogResult.No))
        Assert.Equal({"Zeta,http://127.0.0.1/z"}, File.ReadAllLines(rssPath))

        Add(Url("rss2.xml"), DialogResult.Yes)
        Assert.Equal({"Two Feed," & Url("rss2.xml"), "Zeta,http://127.0.0.1/z"}, File.ReadAllLines(rssPath))
        Assert.Equal({"Two Feed", "Zeta"}, Titles())

        ' An empty address raises no box at all.
        Assert.Empty(Add(""))
        ' Adding the same address again is refused with one box, and the file keeps two lines.
        Assert.Equal({"確認:既に登録されています"}, Add(Url("rss2.xml"), DialogResult.OK))
        Assert.Equal(2, File.ReadAllLines(rssPath).Length)
    End Sub

    <Fact>
    Public Sub AddsFeedNamedByWebPage()
        Open()
        ' A web page is followed to the feed it links to, and the feed's own address is stored,
        ' not the page's.
        Assert.Equal({"確認:Atom Feed"}, Add(Url("page.html"), DialogResult.Yes))
        Assert.Equal({"Atom Feed," & Url("atom.xml")}, File.ReadAllLines(rssPath))

        Assert.Equal({"確認:既に登録されています"}, Add(Url("page.html"), DialogResult.OK))
        Assert.Single(File.ReadAllLines(rssPath))
    End Sub

    <Fact>
    Public Sub RefusesAddressesThatNameNoFeed()
        Open()
        ' missing.xml gets a 404 from the server, and a page without a feed link gives a different
        ' message with an empty caption.
        Assert.Equal({":上の[URL(Rss,Atom)]に正しくアドレスを入力してください。"}, Add(Url("missing.xml"), DialogResult.OK))
        Assert.Equal({":アドレスの取得に失敗しました"}, Add(Url("plain.html"), DialogResult.OK))
        Assert.Empty(File.ReadAllLines(rssPath))
    End Sub

    <Fact>
    Public Sub ShowsArticlesOfEachKindOfFeed()
        ' The list holds one Atom, one RSS 1.0 and one RSS 2.0 feed, plus one address that has no
        ' file behind it.
        Open("A," & Url("atom.xml"), "B," & Url("rss1.rdf"), "C," & Url("rss2.xml"), "D," & Url("missing.xml"))
        form.RssListBox.SelectedIndex = 0
        Assert.Equal({Local("2010-09-06T00:01Z") & " Alpha", Local("2010-09-07T12:30Z") & " Beta", Local("2010-09-08T00:00Z") & " Gamma"}, Articles())
        Assert.Equal("Atom Feed", form.lblRssTitle.Text)
        form.RssListBox.SelectedIndex = 1
        Assert.Equal({Local("2010-09-06T00:01Z") & " Uno"}, Articles())
        form.RssListBox.SelectedIndex = 2
        form.btnRssRefresh.PerformClick()
        ' Articles keep the feed's order rather than being sorted by date: Second is listed before
        ' First.
        Assert.Equal({Local("2010-09-06T05:01Z") & " Second", Local("2010-09-05T23:20Z") & " First"}, Articles())
        Dim said = Answer(Sub() form.RssListBox.SelectedIndex = 3, DialogResult.OK)
        Assert.Equal({":上の[URL(Rss,Atom)]に正しくアドレスを入力してください。"}, said)
        Assert.Empty(Articles())
    End Sub

    <Fact>
    Public Sub ShowsAndOpensAnArticle()
        Open("A," & Url("atom.xml"))
        form.RssListBox.SelectedIndex = 0
        form.ItemListView.Items(1).Selected = True
        Assert.Equal("Beta", form.llbRss.Text)
        Assert.Equal("http://127.0.0.1/atom/b", form.lblRssLink.Text)

        ' The label is cleared so the next check shows that clicking the link fills it in again.
        form.lblRssLink.Text = ""
        ' OnLinkClicked is protected, so it is called by reflection to raise LinkClicked without a
        ' real mouse.
        Dim click = GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.Instance Or BindingFlags.NonPublic)
        Assert.Single(Answer(Sub() click.Invoke(form.llbRss, {New LinkLabelLinkClickedEventArgs(form.llbRss.Links(0))}), DialogResult.OK))
        Assert.Equal("http://127.0.0.1/atom/b", form.lblRssLink.Text)
        Dim doubleClick = GetType(Control).GetMethod("OnMouseDoubleClick", BindingFlags.Instance Or BindingFlags.NonPublic)
        Assert.Single(Answer(Sub() doubleClick.Invoke(form.ItemListView, {New MouseEventArgs(MouseButtons.Left, 2, 5, 5, 0)}), DialogResult.OK))

        ' リンクの無い記事を選び、選択を外しても表示は変わらない
        form.ItemListView.Items(2).Selected = True
        ' An article without a link disables the link label, and removing the selection keeps the
        ' last article shown.
        Assert.False(form.llbRss.Enabled)
        form.ItemListView.Items(2).Selected = False
        Assert.Equal("Gamma", form.llbRss.Text)
    End Sub

    <Fact>
    Public Sub DeletesSelectedFeed()
        Open("A," & Url("atom.xml"), "B," & Url("rss1.rdf"), "C," & Url("rss2.xml"))
        form.RssListBox.SelectedIndex = 1
        form.btnRssDel.PerformClick()
        Assert.Equal({"A", "C"}, Titles())
        Assert.Equal({"A," & Url("atom.xml"), "C," & Url("rss2.xml")}, File.ReadAllLines(rssPath))
    End Sub

    <Fact>
    Public Sub BacksUpAndRecovers()
        ' 起動時に Yes を選んでもバックアップが無ければ、空のリストで開く
        File.Delete(rssPath)
        form = New Main()
        ' With no backup, Yes leads to two more boxes, and the form still opens.
        Answer(AddressOf form.Show, DialogResult.Yes, DialogResult.OK, DialogResult.OK)
        Assert.True(form.Visible)
        form.Dispose()

        Open("A,http://127.0.0.1/a")
        ' Backing up raises two boxes and copies rss.txt line for line.
        Answer(AddressOf form.btnBackUp.PerformClick, DialogResult.OK, DialogResult.OK)
        Assert.Equal({"A,http://127.0.0.1/a"}, File.ReadAllLines(backUpPath))

        ' The backup is given different text so that recovery can be told apart from the current
        ' list.
        File.WriteAllLines(backUpPath, {"B,http://127.0.0.1/b"})
        Answer(AddressOf form.btnRecovery.PerformClick, DialogResult.OK, DialogResult.OK)
        Assert.Equal({"B,http://127.0.0.1/b"}, File.ReadAllLines(rssPath))
        Assert.Equal({"B"}, Titles())

        ' 起動時に rss.txt が無ければ、Yes でバックアップから復旧する
        form.Dispose()
        File.Delete(rssPath)
        form = New Main()
        Answer(AddressOf form.Show, DialogResult.Yes, DialogResult.OK, DialogResult.OK)
        Assert.Equal({"B"}, Titles())

        File.Delete(backUpPath)
        Dim said = Answer(AddressOf form.btnRecovery.PerformClick, DialogResult.OK, DialogResult.OK)
        ' With no backup file the second box reports it, and rss.txt stays as it was.
        Assert.Equal(":バックアップファイルが存在しません　処理を中止します", said(1))
        Assert.Equal({"B,http://127.0.0.1/b"}, File.ReadAllLines(rssPath))
    End Sub
End Class
