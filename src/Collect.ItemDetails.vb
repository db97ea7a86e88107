' Shows the details of the item selected in the collection grid and parses saved item pages into
' Record values. Selecting a row fills the title, price and location boxes and the description
' browser, splits the row's 图片路径 list into five numbered picture slots and a flow panel of
' captioned tiles, and refills the attribute grid from 图片描述. The slots mark a real image with a
' Nothing Tag and the 16×16 placeholder with an empty-string Tag; both the selection handler and
' Pic_MouseEnter read this mark to fill the large preview PicB. GetHPageInfo_U reads a page in one
' of two layouts, and the batch button runs it on one chosen file.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml

Partial Public NotInheritable Class 采集
    Inherits System.Windows.Forms.UserControl

    Private Sub 数据表DataGridView_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles 数据表DataGridView.SelectionChanged
        If 数据表DataGridView.SelectedRows.Count = 0 Then Return
        Dim r As DataGridViewRow = 数据表DataGridView.SelectedRows(0)

        宝贝标题TextBox.Text = r.Cells(采集list.str.标题).Value
        一口价TextBox.Text = r.Cells(采集list.str.一口价).Value

        If Not IsDBNull(r.Cells(采集list.str.宝贝ID)) AndAlso Not IsDBNull(r.Cells(采集list.str.网店地址)) Then
            所在地TextBox.Text = r.Cells(采集list.str.宝贝ID).Value & IIf(r.Cells(采集list.str.网店地址).Value.ToString.Length > 0, " :=: ", String.Empty) & r.Cells(采集list.str.网店地址).Value
        Else
            所在地TextBox.Text = String.Empty
        End If

        If Not IsDBNull(r.Cells(采集list.str.描述内容).Value) Then
            Dim 描述Html As String = r.Cells(采集list.str.描述内容).Value
            宝贝描述WebBrowser.DocumentText = 描述Html
            宝贝描述源代码TextBox.Text = 描述Html
        Else
            宝贝描述WebBrowser.DocumentText = String.Empty
            宝贝描述源代码TextBox.Text = String.Empty
        End If

        ' The controls are copied into an ArrayList first, because disposing a control removes it
        ' from its parent's collection, which would change the collection while it is being
        ' walked.
        For Each ctl As Control In New ArrayList(FlowLayoutPanel1.Controls)
            ctl.Dispose()
        Next
        FlowLayoutPanel1.Controls.Clear()
        ' The five slots are emptied first so that a row with fewer 详描 images does not keep the
        ' previous row's pictures.
        Pic1.Image = Nothing
        Pic2.Image = Nothing
        Pic3.Image = Nothing
        Pic4.Image = Nothing
        Pic5.Image = Nothing

        If Not IsDBNull(r.Cells(采集list.str.图片路径)) Then
            ' Entries are separated by ";" and their fields by ":". Field 0 is the image file's
            ' base name, field 1 its kind, and fields 3 and 4 are used to find its caption. Blank
            ' entries and entries named "未知" are skipped.
            Dim 图片路径 As String() = r.Cells(采集list.str.图片路径).Value.ToString.Split(";")
            For i As Integer = 0 To UBound(图片路径)
                If 图片路径(i).Trim.Length = 0 Then Continue For
                Dim l_图片行 As String() = 图片路径(i).Split(":")
                If l_图片行(0) <> "未知" Then
                    Dim 图片路径实际 As String = String.Empty
                    ' The file is looked up under StartupPath\dat\pic, trying .jpg, .gif, .bmp and
                    ' .png in that order. The first match wins.
                    If File.Exists(Application.StartupPath & "\dat\pic\" & l_图片行(0) & ".jpg") Then
                        图片路径实际 = Application.StartupPath & "\dat\pic\" & l_图片行(0) & ".jpg"
                    ElseIf File.Exists(Application.StartupPath & "\dat\pic\" & l_图片行(0) & ".gif") Then
                        图片路径实际 = Application.StartupPath & "\dat\pic\" & l_图片行(0) & ".gif"
                    ElseIf File.Exists(Application.StartupPath & "\dat\pic\" & l_图片行(0) & ".bmp") Then
                        图片路径实际 = Application.StartupPath & "\dat\pic\" & l_图片行(0) & ".bmp"
                    ElseIf File.Exists(Application.StartupPath & "\dat\pic\" & l_图片行(0) & ".png") Then
                        图片路径实际 = Application.StartupPath & "\dat\pic\" & l_图片行(0) & ".png"
                    End If
                    Dim im As Image = Nothing
                    Try
                        ' The file is read into memory, because an Image read from a stream needs
                        ' that stream for its whole lifetime. When no file was found, the empty path
                        ' makes ReadAllBytes throw, which leaves im Nothing and the placeholder in
                        ' use.
                        im = Image.FromStream(New MemoryStream(File.ReadAllBytes(图片路径实际)), False, False)
                    Catch ex As Exception
                        图片路径实际 = String.Empty
                        im = Nothing
                    End Try

                    ' Entries of kind "详描" go to the numbered slots. Every other kind becomes a
                    ' captioned tile in FlowLayoutPanel1.
                    If l_图片行(1) = "详描" Then
                        ' Choose is 1-based and returns Nothing outside 1 to 5, so the slot
                        ' follows the entry's position in the whole list, not the count of 详描
                        ' entries. The third entry goes to Pic3, and entries from the sixth on are
                        ' not shown.
                        Dim pb_t As PictureBox = Choose(i + 1, Pic1, Pic2, Pic3, Pic4, Pic5)
                        If Not pb_t Is Nothing Then
                            If 图片路径实际.Length > 0 AndAlso Not im Is Nothing Then
                                pb_t.SizeMode = PictureBoxSizeMode.Zoom
                                pb_t.Image = im
                                ' A Nothing Tag marks a real image, and the empty-string Tag below
                                ' marks the placeholder. The preview code checks only this mark,
                                ' not the image.
                                pb_t.Tag = Nothing
                            Else
                                pb_t.SizeMode = PictureBoxSizeMode.CenterImage
                                pb_t.Image = c_MZB_NPHOTO_S
                                pb_t.Tag = String.Empty
                            End If
                        End If
                    Else
                        Dim 描述 As String = String.Empty

                        If Not IsDBNull(r.Cells(采集list.str.图片描述)) Then
                            Dim 图片描述 As String() = r.Cells(采集list.str.图片描述).Value.ToString.Split(";")

                            ' The key is field 3 with "/" removed, plus "|" and field 4 when that
                            ' field exists. For "a:x:y:1/2:3/4" the key is "12|34", so a
                            ' description "12|34|red" matches and gives the caption "red".
                            Dim 匹配串 As String = l_图片行(3).Replace("/", String.Empty)
                            If l_图片行.Length > 4 Then
                                匹配串 &= "|" & l_图片行(4).Replace("/", String.Empty)
                            End If
                            For ii As Integer = 0 To UBound(图片描述)
                                If 图片描述(ii).LastIndexOf("|") < 0 Then Continue For
                                ' The split is at the last "|", so keys that contain "|" still
                                ' compare whole.
                                If 图片描述(ii).Substring(0, 图片描述(ii).LastIndexOf("|")) = 匹配串 Then
                                    描述 = 图片描述(ii).Substring(图片描述(ii).LastIndexOf("|") + 1)
                                    Exit For '如果找到了描述，不再检索，跳过此if
                                End If
                            Next
                        End If

                        ' Each tile is a 180×160 bordered panel. The picture fills it and the
                        ' caption is docked across the top.
                        Dim flp As New Panel
                        flp.Size = New Size(180, 160)
                        flp.BorderStyle = BorderStyle.FixedSingle

                        Dim pb As New PictureBox
                        pb.Dock = DockStyle.Fill
                        pb.Parent = flp
                        Dim lb As New Label
                        lb.Text = 描述
                        lb.Dock = DockStyle.Top
                        lb.Parent = flp
                        lb.BackColor = Color.AliceBlue
                        lb.TextAlign = ContentAlignment.MiddleCenter

                        If 图片路径实际.Length > 0 AndAlso Not im Is Nothing Then
                            ' Only images larger than the box are zoomed. Smaller ones stay at
                            ' their own size, centred.
                            If im.Width > pb.Width OrElse im.Height > pb.Height Then
                                pb.SizeMode = PictureBoxSizeMode.Zoom
                            Else
                                pb.SizeMode = PictureBoxSizeMode.CenterImage
                            End If
                            pb.Image = im
                        Else
                            pb.SizeMode = PictureBoxSizeMode.CenterImage
                            pb.Image = c_MZB_NPHOTO
                        End If
                        FlowLayoutPanel1.Controls.Add(flp)

                    End If
                End If
            Next

            ' After the list is built, the preview shows Pic1's image when it is real, and the
            ' placeholder otherwise.
            If Pic1.Tag Is Nothing Then
                PicB.SizeMode = PictureBoxSizeMode.Zoom
                PicB.Image = Pic1.Image
            Else
                PicB.SizeMode = PictureBoxSizeMode.CenterImage
                PicB.Image = c_MZB_NPHOTO
            End If
            Dim rect As New Rectangle(0, 0, Pic1.Width - 1, Pic1.Height - 1)
            ' Drawing through CreateGraphics is not kept by the control, so the blue frame
            ' disappears at the next repaint. Pic_MouseEnter relies on this when it invalidates
            ' the other slots to erase their frames.
            Pic1.CreateGraphics.DrawRectangle(Pens.Blue, rect)
        End If


        属性DataGridView.Rows.Clear()
        ' Every 图片描述 entry that contains "|" becomes an attribute row, split at the first "|"
        ' rather than the last. "12|34|red" gives the name "12" and the value "34|red".
        If Not IsDBNull(r.Cells(采集list.str.图片描述)) Then
            Dim 图片描述 As String() = r.Cells(采集list.str.图片描述).Value.ToString.Split(";")
            For ii As Integer = 0 To UBound(图片描述)
                If 图片描述(ii).IndexOf("|") < 0 Then Continue For
                属性DataGridView.Rows.Add(图片描述(ii).Substring(0, 图片描述(ii).IndexOf("|")), 图片描述(ii).Substring(图片描述(ii).IndexOf("|") + 1))
            Next
        End If

        DataGridView2.Rows.Clear()
    End Sub
    ''' <summary>
    ''' Shows the hovered slot in the preview and frames it, using the Tag mark set by the selection
    ''' handler to choose between the real image and the placeholder.
    ''' </summary>
    Private Sub Pic_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles Pic1.MouseEnter, Pic2.MouseEnter, Pic3.MouseEnter, Pic4.MouseEnter, Pic5.MouseEnter
        Dim pb As PictureBox = sender
        If Not pb.Image Is Nothing Then
            If pb.Tag Is Nothing Then
                PicB.SizeMode = PictureBoxSizeMode.Zoom
                PicB.Image = pb.Image
            Else
                PicB.SizeMode = PictureBoxSizeMode.CenterImage
                PicB.Image = c_MZB_NPHOTO
            End If
            ' This frame is drawn 3 px inside the box, while the selection handler's blue frame is
            ' drawn 1 px inside.
            Dim rect As New Rectangle(0, 0, pb.Width - 3, pb.Height - 3)
            pb.CreateGraphics.DrawRectangle(Pens.LightSkyBlue, rect)
        Else
            ' An empty slot clears the preview instead of showing the placeholder.
            PicB.Image = Nothing
        End If
        ' Every child of GroupBox2 must be a PictureBox, because the typed loop variable
        ' cannot hold any other control.
        For Each ctl As PictureBox In GroupBox2.Controls
            If ctl Is pb Then
            Else
                ctl.Invalidate()
            End If
        Next
    End Sub

    '------------------------------------------------------------------------------------
    '获取【老】采集列表内容
    '------------------------------------------------------------------------------------
    Public Function GetHPageInfo_U(ByVal pagePath As String, ByVal codePage As String) As Record '最新版解析
        ' Any exception while parsing, such as a missing attribute, is swallowed here, and the
        ' caller only sees Nothing.
        Try
            ' The page is loaded as XML with the system default encoding. A Nothing result falls
            ' through to the final Return Nothing.
            Dim r_doc As XmlDocument = 获取网页Xml(pagePath, System.Text.Encoding.Default, Nothing, Nothing)
            If Not r_doc Is Nothing Then
                ' The presence of head/i picks the layout: a compact head/... layout, or else a
                ' page read through input and element paths.
                Dim flag As Boolean = Not (r_doc.SelectSingleNode("head/i") Is Nothing)
                Dim r As Record = New Record
                With r
                    If flag Then
                        Dim node As XmlNode
                        node = r_doc.SelectSingleNode("head/i")
                        If Not node Is Nothing Then .宝贝地址 = node.Attributes("v").Value.Trim
                        ' A page without an item address gives no Record.
                        If .宝贝地址.Length = 0 Then Return Nothing
                        node = r_doc.SelectSingleNode("head/y")
                        If Not node Is Nothing Then .网店地址 = node.Attributes("v").Value.Trim
                        ' The add time is today's date as a short date string, so it follows the
                        ' current culture.
                        .添加时间 = Now.ToShortDateString
                        .来源地址 = pagePath

                        node = r_doc.SelectSingleNode("head/h")
                        If Not node Is Nothing Then
                            .详情地址 = node.Attributes("v").Value.Trim
                            ' The detail address is cut just after the earliest image extension
                            ' found. "x.gif?v.jpg" finds .jpg at 7 and .gif at 1, so it becomes
                            ' "x.gif". .gif and .png count only past position 0, while .jpg also
                            ' counts at 0.
                            Dim 扩展名位置 As Integer = .详情地址.IndexOf(".jpg")
                            If .详情地址.IndexOf(".gif") > 0 AndAlso (扩展名位置 < 0 OrElse .详情地址.IndexOf(".gif") < 扩展名位置) Then
                                扩展名位置 = .详情地址.IndexOf(".gif")
                            End If
                            If .详情地址.IndexOf(".png") > 0 AndAlso (扩展名位置 < 0 OrElse .详情地址.IndexOf(".png") < 扩展名位置) Then
                                扩展名位置 = .详情地址.IndexOf(".png")
                            End If
                            If 扩展名位置 >= 0 Then .详情地址 = .详情地址.Substring(0, 扩展名位置 + 4)
                        End If

                        '无条件的取：
                        .原始网店地址 = .宝贝地址

                        ' The price text is kept only when it, or one of its fallbacks, is
                        ' numeric. Otherwise 价格 keeps its default.
                        node = r_doc.SelectSingleNode("head/col")
                        If Not node Is Nothing Then
                            Dim s As String = node.InnerText.Trim
                            If IsNumeric(s) Then
                                .价格 = s
                            Else
                                ' A non-numeric price falls back to the text before the first ".",
                                ' then to the text before the first "y" (the whole text where there is
                                ' none): "35.00y" gives "35", "12y" gives "12".
                                s = s.Split("."c)(0)
                                If IsNumeric(s) Then
                                    .价格 = s
                                Else
                                    s = s.Split("y"c)(0)
                                    If IsNumeric(s) Then
                                        .价格 = s
                                    End If
                                End If
                            End If
                        End If

                        node = r_doc.SelectSingleNode("head/n")
                        If Not node Is Nothing Then
                            ' The title attribute and the inner text of the same head/n node fill
                            ' two different fields.
                            .原始宝贝名 = node.Attributes("title").Value.Trim  '取宝贝名
                            .宝贝名称 = node.InnerText.Trim  '取店铺名
                        End If

                        '无错误解析成功，进入下一部抓值

                        .采集 = .网店地址
                        Return r
                    Else
                        Dim node As XmlNode
                        node = r_doc.SelectSingleNode("*/input[@id='mainframeurl']")
                        ' The item address is the digits after "?id=" in the input's value. For
                        ' "...?id=123&x=1" it is "123". With no match the result is empty, and the
                        ' page is rejected on the next line.
                        If Not node Is Nothing Then .宝贝地址 = Regex.Match(node.Attributes("value").Value, "\?id\=(\d+)").Groups(1).Value.Trim
                        If .宝贝地址.Length = 0 Then Return Nothing
                        ' The shop address is searched for in the whole document's XML text, not
                        ' in one node. With no match it is empty.
                        .网店地址 = Regex.Match(r_doc.InnerXml, "ecityid\=(\d+)").Groups(1).Value.Trim
                        .添加时间 = Now.ToShortDateString
                        .来源地址 = pagePath

                        ' Here the detail address comes from the data-clk attribute and is cut at
                        ' its extension the same way as in the first layout.
                        node = r_doc.SelectSingleNode("*/div/div[@class='fixedprice']/div")
                        If Not node Is Nothing Then
                            .详情地址 = node.Attributes("data-clk").Value.Trim
                            Dim 扩展名位置 As Integer = .详情地址.IndexOf(".jpg")
                            If .详情地址.IndexOf(".gif") > 0 AndAlso (扩展名位置 < 0 OrElse .详情地址.IndexOf(".gif") < 扩展名位置) Then
                                扩展名位置 = .详情地址.IndexOf(".gif")
                            End If
                            If .详情地址.IndexOf(".png") > 0 AndAlso (扩展名位置 < 0 OrElse .详情地址.IndexOf(".png") < 扩展名位置) Then
                                扩展名位置 = .详情地址.IndexOf(".png")
                            End If
                            If 扩展名位置 >= 0 Then .详情地址 = .详情地址.Substring(0, 扩展名位置 + 4)
                        End If

                        '无条件的取：
                        .原始网店地址 = .宝贝地址

                        ' The price uses the same numeric fallbacks as the first layout.
                        node = r_doc.SelectSingleNode("*/em[@class='tb-rmb-num']")
                        If Not node Is Nothing Then
                            Dim s As String = node.InnerText.Trim
                            If IsNumeric(s) Then
                                .价格 = s
                            Else
                                s = s.Split("."c)(0)
                                If IsNumeric(s) Then
                                    .价格 = s
                                Else
                                    s = s.Split("y"c)(0)
                                    If IsNumeric(s) Then
                                        .价格 = s
                                    End If
                                End If
                            End If
                        End If

                        node = r_doc.SelectSingleNode("*/a[@class='shop-name']")
                        If Not node Is Nothing Then
                            .原始宝贝名 = node.Attributes("title").Value.Trim '取宝贝名
                            ' The second name field takes only the first child's text, not the
                            ' whole link text.
                            .宝贝名称 = node.FirstChild.InnerText.Trim  '取店铺名
                        End If

                        '无错误解析成功，进入下一部抓值

                        .采集 = .网店地址
                        Return r
                    End If
                End With
            End If
        Catch ex As Exception

        End Try
        ' Reached when the document cannot be loaded or any step above throws.
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds the empty collection-list table. Every column is String except the first, which is
    ''' Boolean for the check box, and the last, which is Object.
    ''' </summary>
    Private Function 生成可采集列表数据结构() As DataTable
        Dim t As New DataTable
        Dim flds() As String = {"选定", "宝贝名称", _
                                "宝贝地址", "网店地址", "详情地址", _
                                "宝贝ID", "所属店铺", _
                                "皮肤", "标题", "分类", _
                                "品牌", "货号", "介绍", _
                                "尺码", "库存", _
                                "样式", "颜色", "规格", _
                                "清单", "折扣", "数量", "宝贝详情", _
                                "CBD标题", "CBD描述", "CBD关键字", _
                                "图片路径", "图片描述", "属性描述", _
                                "成本价", "一口价", "秒杀价", "市场价", "价格", _
                                "序号", "文件放置路径", "属性别称", "文件名称", _
                                "发布时间", "邮费", "单品邮费", "原始网店地址", _
                                "增加重量", "增加体积", "体积单位", "原始宝贝名", "有效期", _
                                "综合排名", "定义信息", "最后采集时间", _
                               "采集时间", "上下架时间", "销量", "信用", "图片数量", "履行详细信息", "广告语"}

        For i As Integer = 0 To UBound(flds)
            t.Columns.Add(flds(i))
        Next
        t.Columns(0).DataType = GetType(Boolean)
        '与宝贝属性切换
        t.Columns(t.Columns.Count - 1).DataType = GetType(Object)
        Return t
    End Function

    ''' <summary>
    ''' Both blank 16×16 bitmaps serve as "no picture" placeholders. The first is used in tiles and
    ''' the preview, the second in the numbered slots.
    ''' </summary>
    Private c_MZB_NPHOTO As Image = New Bitmap(16, 16)
    Private c_MZB_NPHOTO_S As Image = New Bitmap(16, 16)

    ''' <summary>
    ''' Holds the column names used to index the grid's cells and DataRows. Some constants hold a
    ''' text that differs from their own name, such as 网店地址, whose value is "卖家店铺", so the grid is
    ''' keyed by the values, not the names.
    ''' </summary>
    Public NotInheritable Class 采集list
        Public NotInheritable Class str
            Public Const 选定 As String = "选择"
            Public Const 标题 As String = "宝贝标题"
            Public Const 一口价 As String = "一口价"
            Public Const 宝贝ID As String = "宝贝ID"
            Public Const 网店地址 As String = "卖家店铺"
            Public Const 描述内容 As String = "描述内容"
            Public Const 图片路径 As String = "图片路径"
            Public Const 图片描述 As String = "图片描述"
        End Class
    End Class

    '批量采集“选定”内容
    Private Sub btn采集_CJB_BatchCJChoiced_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn采集_CJB_BatchCJChoiced.Click
        ' A grid with no bound table cannot hold any selected rows, so the handler stops here with
        ' an error message.
        If 数据表DataGridView.DataSource Is Nothing Then
            MessageBox.Show("采集列表为空。", "错误", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim t As DataTable = 数据表DataGridView.DataSource
        For Each r As DataRow In t.Rows
            ' Only the first checked row matters. The user picks one page file, it is parsed,
            ' completion is reported, and the loop ends there.
            If r(采集list.str.选定) Then
                If openfd采集.ShowDialog <> Windows.Forms.DialogResult.OK Then Return

                GetHPageInfo_U(openfd采集.FileName, String.Empty)
                MessageBox.Show("采集完毕。", "错误", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
        Next
        ' Reached only when no row is checked.
        MessageBox.Show("没有选择采集内容。", "错误", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

End Class
