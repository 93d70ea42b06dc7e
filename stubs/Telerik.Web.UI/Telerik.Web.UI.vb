' Stand-in for Telerik.Web.UI, the commercial ASP.NET control library that no registry serves here.
' It holds only the types and members that the Screen Options page and its base class call, written
' from those callers: tabs switch page views in the browser, and combo boxes are plain select lists.

Public Enum TabStripOrientation
    HorizontalTop
End Enum

Public Enum RadComboBoxFilter
    None
    Contains
End Enum

''' <summary>
''' Renders its children as they are.
''' </summary>
Public Class RadCodeBlock
    Inherits Control
End Class

''' <summary>
''' Renders nothing: partial-page postbacks become ordinary ones.
''' </summary>
Public Class RadScriptManager
    Inherits Control

    Public Property AsyncPostBackTimeout As Integer
End Class

''' <summary>
''' Renders nothing, as RadScriptManager; its attributes are kept but not written out.
''' </summary>
Public Class RadAjaxManager
    Inherits WebControl

    Protected Overrides Sub Render(writer As HtmlTextWriter)
    End Sub
End Class

''' <summary>
''' Holds its children in a div. Disabling it disables the inputs inside.
''' </summary>
Public Class RadAjaxPanel
    Inherits WebControl

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub
End Class

Public Class RadTab
    Inherits Control

    Public Property Text As String
End Class

Public Class RadTabCollection
    Inherits List(Of RadTab)
End Class

''' <summary>
''' Renders its tabs as links. Clicking one, in the browser, shows the page view at the same position
''' in the RadMultiPage whose ID is MultiPageID and hides the others, with no postback.
''' </summary>
Public Class RadTabStrip
    Inherits WebControl

    Private Const SelectScript As String =
        "function RadTabStrip_Select(tab, views, index) {" &
        " var tabs = tab.parentNode.getElementsByTagName('a');" &
        " for (var i = 0; i < tabs.length; i++) {" &
        " tabs[i].className = i == index ? 'rtsSelected' : '';" &
        " document.getElementById(views[i]).style.display = i == index ? '' : 'none'; }" &
        " return false; }"

    Public Property Orientation As TabStripOrientation
    Public Property SelectedIndex As Integer
    Public Property MultiPageID As String
    Public Property Skin As String
    Public ReadOnly Property Tabs As New RadTabCollection()

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Protected Overrides Sub OnPreRender(e As EventArgs)
        MyBase.OnPreRender(e)
        Page.ClientScript.RegisterClientScriptBlock(GetType(RadTabStrip), "RadTabStrip_Select", SelectScript, True)
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        ' The page views are found by ID, as the markup inside them need not nest them in the multipage.
        Dim multiPage As Control = NamingContainer.FindControl(MultiPageID)
        Dim views As String = String.Join(",", multiPage.Controls.OfType(Of RadPageView)().Select(Function(view) "'" & view.ClientID & "'"))
        For index As Integer = 0 To Tabs.Count - 1
            If index = SelectedIndex Then writer.AddAttribute(HtmlTextWriterAttribute.Class, "rtsSelected")
            writer.AddAttribute(HtmlTextWriterAttribute.Href, "#")
            writer.AddAttribute(HtmlTextWriterAttribute.Onclick, String.Format("return RadTabStrip_Select(this, [{0}], {1});", views, index))
            writer.RenderBeginTag(HtmlTextWriterTag.A)
            writer.WriteEncodedText(Tabs(index).Text)
            writer.RenderEndTag()
        Next
    End Sub
End Class

''' <summary>
''' A div with its attributes and children.
''' </summary>
Public Class RadPageView
    Inherits WebControl

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub
End Class

''' <summary>
''' Renders every page view, all but SelectedIndex hidden, so that a postback carries the fields of
''' them all.
''' </summary>
Public Class RadMultiPage
    Inherits WebControl

    Public Property SelectedIndex As Integer

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Div)
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        ' Set while rendering, after view state is saved, so that the hiding is not carried to the
        ' next request.
        Dim views As List(Of RadPageView) = Controls.OfType(Of RadPageView)().ToList()
        For index As Integer = 0 To views.Count - 1
            If index <> SelectedIndex Then views(index).Style("display") = "none"
        Next
        MyBase.RenderContents(writer)
    End Sub
End Class

Public Class RadComboBoxItem
    Inherits Control

    Public Property Text As String
    Public Property Value As String
End Class

Public Class RadComboBoxItemCollection
    Inherits List(Of RadComboBoxItem)
End Class

''' <summary>
''' A select list of its items. The item chosen in the browser is the chosen one on the next postback.
''' </summary>
Public Class RadComboBox
    Inherits WebControl
    Implements IPostBackDataHandler

    Public Property Skin As String
    Public Property AutoPostBack As Boolean
    Public Property CausesValidation As Boolean
    Public Property Filter As RadComboBoxFilter
    Public Property AllowCustomText As Boolean
    Public Property MarkFirstMatch As Boolean
    Public ReadOnly Property Items As New RadComboBoxItemCollection()

    Public Sub New()
        MyBase.New(HtmlTextWriterTag.Select)
    End Sub

    ''' <summary>
    ''' The chosen item's Value; with nothing chosen, the first item's.
    ''' </summary>
    Public Property SelectedValue As String
        Get
            Dim chosen As String = CStr(ViewState("SelectedValue"))
            If chosen Is Nothing AndAlso Items.Count > 0 Then Return Items(0).Value
            Return chosen
        End Get
        Set(value As String)
            ViewState("SelectedValue") = value
        End Set
    End Property

    Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
        writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
        MyBase.AddAttributesToRender(writer)
    End Sub

    Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
        Dim chosen As String = SelectedValue
        For Each item As RadComboBoxItem In Items
            writer.AddAttribute(HtmlTextWriterAttribute.Value, item.Value)
            If item.Value = chosen Then writer.AddAttribute(HtmlTextWriterAttribute.Selected, "selected")
            writer.RenderBeginTag(HtmlTextWriterTag.Option)
            writer.WriteEncodedText(item.Text)
            writer.RenderEndTag()
        Next
    End Sub

    Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
        SelectedValue = postCollection(postDataKey)
        Return False
    End Function

    Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
    End Sub
End Class
