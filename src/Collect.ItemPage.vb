' Collects one product listing into a new DataTable row and downloads its images in the
' background. CollectItem fetches the item page through HttpHelper, turns the reply into XML with
' JsonToXml, and fills the row from XPath queries and regex matches over the raw text, falling
' back through several sources for the shop link, price and images. Each image URL is keyed by the
' lowercase hex MD5 of the URL, grouped into dictionaries and appended to imageQueue.
' DownloadNextImages then drains that queue with one WebClient per image, writing under imgs\items
' beside the executable. AddRow moves a finished row onto the UI thread, and the remaining
' handlers drive the check column, row numbers and collect limit.
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

Partial Public NotInheritable Class 采集
    Inherits UserControl

#Region " 采集页面 "
    ''' <summary>
    ''' Filled by CollectItem, one dictionary per image group, and consumed front first by
    ''' DownloadNextImages, which removes each group after starting its downloads.
    ''' </summary>
    Private imageQueue As List(Of Dictionary(Of String, String)) 'key 图片文件名 value 图片URL
    ''' <summary>
    ''' Matched against the shop page text in order; the first name contained in that text wins.
    ''' </summary>
    Private shopkeeperNames As List(Of String)
    ''' <summary>
    ''' Kept equal to the progress bar maximum by the numeric control's handler.
    ''' </summary>
    Private maxCount As Integer
    ''' <summary>
    ''' Flipped by each click on the header of column 0 and then written to every row's check cell.
    ''' </summary>
    Private selectAll As Boolean
    ''' <summary>
    ''' Re-entry guard: while set, a call to DownloadNextImages returns without touching the queue.
    ''' </summary>
    Private downloading As Boolean

    ''' <summary>
    ''' A non-null info takes priority over url; url may be a bare numeric id or a URL containing
    ''' id=. Returns Nothing when there is no url, the page is empty, JSON conversion fails, the id
    ''' node is missing without info, or no price can be found. Null hasher or http get fresh
    ''' instances. As a side effect it enqueues image groups and starts their downloads.
    ''' </summary>
    Private Function CollectItem(ByVal url As String, ByVal table As DataTable, ByVal info As Hashtable, ByVal hasher As MD5CryptoServiceProvider, ByVal http As HttpHelper) As DataRow
        If hasher Is Nothing Then hasher = New MD5CryptoServiceProvider
        If http Is Nothing Then http = New HttpHelper
        Dim page As String = String.Empty
        Dim itemId As String = String.Empty
        If Not info Is Nothing Then
            url = info("淘宝地址")
            itemId = info("宝贝ID")
        Else
            If Not url Is Nothing Then
                ' A numeric argument such as "12345" becomes the id and is appended to the fixed
                ' item URL; otherwise the id is read from "id=", so "...?id=678&x=1" gives "678",
                ' and no match gives an empty id.
                If IsNumeric(url) Then
                    itemId = url
                    url = "http://item.taobao.com/item.htm?id=" & url
                Else
                    itemId = Regex.Match(url, "id=(\d+)").Groups(1).Value
                End If
            Else
                Return Nothing
            End If
        End If
        page = http.GetPage(url, "soooooooooong")
        ' An empty reply leaves nothing to parse, so the item is skipped before any row is
        ' created.
        If page.Length = 0 Then Return Nothing
        Dim doc As XmlDocument = JsonToXml(page)
        ' Every XPath below is rooted at /json, the element produced by JsonToXml; Nothing means
        ' the reply could not be converted.
        If doc Is Nothing Then Return Nothing
        Dim row As DataRow = table.NewRow
        With row
            .Item("选择") = False
            If Not info Is Nothing Then
                .Item("宝贝ID") = info("宝贝ID")
            Else
                ' Without info the id must come from the page itself, and a page without it yields
                ' no row.
                Dim idNode As XmlNode = doc.SelectSingleNode("/json/baobeiid")
                If Not idNode Is Nothing Then
                    .Item("宝贝ID") = idNode.InnerText.Trim
                Else
                    Return Nothing
                End If
            End If
            ' Shop link order: the href attribute of jumpLink, then its url attribute, then the
            ' varShopUrl assignment in the raw page; if that regex fails the link is stored as an
            ' empty string.
            Dim jumpNode As XmlNode = doc.SelectSingleNode("/json/shopInfo/jumpLink")
            Dim shopUrl As String = String.Empty
            If Not jumpNode Is Nothing Then
                If Not jumpNode.Attributes("href") Is Nothing Then
                    shopUrl = jumpNode.Attributes("href").Value
                Else
                    shopUrl = jumpNode.Attributes("url").Value
                End If
            Else
                shopUrl = Regex.Match(page, "varShopUrl='(.+)';").Groups(1).Value
            End If
            .Item("卖家店铺") = shopUrl
            ' The greedy match runs to the last quote on that line. One leading and one trailing
            ' slash are removed, so "/abc/" becomes "abc"; a missing title is stored as the
            ' literal text "null".
            Dim title As String = Regex.Match(page, "title:'(.+)'").Groups(1).Value
            If title.Length = 0 Then
                title = "null"
            Else
                If title.Substring(0, 1) = "/" Then
                    title = title.Substring(1)
                End If
                If title.Substring(title.Length - 1, 1) = "/" Then
                    title = title.Substring(0, title.Length - 1)
                End If
            End If
            .Item("宝贝标题") = title
            .Item("宝贝类型") = "off"
            ' The shop page span is matched lazily, and the first shopkeeper name found inside it
            ' is split off: span text "abcxyz" with name "abc" gives "abc" and "xyz". If the page
            ' is non-empty but no name matches, both columns stay unset.
            Dim shopInfoUrl As String = "http://shop.taobao.com/shopinfo.htm?id=" & itemId
            Dim shopPage As String = GetWebPage(shopInfoUrl, Nothing, Nothing, Nothing, True, False, Nothing)
            If shopPage.Length > 0 Then
                title = Regex.Match(shopPage, "<span class='norm'>(.+?)</span>").Groups(1).Value
                For i1 As Integer = 0 To shopkeeperNames.Count - 1
                    If title.Contains(shopkeeperNames.Item(i1)) Then
                        .Item("掌柜旺旺") = shopkeeperNames.Item(i1)
                        .Item("跟踪客服") = title.Replace(shopkeeperNames.Item(i1), String.Empty)
                        Exit For
                    End If
                Next
            Else
                .Item("掌柜旺旺") = String.Empty
                .Item("跟踪客服") = String.Empty
            End If
            .Item("后台类目") = "off"
            ' Price sources in order: info, the price:'...' text, the current_price input (digits,
            ' spaces, dots and hyphens only), then tPrice cut at its first hyphen, so "12.50 -
            ' 30.00" gives "12.50". If every source fails, no row is returned.
            If Not info Is Nothing Then
                .Item("一口价") = info("一口价")
            Else
                Dim price As String = Regex.Match(page, "price:'(.+)'").Groups(1).Value
                If price.Length > 0 Then
                    .Item("一口价") = price
                Else
                    price = Regex.Match(page, "name=""current_price"" value=""([\d\s.-]+)""").Groups(1).Value
                    If price.Length > 0 Then
                        .Item("一口价") = price
                    Else
                        Dim priceNode As XmlNode = doc.SelectSingleNode("/json/tPrice")
                        If Not priceNode Is Nothing Then
                            .Item("一口价") = priceNode.InnerText.Trim.Split("-"c)(0).Trim
                        Else
                            Return Nothing
                        End If
                    End If
                End If
            End If
            ' Fixed values assigned identically to every collected row.
            .Item("秒杀价") = String.Empty
            .Item("时间安排") = "放入仓库"
            .Item("安排备注") = "正常安排"
            .Item("及时下架") = "on"
            .Item("上下架时间") = "on"
            .Item("放入仓库") = "on"
            .Item("有效期") = "on"
            .Item("新-旧") = "on"
            .Item("闪电发货") = "on"
            .Item("橱窗推荐") = "off"
            .Item("加入会员打折") = "on"
            .Item("有无发票") = String.Empty
            ' The description URL comes from imgs:'...' or else from imgs:{middle:'...'}. The
            ' reply has its "coverCallback(" prefix removed and its last three characters cut; the
            ' length check keeps Substring off an empty reply.
            Dim imgsMatch As Match = Regex.Match(page, "imgs:'(.+?)'")
            Dim desc As String = String.Empty
            If imgsMatch.Value.Length > 0 Then
                desc = GetWebPage(imgsMatch.Groups(1).Value.Trim, Nothing, Nothing, Nothing, True, False, Nothing)
                desc = desc.Replace("coverCallback(", String.Empty)
                If desc.Length > 0 Then
                    desc = desc.Substring(0, desc.Length - 3)
                End If
            Else
                imgsMatch = Regex.Match(page, "imgs:\{middle:'(.+?)'\}")
                desc = GetWebPage(imgsMatch.Groups(1).Value.Trim, Nothing, Nothing, Nothing, True, False, Nothing)
                desc = desc.Replace("coverCallback(", String.Empty)
                If desc.Length > 0 Then
                    desc = desc.Substring(0, desc.Length - 3)
                End If
            End If
            ' Every quoted string that starts with offerImgList is treated as a description image
            ' URL.
            Dim descImages As MatchCollection = Regex.Matches(desc, """(offerImgList.+?)""")
            Dim descImageUrls As New Dictionary(Of String, String)
            Dim descLocal As String = desc
            Dim descFiles As New List(Of String)
            For Each m As Match In descImages
                ' Switch returns the value paired with the first true condition; this pattern
                ' defines only group 1, and higher group numbers read as empty values.
                Dim imgUrl As String = Interaction.Switch(m.Groups(1).Value.Length > 0, m.Groups(1).Value,
                                              m.Groups(2).Value.Length > 0, m.Groups(2).Value,
                                              m.Groups(3).Value.Length > 0, m.Groups(3).Value,
                                              m.Groups(4).Value.Length > 0, m.Groups(4).Value)
                If imgUrl Is Nothing Then Continue For
                Dim ext As String = Path.GetExtension(imgUrl)
                ' MD5 of the URL's UTF-8 bytes as 32 lowercase hex digits, so the same URL always
                ' maps to the same local file name and repeats collapse to one download.
                Dim hash As String = BitConverter.ToString(hasher.ComputeHash(Encoding.UTF8.GetBytes(imgUrl))).Replace("-", String.Empty).ToLower
                If Not descImageUrls.ContainsKey(hash) Then descImageUrls.Add(hash, imgUrl)
                ' The local copy of the description points each image at images/items/<hash><ext>;
                ' descFiles keeps one entry per occurrence, duplicates included, joined with "/".
                descLocal = descLocal.Replace(imgUrl, "images/items/" & hash & ext)
                descFiles.Add(hash & ext)
            Next
            ' Only non-empty groups are queued, so the downloader never receives an empty
            ' dictionary.
            If descImageUrls.Count > 0 Then Me.imageQueue.Add(descImageUrls)
            .Item("描述内容") = desc
            .Item("描述图路径") = descLocal
            .Item("描述图文件名") = Join(descFiles.ToArray, "/")
            ' Each attributed child gives one or more "name￥value" entries. The name is the child
            ' text without spaces, cut before the first ￥, or else before the first "(", so "Red
            ' (big)" gives "Red". Names listed in 可用属性 have their title split on spaces, so "S M
            ' L" gives three entries; other titles become one value with spaces removed, such as
            ' "SML".
            Dim picNode As XmlNode = doc.SelectSingleNode("/json/productPic")
            If Not picNode Is Nothing Then
                Dim colors As New List(Of String)
                For Each child As XmlNode In picNode.ChildNodes
                    If child.Attributes Is Nothing Then Continue For
                    Dim propName As String = child.InnerText.Trim.Replace(" ", String.Empty)
                    If propName.IndexOf("￥") >= 0 Then
                        propName = propName.Substring(0, propName.IndexOf("￥"))
                    ElseIf propName.IndexOf("(") >= 0 Then
                        propName = propName.Substring(0, propName.IndexOf("("))
                    End If
                    Dim isMulti As Boolean = 可用属性.Contains(propName)
                    Dim hasSpace As Boolean = child.Attributes("title").Value.Contains(" ")
                    Dim parts() As String = Split(child.Attributes("title").Value, " ", , CompareMethod.Binary)
                    ' IIf evaluates both branches, so both splits run whichever one is chosen.
                    Dim splitValues As Object = IIf(hasSpace, parts, child.Attributes("title").Value.Split(" "c))
                    Dim values() As String = IIf(isMulti, splitValues, New String() {child.Attributes("title").Value.Replace(" ", String.Empty)})
                    For i1 As Integer = 0 To UBound(values)
                        If values(i1).Trim.Length = 0 Then Continue For
                        colors.Add(propName & "￥" & values(i1).Trim)
                    Next
                Next
                ' The joined entries are encoded with ConvertString and "+" is escaped as %2B so
                ' it survives the form post; the decoded reply goes into 产品图片, while 颜色图片 keeps
                ' the raw joined list.
                Dim uploadResult As String = GetWebPage("http://pPic.Taobao.com/UpLoadPic.php", Nothing, Nothing, Nothing, False, True, "type=addProp_2&filetypes=jpg|jpeg|gif|png|JPG|JPEG&fp=" & 主窗体.Client.ConvertString(Join(colors.ToArray, "|")).Replace("+", "%2B"))
                uploadResult = 主窗体.Client.DeConvertString(uploadResult)
                .Item("产品图片") = uploadResult
                .Item("颜色图片") = Join(colors.ToArray, "|")
            End If
            .Item("付款方式拍下减库存") = "on"
            .Item("付款方式款到发货") = "on"
            .Item("其它") = String.Empty
            .Item("标准物流运费承担") = "买家全承担"
            .Item("重量选项") = "on"
            ' Main images come from prop nodes with a valueUrl or imgUrl attribute, or, when there
            ' are no prop nodes, from their linkedPropValueItem children.
            Dim props As XmlNodeList = doc.SelectNodes("/json/prop")
            Dim mainImages As New Dictionary(Of String, String)
            Dim mainNames As String = String.Empty
            Dim mainPaths As String = String.Empty
            If props.Count > 0 Then
                For i1 As Integer = 0 To props.Count - 1
                    Dim urlAttr As XmlAttribute = props.Item(i1).Attributes("valueUrl")
                    If (urlAttr Is Nothing) Then
                        urlAttr = props.Item(i1).Attributes("imgUrl")
                        If (urlAttr Is Nothing) Then
                            Continue For
                        End If
                    End If
                    Dim imgUrl As String = urlAttr.Value
                    ' Cuts the URL just after the first occurrence of its final extension:
                    ' "a.jpg_60x60.jpg" has extension ".jpg", first found at index 1, giving
                    ' "a.jpg".
                    imgUrl = imgUrl.Substring(0, imgUrl.IndexOf(Path.GetExtension(imgUrl)) + Path.GetExtension(imgUrl).Length)
                    Dim hash As String = BitConverter.ToString(hasher.ComputeHash(Encoding.UTF8.GetBytes(imgUrl))).Replace("-", String.Empty).ToLower
                    If Not mainImages.ContainsKey(hash) Then mainImages.Add(hash, imgUrl)
                    ' Each node adds one "<hash>_<index>.jpg|" name and one path segment, so both
                    ' strings grow by the same count even when hashes repeat.
                    mainNames &= hash & "_" & i1 & ".jpg|"
                    mainPaths &= "items/images/"
                Next
            Else
                props = doc.SelectNodes("/json/prop/linkedPropValueItem")
                For i1 As Integer = 0 To props.Count - 1
                    Dim imgUrl As String = props.Item(i1).Attributes("imgUrl").Value
                    imgUrl = imgUrl.Substring(0, imgUrl.IndexOf(Path.GetExtension(imgUrl)) + Path.GetExtension(imgUrl).Length)
                    Dim hash As String = BitConverter.ToString(hasher.ComputeHash(Encoding.UTF8.GetBytes(imgUrl))).Replace("-", String.Empty).ToLower
                    If Not mainImages.ContainsKey(hash) Then mainImages.Add(hash, imgUrl)
                    mainNames &= hash & "_" & i1 & ".jpg|"
                    mainPaths &= "items/images/"
                Next
            End If
            If mainImages.Count > 0 Then Me.imageQueue.Add(mainImages)
            ' Re-queried because the branch above may have replaced props with the linked items.
            props = doc.SelectNodes("/json/prop")
            Dim afterSale As New List(Of String)
            If props.Count > 0 Then
                Dim propImages As New Dictionary(Of String, String)
                ' Nodes without children are skipped. A first child with an img attribute adds its
                ' image and "pid￥title"; otherwise "pid￥" plus the first child's trimmed text goes
                ' into the after-sale list.
                For Each prop As XmlNode In props
                    If prop.ChildNodes.Count > 0 Then
                        If Not prop.ChildNodes(0).Attributes("img") Is Nothing Then
                            Dim imgUrl As String = prop.ChildNodes(0).Attributes("img").Value
                            ' Drops the trailing size part. For example, "x.jpg_60x60.jpg"
                            ' becomes "x.jpg"; a URL that does not end this way is kept.
                            imgUrl = Regex.Replace(imgUrl, "_\d{2,3}x\d{2,3}\.jpg$", String.Empty)
                            imgUrl = imgUrl.Substring(0, imgUrl.IndexOf(Path.GetExtension(imgUrl)) + Path.GetExtension(imgUrl).Length)
                            Dim hash As String = BitConverter.ToString(hasher.ComputeHash(Encoding.UTF8.GetBytes(imgUrl))).Replace("-", String.Empty).ToLower
                            If Not propImages.ContainsKey(hash) Then propImages.Add(hash, imgUrl)
                            mainNames &= hash & "_" & prop.Attributes("pid").Value & ".jpg|"
                            mainPaths &= "items/images/"
                            afterSale.Add(prop.Attributes("pid").Value & "￥" & prop.Attributes("title").Value)
                        Else
                            afterSale.Add(prop.Attributes("pid").Value & "￥" & prop.FirstChild.InnerText.Trim)
                        End If
                    End If
                Next
                If propImages.Count > 0 Then
                    Me.imageQueue.Add(propImages)
                End If
            Else
                ' Same handling as the prop branch, applied to the linked value items when no prop
                ' nodes exist.
                props = doc.SelectNodes("/json/prop/linkedPropValueItem")
                Dim linkedImages As New Dictionary(Of String, String)
                For Each prop As XmlNode In props
                    If prop.ChildNodes.Count > 0 Then
                        If Not prop.ChildNodes(0).Attributes("img") Is Nothing Then
                            Dim imgUrl As String = prop.ChildNodes(0).Attributes("img").Value
                            imgUrl = Regex.Replace(imgUrl, "_\d{2,3}x\d{2,3}\.jpg$", String.Empty)
                            imgUrl = imgUrl.Substring(0, imgUrl.IndexOf(Path.GetExtension(imgUrl)) + Path.GetExtension(imgUrl).Length)
                            Dim hash As String = BitConverter.ToString(hasher.ComputeHash(Encoding.UTF8.GetBytes(imgUrl))).Replace("-", String.Empty).ToLower
                            If Not linkedImages.ContainsKey(hash) Then linkedImages.Add(hash, imgUrl)
                            mainNames &= hash & "_" & prop.Attributes("pid").Value & ".jpg|"
                            mainPaths &= "items/images/"
                            afterSale.Add(prop.Attributes("pid").Value & "￥" & prop.Attributes("title").Value)
                        Else
                            afterSale.Add(prop.Attributes("pid").Value & "￥" & prop.FirstChild.InnerText.Trim)
                        End If
                    End If
                Next
                If linkedImages.Count > 0 Then
                    Me.imageQueue.Add(linkedImages)
                End If
            End If
            ' Runs after all of this item's groups are queued, so one call dispatches them all.
            Call DownloadNextImages()
            .Item("主图说明") = mainNames
            .Item("主图路径") = mainPaths
            .Item("宝贝数量") = String.Empty
            Dim saleProps As New List(Of String)
            ' Names and values are paired by position only when their counts match; value i and
            ' property i become "value^property", with one slash trimmed from each end of the
            ' property name.
            Dim skuText As String = Regex.Match(page, """skuProps"":\[(.+)\]}").Value
            If Not skuText Is Nothing AndAlso skuText.Length > 0 Then
                Dim propNames As MatchCollection = Regex.Matches(skuText, "propertyName:""(.+?)"",values")
                If propNames.Count > 0 Then
                    Dim valueNames As MatchCollection = Regex.Matches(skuText, "name:""(.+?)""")
                    If valueNames.Count = propNames.Count Then
                        For i1 As Integer = 0 To propNames.Count - 1
                            Dim propName As String = propNames.Item(i1).Groups(1).Value
                            If propName.Substring(0, 1) = "/" Then
                                propName = propName.Substring(1)
                            End If
                            If propName.Substring(propName.Length - 1, 1) = "/" Then
                                propName = propName.Substring(0, propName.Length - 1)
                            End If
                            saleProps.Add(valueNames.Item(i1).Groups(1).Value & "^" & propName)
                        Next
                    End If
                End If
            End If
            ' Entries are joined with "/" and given a trailing slash, so ["a^b","c^d"] becomes
            ' "a^b/c^d/". A lone "/" left by an empty list is cleared to an empty string.
            .Item("销售属性共享") = Join(saleProps.ToArray, "/") & "/"
            .Item("销售属性共享") = .Item("销售属性共享").ToString.Replace("///", "/")
            If .Item("销售属性共享") = "/" Then
                .Item("销售属性共享") = String.Empty
            End If
            .Item("以下特性商城不认可") = String.Empty
            .Item("类目属性") = String.Empty
            .Item("品牌") = String.Empty
            .Item("售后2") = Join(afterSale.ToArray, "/")
            .Item("退换货承诺") = "on"
            .Item("物流时效跟不上") = "on"
            .Item("物流突发疫情") = "on"
            .Item("物流体积约为标准体积") = "off"
            .Item("买家上传照片") = String.Empty
            .Item("质量处罚") = "off"
            .Item("信誉退货") = "manZu"
            .Item("保证五个七天退换") = "manZu"
            .Item("描述不符处罚") = String.Empty
            .Item("不合理要求") = String.Empty
            .Item("运费处罚") = "on"
            .Item("纠纷处理") = "null"
            .Item("DSR低于所在分组平均值") = String.Empty
            .Item("保存时校对宝贝属性") = "on"
            .Item("特色功能") = String.Empty
            .Item("宝贝属性") = String.Empty
            .Item("展会信息") = "on"
            .Item("物流费用计算方式") = String.Empty
            .Item("物流费用") = String.Empty
            .Item("钻石展位") = String.Empty
            .Item("旺铺推荐版位") = "///"
            .Item("宝贝卖点") = "off"
        End With
        Return row
    End Function

    ''' <summary>
    ''' Callable from worker threads: off the UI thread it re-invokes itself through the control,
    ''' then adds the row to the grid's bound table. A DataRow can only be added to the table that
    ''' created it, so the row must come from that table's NewRow.
    ''' </summary>
    Private Sub AddRow(ByVal row As DataRow)
        If InvokeRequired Then
            Invoke(New DataRowCallback(AddressOf AddRow), row)
        Else
            CType(数据表DataGridView.DataSource, DataTable).Rows.Add(row)
        End If
    End Sub

    ''' <summary>
    ''' 启动下载所有宝贝图片
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DownloadNextImages()
        ' Creates the image folder, starts the front group, removes it, clears the flag and
        ' recurses until the queue is empty. Downloads are asynchronous, so this only dispatches
        ' them and returns before the files are written.
        If Not downloading Then
            downloading = True
            If Me.imageQueue.Count > 0 Then
                If Not Directory.Exists(Application.StartupPath & "\imgs\items") Then
                    Directory.CreateDirectory(Application.StartupPath & "\imgs\items")
                End If
                DownloadImages(Me.imageQueue.Item(0))
                Me.imageQueue.RemoveAt(0)
                downloading = False
                DownloadNextImages()
            Else
                downloading = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each image gets its own WebClient and is saved as the key plus the URL's extension; the
    ''' completion handler disposes the client.
    ''' </summary>
    Private Sub DownloadImages(ByVal images As Dictionary(Of String, String))
        For Each image As KeyValuePair(Of String, String) In images
            Dim client As New WebClient
            AddHandler client.DownloadFileCompleted, AddressOf Client_DownloadFileCompleted
            client.DownloadFileAsync(New Uri(image.Value), Application.StartupPath & "\imgs\items\" & image.Key & Path.GetExtension(image.Value))
        Next
    End Sub

    Private Sub Client_DownloadFileCompleted(ByVal sender As Object, ByVal e As AsyncCompletedEventArgs)
        ' Called once per finished download; the event arguments are not examined.
        CType(sender, WebClient).Dispose()
    End Sub

    Private Sub 采集数量NumericUpDown_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles 采集数量NumericUpDown.ValueChanged
        ' Keeps the progress bar maximum in step with the chosen collect count.
        maxCount = Convert.ToInt32(采集数量NumericUpDown.Value)
        主窗体.Progress.Maximum = maxCount
    End Sub

    Private Sub 数据表DataGridView_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles 数据表DataGridView.CellClick
        ' Nothing happens on an empty grid or when there is no current row.
        If 数据表DataGridView.Rows.Count = 0 OrElse 数据表DataGridView.CurrentRow Is Nothing Then
        Else
            ' Row index -1 is the header: a header click on column 0 toggles every row's check
            ' cell, and a click on a data cell in column 0 flips that row alone.
            If e.ColumnIndex = 0 AndAlso e.RowIndex < 0 Then
                selectAll = Not selectAll
                数据表DataGridView.CurrentRow.Cells(1).Selected = True
                For i As Integer = 0 To 数据表DataGridView.Rows.Count - 1
                    数据表DataGridView.Rows(i).Cells("选择").Value = selectAll
                Next
            Else
                If e.ColumnIndex = 0 AndAlso e.RowIndex >= 0 Then
                    数据表DataGridView.Rows(e.RowIndex).Cells("选择").Value = Not 数据表DataGridView.Rows(e.RowIndex).Cells("选择").Value
                End If
            End If
        End If
    End Sub

    '标画行号
    Private Sub 数据表DataGridView_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles 数据表DataGridView.RowPostPaint
        ' Draws the one-based row number 15 pixels in from the row's left edge, near its vertical
        ' middle: a row at y=100 with height 22 draws at 100+11-6=105.
        e.Graphics.DrawString((e.RowIndex + 1).ToString(), If(e.InheritedRowStyle.Font, 数据表DataGridView.Font), New SolidBrush(数据表DataGridView.RowHeadersDefaultCellStyle.ForeColor), CSng(e.RowBounds.Location.X + 15), CSng(e.RowBounds.Location.Y + (e.RowBounds.Height / 2) - 6))
    End Sub
#End Region
End Class
