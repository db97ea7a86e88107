' Declares the callback delegate types and a node-plus-flag structure used by the 采集 control, and
' manages the panel that hosts the shared browser from 主窗体. The panel logic has two steps.
' UpdateCMPanel hides the panel when it receives no browser, and otherwise calls ShowCMWeb.
' ShowCMWeb moves 主窗体.CMWeb into CMPanel and sizes the panel from the loaded page. Record is a
' serializable data holder. Its string fields start empty, and it pairs each private field with a
' Get/Set method, alongside public fields read directly.
Imports System.Xml

Partial Public NotInheritable Class 采集
    Inherits UserControl

#Region "委托"

    ''' <summary>
    ''' Each delegate fixes only a signature, so any method with matching parameters can be passed
    ''' as a value and called later.
    ''' </summary>
    Public Delegate Sub DataRowCallback(ByVal row As DataRow)

    Public Delegate Sub ListNodeCallback(ByVal list As ArrayList, ByVal node As TreeNode)

    Public Delegate Sub XmlNodesCallback(ByVal nodes As XmlNodeList)

    Public Delegate Sub NodeIndexCallback(ByVal node As TreeNode, ByVal index As Integer)

    Public Delegate Sub NoArgsCallback()

    ''' <summary>
    ''' AddNodeCallback is the only delegate here that returns a value, so whoever invokes it gets
    ''' the resulting TreeNode back.
    ''' </summary>
    Public Delegate Function AddNodeCallback(ByVal node As TreeNode, ByVal text As String) As TreeNode

    ''' <summary>
    ''' StatusCallback carries a text, a flag and a value/total pair in one call, for example value
    ''' 3 with total 10.
    ''' </summary>
    Public Delegate Sub StatusCallback(ByVal text As String, ByVal flag As Boolean, ByVal value As Integer, ByVal total As Integer)

#End Region

#Region "公共函数"

    ''' <summary>
    ''' Because this is a structure, assigning it copies both fields, but a copied Node still refers
    ''' to the same TreeNode object.
    ''' </summary>
    Public Structure NodeArgument
        Public Node As TreeNode
        Public Flag As Boolean
        ''' <summary>
        ''' The flag defaults to False when omitted. A NodeArgument created without this constructor
        ''' has Node set to Nothing.
        ''' </summary>
        Public Sub New(ByVal node As TreeNode, Optional ByVal flag As Boolean = False)
            Me.Node = node
            Me.Flag = flag
        End Sub
    End Structure

    Private Sub ShowCMWeb()
        ' When HasCM is False nothing changes, so the panel keeps its current visibility and
        ' contents.
        If 主窗体.HasCM Then
            CMPanel.Controls.Clear()
            ' In WinForms, adding a control to a new parent takes it out of its previous parent,
            ' so the single shared browser appears only in this panel.
            CMPanel.Controls.Add(主窗体.CMWeb)
            ' The hosted page sets the panel height through an attribute on its body, and the
            ' attribute name comes from n.ev. If the value is absent or not numeric, CMPanel keeps
            ' its previous height.
            Dim heightText As String = 主窗体.CMWeb.Document.Body.GetAttribute(n.ev(-562525410))
            If Not heightText Is Nothing Then
                ' IsNumeric also accepts decimals, and CInt rounds them to the nearest even
                ' integer at a half. For example "120" gives a height of 120, "12.5" gives 12 and
                ' "13.5" gives 14.
                If IsNumeric(heightText) Then
                    CMPanel.Height = CInt(heightText)
                End If
            End If
            ' Visible is set last, so the panel appears already holding the browser and resized.
            CMPanel.Visible = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The argument only decides between hiding and showing. The browser that gets shown always
    ''' comes from 主窗体, not from this parameter.
    ''' </summary>
    Private Sub UpdateCMPanel(ByVal browser As Form1.EWebBrowser)
        ' A non-null browser does not by itself guarantee the panel is shown, because ShowCMWeb
        ' returns early when 主窗体.HasCM is False.
        If browser Is Nothing Then
            CMPanel.Visible = False
        Else
            ShowCMWeb()
        End If
    End Sub

End Class

Partial Public NotInheritable Class 采集
    ''' <summary>
    ''' The Serializable attribute lets binary serialization save every field of a Record, including
    ''' the private ones reached only through the Get/Set methods.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class Record

#Region "属性"

        Public Sub New()

        End Sub

        ''' <summary>
        ''' String.Empty defaults mean a new Record returns "" rather than Nothing from every string
        ''' getter. _Price starts at 0 and _onsale at False.
        ''' </summary>
        Private _Nick As String = String.Empty
        Private _Sendate As String = String.Empty
        Private _Title As String = String.Empty
        Private _PicUrl As String = String.Empty
        Private _PicAddress As String = String.Empty
        Private _LitPicAddress As String = String.Empty
        Private _PicFtpUrl As String = String.Empty
        Private _Link As String = String.Empty
        Private _Price As Single
        Private _Id As String = String.Empty
        Private _ShopNick As String = String.Empty
        Private _ShopLink As String = String.Empty
        Private _ShopTitle As String = String.Empty
        Private _ShopDesc As String = String.Empty
        Private _ShopPicPath As String = String.Empty
        Private _Synopsis As String = String.Empty
        Private _Tag As String = String.Empty
        Private _onsale As Boolean
        ''' <summary>
        ''' These public fields have no accessor methods and are read and written directly. They
        ''' also start as empty strings.
        ''' </summary>
        Public PicWidth As String = String.Empty
        Public PicHeight As String = String.Empty
        Public PicFileSize As String = String.Empty
        Public 宝贝地址 As String = String.Empty
        Public 网店地址 As String = String.Empty
        Public 添加时间 As String = String.Empty
        Public 来源地址 As String = String.Empty
        Public 详情地址 As String = String.Empty
        Public 原始网店地址 As String = String.Empty
        ''' <summary>
        ''' 价格 is a string kept separately from the Single _Price, and nothing in this class keeps
        ''' the two in step.
        ''' </summary>
        Public 价格 As String = String.Empty
        Public 原始宝贝名 As String = String.Empty
        Public 宝贝名称 As String = String.Empty
        Public 采集 As String = String.Empty

#End Region

#Region "第二采集任务属性"

        ''' <summary>
        ''' These fields follow the same empty-default and Get/Set pattern as the fields above.
        ''' </summary>
        Private _DescHtml As String = String.Empty
        Private _RateUrl As String = String.Empty
        ''' <summary>
        ''' IsTmall is False until a caller sets it.
        ''' </summary>
        Public IsTmall As Boolean
#End Region

#Region "属性定义 2.0"

        Public Function GetNick() As String
            Return _Nick
        End Function

        ''' <summary>
        ''' Setters store the value as given with no check, so SetNick(Nothing) makes GetNick return
        ''' Nothing despite the empty default.
        ''' </summary>
        Public Sub SetNick(ByVal value As String)
            _Nick = value
        End Sub

        Public Function GetSendate() As String
            Return _Sendate
        End Function

        Public Sub SetSendate(ByVal value As String)
            _Sendate = value
        End Sub

        Public Function GetTitle() As String
            Return _Title
        End Function

        Public Sub SetTitle(ByVal value As String)
            _Title = value
        End Sub

        Public Function GetPicUrl() As String
            Return _PicUrl
        End Function

        Public Sub SetPicUrl(ByVal value As String)
            _PicUrl = value
        End Sub

        Public Function GetPicAddress() As String
            Return _PicAddress
        End Function

        Public Sub SetPicAddress(ByVal value As String)
            _PicAddress = value
        End Sub

        Public Function GetLitPicAddress() As String
            Return _LitPicAddress
        End Function

        Public Sub SetLitPicAddress(ByVal value As String)
            _LitPicAddress = value
        End Sub

        Public Function GetPicFtpUrl() As String
            Return _PicFtpUrl
        End Function

        Public Sub SetPicFtpUrl(ByVal value As String)
            _PicFtpUrl = value
        End Sub

        Public Function GetLink() As String
            Return _Link
        End Function

        Public Sub SetLink(ByVal value As String)
            _Link = value
        End Sub

        Public Function GetPrice() As Single
            Return _Price
        End Function

        ''' <summary>
        ''' No range check is applied here, so negative or zero prices are stored unchanged.
        ''' </summary>
        Public Sub SetPrice(ByVal value As Single)
            _Price = value
        End Sub

        Public Function GetId() As String
            Return _Id
        End Function

        Public Sub SetId(ByVal value As String)
            _Id = value
        End Sub

        Public Function GetShopNick() As String
            Return _ShopNick
        End Function

        Public Sub SetShopNick(ByVal value As String)
            _ShopNick = value
        End Sub

        Public Function GetShopLink() As String
            Return _ShopLink
        End Function

        Public Sub SetShopLink(ByVal value As String)
            _ShopLink = value
        End Sub

        Public Function GetShopTitle() As String
            Return _ShopTitle
        End Function

        Public Sub SetShopTitle(ByVal value As String)
            _ShopTitle = value
        End Sub

        Public Function GetShopDesc() As String
            Return _ShopDesc
        End Function

        Public Sub SetShopDesc(ByVal value As String)
            _ShopDesc = value
        End Sub

        Public Function GetShopPicPath() As String
            Return _ShopPicPath
        End Function

        Public Sub SetShopPicPath(ByVal value As String)
            _ShopPicPath = value
        End Sub

        Public Function GetSynopsis() As String
            Return _Synopsis
        End Function

        Public Sub SetSynopsis(ByVal value As String)
            _Synopsis = value
        End Sub

        Public Function GetTag() As String
            Return _Tag
        End Function

        Public Sub SetTag(ByVal value As String)
            _Tag = value
        End Sub

        Public Function GetOnSale() As Boolean
            Return _onsale
        End Function

        Public Sub SetOnSale(ByVal value As Boolean)
            _onsale = value
        End Sub

        Public Function GetDescHtml() As String
            Return _DescHtml
        End Function

        ''' <summary>
        ''' The HTML is kept verbatim, and no escaping or trimming happens on set or get.
        ''' </summary>
        Public Sub SetDescHtml(ByVal value As String)
            _DescHtml = value
        End Sub

        Public Function GetRateUrl() As String
            Return _RateUrl
        End Function

        Public Sub SetRateUrl(ByVal value As String)
            _RateUrl = value
        End Sub

#End Region

    End Class


End Class
