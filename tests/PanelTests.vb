Imports System.Reflection
Imports System.Security.Cryptography
Imports System.Text

' Shared by the 采集 tests: item pages and runs started from the main window, behind the gate.
Public Module PanelKit
    ' An item page CollectItem turns into a row: JSON for JsonToXml, one field a line for its regexes.
    Public Function ItemPage(ByVal ParamArray fields As String()) As String
        ' Fields are joined with a comma and a newline inside braces, so each sits on its own
        ' line. ItemPage("a:'1'", "b:'2'"), for example, gives "{a:'1'," & vbLf & "b:'2'}".
        Return "{" & String.Join("," & vbLf, fields) & "}"
    End Function

    ' Serves http://item.test/item.htm?id=<id> with id, title, price and more fields; returns the address.
    Public Function Serve(ByVal pages As Pages, ByVal id As String, ByVal title As String, ByVal price As String, ByVal ParamArray more As String()) As String
        Dim url As String = "http://item.test/item.htm?id=" & id
        ' id, title and price always come first and any extra fields follow. Serve(pages, "7",
        ' "Hat", "1") stores baobeiid:'7', title:'Hat', price:'1' under …item.htm?id=7.
        pages.Content(url) = ItemPage(New String() {"baobeiid:'" & id & "'", "title:'" & title & "'", "price:'" & price & "'"}.Concat(more).ToArray())
        Return url
    End Function

    ' Clicks 开始采集 (logged in) and pumps until the button is idle again after 采集完毕; returns the boxes shown.
    Public Function Run(ByVal f As Form1) As List(Of String)
        ' The flag is cleared in Finally so that a failing run does not leave later tests logged
        ' in.
        xyt_login = True
        Try
            Return Boxes(Sub()
                             f.开始采集ToolStripButton.PerformButtonClick()
                             ' The run counts as finished when the button reads 定时开始 again and is
                             ' enabled.
                             Pump(Function() f.开始采集ToolStripButton.Text = "定时开始" AndAlso f.开始采集ToolStripButton.Enabled, 30)
                         End Sub)
        Finally
            xyt_login = False
        End Try
    End Function

    ' Items mode over the given addresses; returns the grid's table.
    Public Function Collect(ByVal f As Form1, ByVal p As 采集, ByVal ParamArray urls As String()) As DataTable
        ' Tab 1 is the items list; each address becomes a node whose key and text are both the
        ' address.
        p.TabControl2.SelectedIndex = 1
        For Each u As String In urls
            p.单品列表TreeView.Nodes.Add(u, u)
        Next
        Run(f)
        ' The table bound to the grid by the run is returned.
        Return p.数据表DataGridView.DataSource
    End Function

    ' A right-click as X11 delivers it (WM_CONTEXTMENU): opens the control's ContextMenuStrip with SourceControl set.
    Public Sub RightClick(ByVal c As Control)
        ' A point five pixels inside the control is converted to screen coordinates.
        ' WM_CONTEXTMENU (0x7B) carries the control's handle in wParam, and lParam packs Y into
        ' the high 16 bits and X into the low 16.
        Dim pt As Point = c.PointToScreen(New Point(5, 5))
        ' WndProc is protected, so it is called through reflection.
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {Message.Create(c.Handle, &H7B, c.Handle, New IntPtr((pt.Y << 16) Or pt.X))})
    End Sub

    Public Function Texts(ByVal tv As TreeView) As String()
        Return tv.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    Public Function Md5Name(ByVal url As String) As String
        ' The MD5 of the address's UTF-8 bytes as 32 lower-case hex digits without dashes, used to
        ' predict file names under imgs\items.
        Return BitConverter.ToString(MD5.Create().ComputeHash(Encoding.UTF8.GetBytes(url))).Replace("-", String.Empty).ToLower()
    End Function
End Module

Public Class PanelTests

    ' Add a shop address
    <Fact>
    Public Sub AddShopAddress()
        Dim p As 采集 = NewPanel(NewMain())
        For i As Integer = 1 To 2
            p.店铺地址TextBox.Text = "shop.test/list.htm?x=" & i
            p.添加店铺Button.PerformClick()
        Next
        Assert.Equal({"http://shop.test"}, Texts(p.店铺列表TreeView))
        Assert.Equal(String.Empty, p.店铺地址TextBox.Text)
        p.店铺地址TextBox.Text = "https://shop.test/list.htm"
        p.添加店铺Button.PerformClick()
        Assert.Equal({"http://shop.test", "https://shop.test"}, Texts(p.店铺列表TreeView))
    End Sub

    ' Add an item address
    <Fact>
    Public Sub AddItemAddress()
        Dim p As 采集 = NewPanel(NewMain())
        p.TabControl2.SelectedIndex = 1
        p.单品地址TextBox.Text = "item.test/item.htm?id=7"
        p.添加单品Button.PerformClick()
        Assert.Equal({"http://item.test/item.htm?id=7"}, Texts(p.单品列表TreeView))
        Assert.Equal(String.Empty, p.单品地址TextBox.Text)
        p.单品地址TextBox.Text = "https://item.test/item.htm?id=8"
        p.添加单品Button.PerformClick()
        Assert.Equal("https://item.test/item.htm?id=8", Texts(p.单品列表TreeView).Last())
    End Sub

    ' Drag and drop
    <Fact>
    Public Sub DropAddresses()
        Dim p As 采集 = NewPanel(NewMain())
        Dim txt As String = Path.Combine(Path.GetTempPath(), "panel-drop.txt")
        ' The dropped file is UTF-16 text with an empty line between the two addresses, and the
        ' empty line adds no node.
        File.WriteAllText(txt, "item.test/item.htm?id=1" & vbCrLf & vbCrLf & "http://item.test/item.htm?id=2", Encoding.Unicode)
        ' Dropped text is split on CR, and the repeated a.test is added once, in first-seen order.
        Raise(p.店铺列表TreeView, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.Text, "a.test/x.htm" & vbCr & "b.test" & vbCr & "a.test" & vbCr & "https://c.test/y"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Raise(p.单品列表TreeView, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, New String() {txt}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal({"http://a.test", "http://b.test", "https://c.test"}, Texts(p.店铺列表TreeView))
        Assert.Equal({"http://item.test/item.htm?id=1", "http://item.test/item.htm?id=2"}, Texts(p.单品列表TreeView))
    End Sub

    ' List menu
    <Fact>
    Public Sub ListMenu()
        Using pages As New Pages()
            Dim f As Form1 = NewMain()
            Dim p As 采集 = NewPanel(f)
            Dim t As DataTable = Collect(f, p, Serve(pages, "1", "A", "1"), "http://item.test/item.htm?id=2")
            Dim tv As TreeView = p.单品列表TreeView
            ' Item 2 is not served yet, so its node gets image 3; StartCollection shows 2 for a
            ' collected item.
            Assert.Equal(3, tv.Nodes(1).ImageIndex)
            ' Serving id 2 now lets the retry succeed.
            Serve(pages, "2", "B", "2")
            tv.SelectedNode = tv.Nodes(1)
            ' RightClick opens the list's menu, so its items act on this TreeView and its selected
            ' node.
            RightClick(tv)
            ' 重置采集按钮 gives the button a new image when the retry's run ends
            Dim img As Image = f.开始采集ToolStripButton.Image
            p.重试采集此链接CToolStripMenuItem.PerformClick()
            ' The wait ends when the button's image changes, which the retry's run causes when it
            ' ends.
            Pump(Function() f.开始采集ToolStripButton.Image IsNot img)
            Assert.Equal(2, tv.Nodes(1).ImageIndex)
            Assert.Equal("B", t.Rows(1)("宝贝标题"))
            p.移除选择RToolStripMenuItem.PerformClick()
            Assert.Equal(1, tv.Nodes.Count)
            ' Removing all asks for confirmation, and the list ends up empty.
            Dim seen As List(Of String) = Boxes(Sub() p.移除全部AToolStripMenuItem.PerformClick())
            Assert.Equal({"误操作警告|清空已生成的节点吗？"}, seen)
            Assert.Equal(0, tv.Nodes.Count)
            ' Closes the menu that RightClick opened.
            p.ContextMenuStrip1.Close()
        End Using
    End Sub

    ' Start collection
    <Fact>
    Public Sub StartCollection()
        Using pages As New Pages()
            Dim f As Form1 = NewMain()
            Dim p As 采集 = NewPanel(f)
            ' With no addresses, the run shows a single box captioned 定时开始 with empty text and
            ' binds no table.
            Assert.Equal({"定时开始|"}, Run(f))
            Assert.Null(p.数据表DataGridView.DataSource)
            ' Only 101 is served. 102 fails, giving one row and node images 2 and 3.
            Dim t As DataTable = Collect(f, p, Serve(pages, "101", "Hat", "12.50"), "http://item.test/item.htm?id=102")
            Assert.Equal(1, t.Rows.Count)
            Assert.Equal({"101", "Hat", "12.50"}, {t.Rows(0)("宝贝ID"), t.Rows(0)("宝贝标题"), t.Rows(0)("一口价")})
            Assert.Equal({2, 3}, p.单品列表TreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.ImageIndex).ToArray())
        End Using
    End Sub

    ' Stop collection
    <Fact>
    Public Sub StopCollection()
        Using pages As New Pages()
            Dim f As Form1 = NewMain()
            Dim p As 采集 = NewPanel(f)
            Dim b As ToolStripSplitButton = f.开始采集ToolStripButton
            p.TabControl2.SelectedIndex = 1
            ' Four served items give the run enough to do that it can be stopped part way.
            For i As Integer = 1 To 4
                p.单品列表TreeView.Nodes.Add(Serve(pages, CStr(i), "A", "1"))
            Next
            xyt_login = True
            Try
                b.PerformButtonClick()
                Assert.Equal("停止采集", b.Text)
                ' The second click stops the run; the button stays disabled until it has wound
                ' down.
                b.PerformButtonClick()
                Assert.False(b.Enabled)
                Pump(Function() b.Enabled, 20)
            Finally
                xyt_login = False
            End Try
            Assert.Equal("定时开始", b.Text)
            ' The fourth node keeps image -1, so it was never marked.
            Assert.Equal(-1, p.单品列表TreeView.Nodes(3).ImageIndex)
        End Using
    End Sub

    ' Grid (the blank header names hide every column, so no cell of column 0 can be clicked)
    <Fact>
    Public Sub GridNumbersAndCount()
        Using pages As New Pages()
            Dim f As Form1 = NewMain()
            Dim p As 采集 = NewPanel(f)
            Collect(f, p, Serve(pages, "1", "A", "1"), Serve(pages, "2", "B", "2"))
            Dim g As DataGridView = p.数据表DataGridView
            Using bm As New Bitmap(g.Width, g.Height)
                g.DrawToBitmap(bm, New Rectangle(0, 0, g.Width, g.Height))
                ' The second row starts below the header and the first row.
                Dim top As Integer = g.ColumnHeadersHeight + g.Rows(0).Height
                ' Searches the second row's header strip, inset two pixels top and bottom, for a
                ' dark pixel (brightness under 0.3), i.e. something drawn there.
                Assert.True(Enumerable.Range(top + 2, g.Rows(1).Height - 4).Any(Function(y) Enumerable.Range(0, g.RowHeadersWidth).Any(Function(x) bm.GetPixel(x, y).GetBrightness() < 0.3)))
            End Using
            p.采集数量NumericUpDown.Value = 7
            ' The 采集数量 value is carried over to Progress.Maximum.
            Assert.Equal(7, f.Progress.Maximum)
        End Using
    End Sub

    ' Item details
    <Fact>
    Public Sub ItemDetails()
        Using pages As New Pages()
            Dim f As Form1 = NewMain()
            Dim p As 采集 = NewPanel(f)
            ' The run fetches this script and keeps "<b>Red hat</b>" from it as the description.
            pages.Content("http://item.test/d.js") = "coverCallback(<b>Red hat</b>');"
            Dim t As DataTable = Collect(f, p, Serve(pages, "101", "Hat", "12.50", "imgs:'http://item.test/d.js'"))
            ' nothing in a run sets the picture columns: a slot entry (no file: placeholder) and a tile entry
            t.Rows(0)("图片路径") = "a:详描;b:色:x:红色;c:色:x:蓝色"
            ' The description "红色|大红" becomes one tile labelled 大红 and an attribute row of 红色 and
            ' 大红.
            t.Rows(0)("图片描述") = "红色|大红"
            Dim g As DataGridView = p.数据表DataGridView
            g.ClearSelection()
            g.Rows(0).Selected = True
            ' The 所在地 box shows the item id, 101.
            Assert.Equal({"Hat", "12.50", "101", "<b>Red hat</b>"}, {p.宝贝标题TextBox.Text, p.一口价TextBox.Text, p.所在地TextBox.Text, p.宝贝描述源代码TextBox.Text})
            Assert.Equal({True, True}, {p.Pic1.Image IsNot Nothing, p.PicB.Image IsNot Nothing})
            Assert.Equal("大红", p.FlowLayoutPanel1.Controls(0).Controls.OfType(Of Label).Single().Text)
            Assert.Equal({"红色", "大红"}, {p.属性DataGridView.Rows(0).Cells(0).Value, p.属性DataGridView.Rows(0).Cells(1).Value})
            ' Hovering Pic2 clears PicB's image.
            Raise(p.Pic2, "OnMouseEnter", EventArgs.Empty)
            Assert.Null(p.PicB.Image)
            ' another selection disposes every old tile; an empty (null) description clears the source box
            Dim tiles As Control() = p.FlowLayoutPanel1.Controls.Cast(Of Control).ToArray()
            Assert.Equal(2, tiles.Length)
            t.Rows(0)("描述内容") = DBNull.Value
            g.ClearSelection()
            g.Rows(0).Selected = True
            ' Reselecting disposes both old tiles and builds two new ones, and the null
            ' description leaves the source box empty.
            Assert.True(tiles.All(Function(c) c.IsDisposed))
            Assert.Equal(2, p.FlowLayoutPanel1.Controls.Count)
            Assert.Equal(String.Empty, p.宝贝描述源代码TextBox.Text)
        End Using
    End Sub

    ' Pictures
    <Fact>
    Public Sub ItemPictures()
        Using pages As New Pages()
            Dim f As Form1 = NewMain()
            Dim p As 采集 = NewPanel(f)
            ' Ticks make the image addresses new on every run, so files left under imgs\items by
            ' an earlier run cannot satisfy the wait.
            Dim img As String = "http://img.test/p" & DateTime.Now.Ticks & ".jpg"
            Dim img2 As String = img.Replace("/p", "/q")
            pages.Content(img) = "jpeg"
            pages.Content(img2) = "jpg2"
            ' a sale property's picture (img, at its 60x60 size) is fetched at its full size
            Dim t As DataTable = Collect(f, p, Serve(pages, "5", "A", "1", "prop:[{'@valueUrl':'" & img & "_60x60.jpg'},{'@pid':'8','@title':'红','v':{'@img':'" & img2 & "_60x60.jpg'}}]"))
            Dim file1 As String = Application.StartupPath & "\imgs\items\" & Md5Name(img) & ".jpg"
            Dim file2 As String = Application.StartupPath & "\imgs\items\" & Md5Name(img2) & ".jpg"
            ' Waits until both files are 4 bytes long, the length of "jpeg" and "jpg2".
            Pump(Function() File.Exists(file1) AndAlso New FileInfo(file1).Length = 4 AndAlso File.Exists(file2) AndAlso New FileInfo(file2).Length = 4)
            Assert.Equal({"jpeg", "jpg2"}, {File.ReadAllText(file1), File.ReadAllText(file2)})
            File.Delete(file1)
            File.Delete(file2)
            ' Each picture is listed as its MD5 name, an underscore, its pid and .jpg, each
            ' followed by a bar. The valueUrl entry with no @pid gets 0, and the entry with @pid 8
            ' gets 8.
            Assert.Equal(Md5Name(img) & "_0.jpg|" & Md5Name(img2) & "_8.jpg|", t.Rows(0)("主图说明"))
        End Using
    End Sub

    ' Export
    <Fact>
    Public Sub ExportCheckedRows()
        Using pages As New Pages()
            Dim f As Form1 = NewMain()
            Dim p As 采集 = NewPanel(f)
            Dim t As DataTable = Collect(f, p, Serve(pages, "1", "Hat", "1"), Serve(pages, "2", "Cap", "2"))
            ' Only the first row is checked for export.
            t.Rows(0)("选择") = True
            Dim csv As String = Path.Combine(Path.GetTempPath(), "panel-export.csv")
            File.Delete(csv)
            p.SaveFileDialog1.FileName = csv
            Boxes(Sub() f.导出CSVToolStripButton.PerformClick())
            ' The file is read as UTF-16 and split on CRLF. Its five parts start with "#表格数据", and
            ' the fourth line holds "Hat" in quotes as a tab-separated field.
            Dim lines As String() = File.ReadAllText(csv, Encoding.Unicode).Split({vbCrLf}, StringSplitOptions.None)
            Assert.Equal("#表格数据", lines(0))
            Assert.Equal(5, lines.Length)
            Assert.Contains("""Hat""", lines(3).Split(vbTab))
        End Using
    End Sub

    ' Categories
    <Fact>
    Public Sub LoadCategories()
        Dim f As Form1 = NewMain()
        Dim p As 采集 = NewPanel(f)
        p.TabControl2.SelectedIndex = 2
        p.加载类目Button.PerformClick()
        ' The button stays disabled while categories load; afterwards it is enabled and the
        ' loading label hidden.
        Assert.False(p.加载类目Button.Enabled)
        Pump(Function() p.加载类目Button.Enabled)
        Assert.True(p.加载类目Button.Enabled)
        Assert.False(p.加载类目Label.Visible)
    End Sub

    ' Parse a saved item page
    <Fact>
    Public Sub ParseSavedPage()
        Using pages As New Pages()
            Dim f As Form1 = NewMain()
            Dim p As 采集 = NewPanel(f)
            Dim htm As String = Path.Combine(Path.GetTempPath(), "panel-page.htm")
            File.WriteAllText(htm, "<head><i v='http://item.test/item.htm?id=9'/><y v='http://shop.test'/><col>35</col><n title='Hat'>Shop</n></head>")
            ' From the saved page, the item address, shop address, price, title attribute and
            ' element text are read into the record.
            Dim r As 采集.Record = p.GetHPageInfo_U(htm, String.Empty)
            Assert.Equal({"http://item.test/item.htm?id=9", "http://shop.test", "35", "Hat", "Shop"}, {r.宝贝地址, r.网店地址, r.价格, r.原始宝贝名, r.宝贝名称})
            Dim t As DataTable = Collect(f, p, Serve(pages, "1", "A", "1"))
            t.Rows(0)("选择") = True
            p.openfd采集.FileName = htm
            ' The batch is run on the checked row with the saved page, and the last box it shows
            ' is 采集完毕。.
            Dim seen As List(Of String) = Boxes(Sub() p.btn采集_CJB_BatchCJChoiced.PerformClick())
            Assert.Equal("错误|采集完毕。", seen.Last())
        End Using
    End Sub

    ' Cache settings
    <Fact>
    Public Sub CacheSettings()
        Dim f As Form1 = NewMain()
        Dim p As 采集 = NewPanel(f)
        ' The panel's menu item is placed in Form1's ToolStripSplitButton1 dropdown.
        Assert.Contains(p.ToolStripMenuItem14, f.ToolStripSplitButton1.DropDownItems.Cast(Of ToolStripItem))
        p.ToolStripMenuItem14.SelectedIndex = 1
        ' Index 1 disables ToolStripMenuItem15 and BrowserPath. Index 2 enables both, and
        ' ToolStripMenuItem29 stays unavailable either way.
        Assert.Equal({False, False, False}, {p.ToolStripMenuItem15.Enabled, p.ToolStripMenuItem29.Available, p.BrowserPath.Enabled})
        p.ToolStripMenuItem14.SelectedIndex = 2
        Assert.Equal({True, False, True}, {p.ToolStripMenuItem15.Enabled, p.ToolStripMenuItem29.Available, p.BrowserPath.Enabled})
    End Sub

    ' 可以处理()
    <Fact>
    Public Sub CanProcess()
        Dim p As 采集 = NewPanel(NewMain())
        Dim ok As Boolean
        ' 可以处理 returns True and shows exactly one box.
        Dim seen As List(Of String) = Boxes(Sub() ok = p.可以处理())
        Assert.True(ok)
        Assert.Equal(1, seen.Count)
    End Sub

    ' Status and progress
    <Fact>
    Public Sub StatusAndProgress()
        Using pages As New Pages()
            Dim f As Form1 = NewMain()
            Dim p As 采集 = NewPanel(f)
            ' StateText is set first so that its being emptied shows the run cleared it.
            f.StateText.Text = "x"
            Collect(f, p, Serve(pages, "1", "A", "1"), Serve(pages, "2", "B", "2"), Serve(pages, "3", "C", "3"))
            ' After three served items, progress ends at 3 of 3, and both the progress bar and the
            ' loading indicator are hidden.
            Assert.Equal({3, 3}, {f.Progress.Maximum, f.Progress.Value})
            Assert.Equal(String.Empty, f.StateText.Text)
            Assert.False(f.Progress.Available)
            Assert.False(f.loading.Available)
        End Using
    End Sub

    ' The CM panel (CMCom is raised only by CMWeb's DocumentCompleted, which Mono never fires)
    <Fact>
    Public Sub CMPanelHiddenWithoutCM()
        Dim f As Form1 = NewMain()
        ' HasCM is set before NewPanel, so the panel is built with it False.
        f.HasCM = False
        Dim p As 采集 = NewPanel(f)
        Assert.False(p.CMPanel.Visible)
        Assert.Equal(0, p.CMPanel.Controls.Count)
    End Sub
End Class
