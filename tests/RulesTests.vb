Imports System.Reflection
Imports System.Text
Imports System.Xml

' The rules, branches and error paths the 采集 jobs rest on (the jobs' own tests are elsewhere).
Public Class RulesTests
    ''' <summary>
    ''' Item address prefix; each test appends an id, and the keys given to Pages must match the
    ''' strings passed to Collect exactly for a page to be served.
    ''' </summary>
    Private Const U As String = "http://item.test/item.htm?id="

    ' A collection run in item mode over the addresses with the given ReDoCnt, waited for to its end.
    Private Shared Function Collect(ByVal redo As Byte, ByVal ParamArray urls As String()) As 采集
        Dim f As Form1 = NewMain()
        Dim p As 采集 = NewPanel(f)
        ' ReDoCnt is a shared setting, so the old value is kept and put back in the Finally block;
        ' otherwise a failed assertion inside the run would leave the changed retry count in place
        ' for later tests.
        Dim old As Byte = Global.ralrilio.My.Settings.ReDoCnt
        Global.ralrilio.My.Settings.ReDoCnt = redo
        Try
            PanelKit.Collect(f, p, urls)
        Finally
            Global.ralrilio.My.Settings.ReDoCnt = old
        End Try
        ' The start button reading 定时开始 again is how the helper confirms the run has ended before
        ' the table and list are inspected.
        Assert.Equal("定时开始", f.开始采集ToolStripButton.Text)
        Return p
    End Function

    ''' <summary>
    ''' Looks up the first row whose 宝贝ID equals id and returns the named column as text; an item
    ''' that produced no row yields Nothing, which is what the tests use to show an item was
    ''' dropped.
    ''' </summary>
    Private Shared Function Cell(ByVal p As 采集, ByVal id As String, ByVal col As String) As String
        Dim t As DataTable = CType(p.数据表DataGridView.DataSource, DataTable)
        Dim r As DataRow = t.Rows.Cast(Of DataRow).FirstOrDefault(Function(x) CStr(x("宝贝ID")) = id)
        Return If(r Is Nothing, Nothing, CStr(r(col)))
    End Function

    ''' <summary>
    ''' Image index of each top-level node in the item list, in list order; in these tests 2 marks
    ''' an item that gave a row and 3 one marked failed.
    ''' </summary>
    Private Shared Function Icons(ByVal p As 采集) As Integer()
        Return p.单品列表TreeView.Nodes.Cast(Of TreeNode).Select(Function(n) n.ImageIndex).ToArray()
    End Function

    ''' <summary>
    ''' Price order traced: item 1 has price, so 12.50 wins over tPrice; item 2 has none, so the
    ''' current_price input's value 9.90 is used; item 3 falls to tPrice ' 10.00-20.00 ', giving its
    ''' low end 10.00 without the spaces; item 4 has no price at all, so it gets no row and icon 3.
    ''' </summary>
    <Fact>
    Public Sub CollectItemPriceFallsBackToCurrentPriceThenTPriceLowEndElseDropsTheItem()
        Using pages As New Pages()
            pages.Content(U & "1") = ItemPage("baobeiid:'1'", "price:'12.50'", "tPrice:'1-2'")
            pages.Content(U & "2") = ItemPage("baobeiid:'2'", "h:'<input name=""current_price"" value=""9.90"">'", "tPrice:'1-2'")
            pages.Content(U & "3") = ItemPage("baobeiid:'3'", "tPrice:' 10.00-20.00 '")
            pages.Content(U & "4") = ItemPage("baobeiid:'4'", "title:'x'")
            Dim p As 采集 = Collect(0, U & "1", U & "2", U & "3", U & "4")
            Assert.Equal("12.50", Cell(p, "1", "一口价"))
            Assert.Equal("9.90", Cell(p, "2", "一口价"))
            Assert.Equal("10.00", Cell(p, "3", "一口价"))
            Assert.Null(Cell(p, "4", "一口价"))
            Assert.Equal({2, 2, 2, 3}, Icons(p))
        End Using
    End Sub

    ' No page (404), text that is not JSON, no baobeiid: no row; asked ReDoCnt+1 times, then icon 3.
    <Fact>
    Public Sub ItemsYieldingNoRowAreAskedReDoCntPlusOneTimesThenMarkedFailed()
        ' Item 1 has no content at all, so it is the 404 case. With ReDoCnt 2 each of the three
        ' bad items is fetched 2+1 = 3 times, while the good one is fetched once.
        Using pages As New Pages()
            pages.Content(U & "2") = "not json"
            pages.Content(U & "3") = ItemPage("title:'t'", "price:'1'")
            pages.Content(U & "4") = ItemPage("baobeiid:'4'", "price:'1'")
            Dim p As 采集 = Collect(2, U & "1", U & "2", U & "3", U & "4")
            Assert.Equal({3, 3, 3, 1}, {1, 2, 3, 4}.Select(Function(i) pages.HitCount(U & i)).ToArray())
            Assert.Equal({3, 3, 3, 2}, Icons(p))
            Assert.Equal(1, CType(p.数据表DataGridView.DataSource, DataTable).Rows.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Only one slash is taken from each end: '/Hat/' gives Hat, '//a/b//' gives /a/b/, and an
    ''' empty title is stored as the text null.
    ''' </summary>
    <Fact>
    Public Sub CollectItemTrimsOneSlashEachEndOfTheTitleAndSaysNullForNone()
        Using pages As New Pages()
            pages.Content(U & "1") = ItemPage("baobeiid:'1'", "title:'/Hat/'", "price:'1'")
            pages.Content(U & "2") = ItemPage("baobeiid:'2'", "title:'//a/b//'", "price:'1'")
            pages.Content(U & "3") = ItemPage("baobeiid:'3'", "title:''", "price:'1'")
            Dim p As 采集 = Collect(0, U & "1", U & "2", U & "3")
            Assert.Equal("Hat", Cell(p, "1", "宝贝标题"))
            Assert.Equal("/a/b/", Cell(p, "2", "宝贝标题"))
            Assert.Equal("null", Cell(p, "3", "宝贝标题"))
        End Using
    End Sub

    ' skuProps: names and values paired by position only when their counts agree.
    <Fact>
    Public Sub CollectItemPairsSalePropsOnlyWhenCountsAgree()
        ' Item 1 has two names with one value each, giving value^name/ per property in order, with
        ' the name's slashes stripped (/颜色/ becomes 颜色). Item 2 has one name but two values, so
        ' nothing is paired and the cell is empty, the same as item 3, which has no skuProps.
        Using pages As New Pages()
            pages.Content(U & "1") = ItemPage("baobeiid:'1'", "price:'1'", """skuProps"":[{propertyName:""/颜色/"",values:[{name:""红""}]},{propertyName:""尺码"",values:[{name:""L""}]}]")
            pages.Content(U & "2") = ItemPage("baobeiid:'2'", "price:'1'", """skuProps"":[{propertyName:""色"",values:[{name:""红""},{name:""蓝""}]}]")
            pages.Content(U & "3") = ItemPage("baobeiid:'3'", "price:'1'")
            Dim p As 采集 = Collect(0, U & "1", U & "2", U & "3")
            Assert.Equal("红^颜色/L^尺码/", Cell(p, "1", "销售属性共享"))
            Assert.Equal("", Cell(p, "2", "销售属性共享"))
            Assert.Equal("", Cell(p, "3", "销售属性共享"))
        End Using
    End Sub

    ' prop valueUrl / imgUrl, cut after its extension, named by the lowercase hex MD5 of the cut address.
    <Fact>
    Public Sub CollectItemNamesMainImagesByMd5OfTheCutAddressAndIndex()
        Using pages As New Pages()
            pages.Content(U & "1") = ItemPage("baobeiid:'1'", "price:'1'", "prop:[{'@valueUrl':'http://img.test/a.jpg_60x60.jpg'},{'@x':'1'},{'@imgUrl':'http://img.test/b.png'}]")
            Dim p As 采集 = Collect(0, U & "1")
            Assert.Equal("ac1a44de0a238e0ed1d5e023814d0eab_0.jpg|5f54c484cf957c87edcf51229485892e_2.jpg|", Cell(p, "1", "主图说明"))
            Assert.Equal("items/images/items/images/", Cell(p, "1", "主图路径"))
        End Using
    End Sub

    ' 导出数据: checked rows only; listed columns quoted with "" doubled; parts copied only from inside Downs.
    <Fact>
    Public Sub ExportWritesCheckedRowsQuotesListedColumnsAndCopiesNoPartFromOutsideDowns()
        ' esc is a relative name that climbs out of Downs with ..; its file is written next to
        ' Downs so the export can be shown not to copy it.
        Using pages As New Pages()
            pages.Content(U & "1") = ItemPage("baobeiid:'1'", "title:'say ""hi""'", "price:'1'")
            pages.Content(U & "2") = ItemPage("baobeiid:'2'", "price:'2'")
            Dim p As 采集 = Collect(0, U & "1", U & "2")
            Dim t As DataTable = CType(p.数据表DataGridView.DataSource, DataTable)
            Dim downs As String = Application.StartupPath & "\Downs\"
            Dim esc As String = ".." & Path.DirectorySeparatorChar & "x" & Guid.NewGuid().ToString("N")
            Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(dir)
            Directory.CreateDirectory(Application.StartupPath & "\Downs")
            Directory.CreateDirectory(Path.GetDirectoryName(downs & esc))
            File.WriteAllText(downs & "ok.txt", "ok")
            File.WriteAllText(downs & esc, "outside")
            Try
                ' Only row 0 is checked, so exactly one data row is expected in the output.
                t.Rows(0)("选择") = True
                t.Rows(0)("卖家店铺") = "s""1"
                t.Rows(0)("压缩包分卷列表") = "ok.txt," & esc
                ' The save dialog's file name is preset, so the export writes to o.csv in the
                ' temporary folder; parts are copied into a sibling folder named o, after the file
                ' name without its extension.
                p.SaveFileDialog1.FileName = Path.Combine(dir, "o.csv")
                Boxes(Sub() 主窗体.导出CSVToolStripButton.PerformClick())
                ' The file is read as UTF-16 and split on CRLF: a header line, two further lines,
                ' one data row at index 3 and an empty string after the final CRLF make five
                ' entries.
                Dim lines As String() = Split(File.ReadAllText(Path.Combine(dir, "o.csv"), Encoding.Unicode), vbCrLf)
                Assert.Equal(5, lines.Length)
                Assert.Equal("#表格数据", lines(0))
                ' The id and title columns are quoted, with the title's inner quotes doubled,
                ' while the seller column keeps its raw quote unescaped.
                Assert.Equal({"""1""", "s""1", """say """"hi""""""", "off"}, lines(3).Split(CChar(vbTab)).Take(4).ToArray())
                Assert.Equal("", lines(4))
                Assert.Equal("ok", File.ReadAllText(dir & "\o\ok.txt"))
                Assert.False(File.Exists(dir & "\o\" & esc))
            Finally
                ' Cleanup runs even when an assertion fails, so the file outside Downs and the
                ' copied part do not linger.
                File.Delete(downs & esc)
                File.Delete(downs & "ok.txt")
                File.Delete(dir & "\o\ok.txt")
                If Directory.Exists(dir & "\o") Then Directory.Delete(dir & "\o", True)
                Directory.Delete(dir, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AddButtonsCompleteCutAndDeduplicateAddressesAndRefuseInvalidOnes()
        Dim p As 采集 = NewPanel(NewMain())
        ' Types into the given box, clicks the button, and returns what Boxes collected; the
        ' assertions expect an empty list when no message was raised.
        Dim add As Func(Of Button, TextBox, String, List(Of String)) = Function(b, tb, s)
                                                                           tb.Text = s
                                                                           Return Boxes(Sub() b.PerformClick())
                                                                       End Function
        For Each s As String In {" a.b ", "shop.test:81/x?y=1", "http://shop.test:81/z", "   "}
            Assert.Empty(add(p.添加店铺Button, p.店铺地址TextBox, s))
        Next
        Assert.Equal({"http://a.b", "http://shop.test:81"}, Texts(p.店铺列表TreeView))
        Assert.Equal({"错误的网址|请输入有效的网址"}, add(p.添加店铺Button, p.店铺地址TextBox, "http://a b"))
        Assert.Equal(2, p.店铺列表TreeView.Nodes.Count)
        ' Index 1 is the item tab; the item buttons are exercised with it selected.
        p.TabControl2.SelectedIndex = 1
        ' Item addresses keep their path and query; after completion the second entry equals the
        ' first and is not added again, and the box is cleared after a successful add.
        Assert.Empty(add(p.添加单品Button, p.单品地址TextBox, "item.test/item.htm?id=9"))
        Assert.Equal("", p.单品地址TextBox.Text)
        Assert.Empty(add(p.添加单品Button, p.单品地址TextBox, "http://item.test/item.htm?id=9"))
        Assert.Equal({"错误的网址|请输入有效的网址"}, add(p.添加单品Button, p.单品地址TextBox, "http://a b"))
        Assert.Equal({"http://item.test/item.htm?id=9"}, Texts(p.单品列表TreeView))
    End Sub

    ' Dropped text is split on CR; bad lines are skipped silently; the shop list keeps hosts; only .txt files are read.
    <Fact>
    Public Sub DroppedLinesAndTxtFilesAddValidAddressesWithShopsCutToHost()
        Dim p As 采集 = NewPanel(NewMain())
        p.TabControl2.SelectedIndex = 1
        ' Raises OnDragDrop directly with a Copy effect, so no real drag is needed.
        Dim drop As Action(Of TreeView, DataObject) = Sub(tv, d) Events.Raise(tv, "OnDragDrop", New DragEventArgs(d, 0, 1, 1, DragDropEffects.Copy, DragDropEffects.Copy))
        Dim text As String = "a.test/x" & vbCrLf & "b.test:82/y?z" & vbCr & " " & vbCr & "http://a b" & vbCr & "a.test/x"
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' The .txt list is written as UTF-16; a.test/2 cuts to the host a.test, already present in
        ' the shop list, and the .csv file is never read, so e.test is absent.
        File.WriteAllText(Path.Combine(dir, "l.txt"), "c.test/1" & vbCrLf & "a.test/2", Encoding.Unicode)
        File.WriteAllText(Path.Combine(dir, "l.csv"), "e.test/3")
        Assert.Empty(Boxes(Sub()
                               drop(p.店铺列表TreeView, New DataObject(DataFormats.Text, text))
                               drop(p.单品列表TreeView, New DataObject(DataFormats.Text, text))
                               drop(p.店铺列表TreeView, New DataObject(DataFormats.FileDrop, {Path.Combine(dir, "l.csv"), Path.Combine(dir, "l.txt")}))
                           End Sub))
        Assert.Equal({"http://a.test", "http://b.test:82", "http://c.test"}, Texts(p.店铺列表TreeView))
        Assert.Equal({"http://a.test/x", "http://b.test:82/y?z"}, Texts(p.单品列表TreeView))
        Directory.Delete(dir, True)
    End Sub

    ' ShowFrontContextMenu: 移除选择, 转到链接, 重试采集此链接, 重试所有失败链接 as 1/0.
    <Fact>
    Public Sub ListMenuEnablesItemsBySelectionRootAndFailedIcon()
        Dim p As 采集 = NewPanel(NewMain())
        Dim m As ContextMenuStrip = p.ContextMenuStrip1
        ' Selects n, opens the menu by right click and closes it again, then reads the four items'
        ' Enabled flags as a string of 1 and 0.
        Dim state As Func(Of TreeView, TreeNode, String) = Function(tv, n)
                                                               tv.SelectedNode = n
                                                               RightClick(tv)
                                                               m.Close()
                                                               Return String.Concat({p.移除选择RToolStripMenuItem, p.转到链接TToolStripMenuItem, p.重试采集此链接CToolStripMenuItem, p.重试所有失败链接SToolStripMenuItem}.Select(Function(i) If(i.Enabled, 1, 0)))
                                                           End Function
        ' In the shop list both nodes carry icon 3, yet the root gives 1101 and the child 1010:
        ' retrying this link is offered for the child only, and retrying all failed links for the
        ' root only.
        Dim root As TreeNode = p.店铺列表TreeView.Nodes.Add("http://s.test")
        Dim child As TreeNode = root.Nodes.Add("http://s.test/1")
        root.ImageIndex = 3
        child.ImageIndex = 3
        Assert.StartsWith("000", state(p.店铺列表TreeView, Nothing))
        Assert.Equal("1101", state(p.店铺列表TreeView, root))
        Assert.Equal("1010", state(p.店铺列表TreeView, child))
        p.TabControl2.SelectedIndex = 1
        Dim item As TreeNode = p.单品列表TreeView.Nodes.Add("http://i.test/1")
        ' In the item list icon 2 gives 1101 and icon 3 adds the third flag, giving 1111.
        item.ImageIndex = 2
        Assert.Equal("1101", state(p.单品列表TreeView, item))
        item.ImageIndex = 3
        Assert.Equal("1111", state(p.单品列表TreeView, item))
        Assert.StartsWith("000", state(p.单品列表TreeView, Nothing))
    End Sub

    <Fact>
    Public Sub GetHPageInfoReadsBothPageShapesWithPriceFallbacksAndNeedsAnItemAddress()
        Dim p As 采集 = NewPanel(NewMain())
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        ' Each snippet is written to its own .htm file, because GetHPageInfo_U reads from a path.
        Dim parse As Func(Of String, 采集.Record) = Function(xml)
                                                      Dim f As String = Path.Combine(dir, Guid.NewGuid().ToString("N") & ".htm")
                                                      File.WriteAllText(f, xml)
                                                      Return p.GetHPageInfo_U(f, String.Empty)
                                                  End Function
        ' Head shape traced: the i address is trimmed, and y fills both the shop and 采集 fields; h
        ' is cut after its first picture extension (a.gif_1.jpg?x gives a.gif), col 35.00y gives
        ' 35, and n supplies the title attribute and its own text.
        Dim a As 采集.Record = parse("<head><i v=' http://i.test/?id=7 '/><y v='http://s.test'/><h v='http://g.test/a.gif_1.jpg?x'/><col>35.00y</col><n title='Hat'>Shop</n></head>")
        Assert.Equal({"http://i.test/?id=7", "http://s.test", "http://s.test", "http://i.test/?id=7", "http://g.test/a.gif", "35", "Hat", "Shop"},
                     {a.宝贝地址, a.网店地址, a.采集, a.原始网店地址, a.详情地址, a.价格, a.原始宝贝名, a.宝贝名称})
        ' Page shape traced: 宝贝地址 is only the id value 123 after &amp; is decoded; ecityid=88 in
        ' the text fills the shop and 采集 fields; data-clk is cut after .png, and 3y.5 gives 3.
        Dim b As 采集.Record = parse("<html><input id='mainframeurl' value='http://i.test/?id=123&amp;x=1'/><p>ecityid=88</p><div><div class='fixedprice'><div data-clk='http://g.test/b.png?2'/></div></div><em class='tb-rmb-num'>3y.5</em><a class='shop-name' title='Cap'><b>Store</b></a></html>")
        Assert.Equal({"123", "88", "88", "http://g.test/b.png", "3", "Cap", "Store"}, {b.宝贝地址, b.网店地址, b.采集, b.详情地址, b.价格, b.原始宝贝名, b.宝贝名称})
        Assert.Equal("35.00", parse("<head><i v='u'/><col>35.00</col></head>").价格)
        ' no dot in the price; a detail address with a .png and no .jpg, or with no picture
        Dim c As 采集.Record = parse("<head><i v='u'/><h v='http://g.test/c.png'/><col>12y</col></head>")
        Assert.Equal({"12", "http://g.test/c.png"}, {c.价格, c.详情地址})
        Dim d As 采集.Record = parse("<html><input id='mainframeurl' value='?id=5'/><div><div class='fixedprice'><div data-clk='http://g.test/d?2'/></div></div><em class='tb-rmb-num'>7y</em></html>")
        Assert.Equal({"7", "http://g.test/d?2"}, {d.价格, d.详情地址})
        ' A blank item address, or one with no id parameter, gives Nothing rather than a record.
        Assert.Null(parse("<head><i v=' '/><col>1</col></head>"))
        Assert.Null(parse("<html><input id='mainframeurl' value='http://i.test/?x=1'/></html>"))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub JsonToXmlReadsLooseJsonUnderJsonRootAndGivesNothingForBadText()
        ' Loose JSON with bare keys and single quotes is read under a json root; '@id' becomes an
        ' attribute, '#text' becomes the element's text, and the array l becomes two repeated l
        ' elements.
        Dim d As XmlDocument = JsonToXml("{a:1,'b':'x y',c:{'@id':'7','#text':'t'},l:[1,2]}")
        Assert.Equal({"1", "x y", "t"}, {"a", "b", "c"}.Select(Function(n) d.SelectSingleNode("/json/" & n).InnerText).ToArray())
        Assert.Equal("7", d.SelectSingleNode("/json/c/@id").Value)
        Assert.Equal(2, d.SelectNodes("/json/l").Count)
        Assert.Null(JsonToXml("not json"))
        Assert.Null(JsonToXml("{a:"))
    End Sub

    <Fact>
    Public Sub Json对象GivesHashtablesArrayListsAndValuesAndThrowsOnBadText()
        ' Integers come back as Long, so 1L is expected; objects become Hashtables and arrays
        ' ArrayLists, a null value keeps its key with Nothing, and a top-level [] gives an
        ' ArrayList.
        Dim h As Hashtable = New Json对象("{a:[1,'x',{b:true}],c:null}").序列化()
        Dim a As ArrayList = h("a")
        Assert.Equal(New Object() {1L, "x"}, a.GetRange(0, 2).ToArray())
        Assert.True(CType(a(2), Hashtable)("b"))
        Assert.True(h.ContainsKey("c") AndAlso h("c") Is Nothing)
        Assert.IsType(Of ArrayList)(New Json对象("[]").序列化())
        Assert.ThrowsAny(Of Exception)(Function() New Json对象("{a:").序列化())
    End Sub
End Class
