' Builds, in code, the whole control tree of a popup page where a user sets screen options for
' remote-session lists: how many records a page shows, the grid paging style, and whether a
' statistics chart appears, how often it refreshes, its chart type and its color theme.
' FrameworkInitialize calls BuildControlTree, which writes the HTML shell and then builds the head
' and the form. Each Build function creates one control, stores it in the inherited field of the
' same name so page code can reach it, sets its properties, and adds its children in document
' order through IParserAccessor. The tab strip and the multipage are linked by ID, so the order of
' the three tabs must match the order of the three page views. The only shared state is the
' dependency list that the first constructed instance fills and every request then reuses.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls
Imports Telerik.Web.UI

Namespace ASP
    ''' <summary>
    ''' Derives from the code-behind type, so litHead, HostsRecords, SaveButton and the other fields
    ''' assigned below belong to the base class; code there sees the controls only after
    ''' FrameworkInitialize has built the tree.
    ''' </summary>
    Public Class preferences_screenoptionsremotesessions_aspx
        Inherits Global.preferences_screenoptionsremotesessions

        ''' <summary>
        ''' Shared across every instance in the application domain; it becomes True after the first
        ''' constructor run, so the dependency list is built once rather than on each request.
        ''' </summary>
        Private Shared initialized As Boolean
        ''' <summary>
        ''' Holds what GetWrappedFileDependencies returned for the markup and code-behind paths;
        ''' FrameworkInitialize hands it to AddWrappedFileDependencies on every request so the
        ''' framework links this page to those two files.
        ''' </summary>
        Private Shared fileDependencies As Object

        ''' <summary>
        ''' Runs once per request, because each request gets a new page instance; the virtual path
        ''' is set every time, while the dependency work is guarded by the shared flag.
        ''' </summary>
        Public Sub New()
            Me.AppRelativeVirtualPath = "~/preferences/screenoptionsremotesessions.aspx"
            ' Only the first instance enters this block; later instances skip it and reuse the
            ' shared fileDependencies object.
            If Not initialized Then
                ' A Visual Basic array bound is the upper index, so dependencies(1) has two slots,
                ' 0 and 1, exactly enough for the .aspx file and its .aspx.vb file.
                Dim dependencies(1) As String
                dependencies(0) = "~/preferences/screenoptionsremotesessions.aspx"
                dependencies(1) = "~/preferences/screenoptionsremotesessions.aspx.vb"
                fileDependencies = GetWrappedFileDependencies(dependencies)
                ' The flag is set only after fileDependencies has been assigned, so any instance
                ' that sees True also sees a filled list.
                initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False stops the page framework from wiring handlers by name, such as a method
        ''' called Page_Load; handlers in the base class must be attached with Handles clauses or
        ''' AddHandler to run.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' The "~" in Href is an application-relative path that HtmlLink resolves when it renders;
        ''' rel and type have no typed properties here, so they are set as plain attributes through
        ''' IAttributeAccessor.
        ''' </summary>
        Private Function BuildStylesheetLink() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "~/App_Themes/stylesheet-8000.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        ''' <summary>
        ''' Same pattern as the main stylesheet; BuildHead1 adds this link second, so its rules come
        ''' later in the cascade and win over equal-specificity rules in the first sheet.
        ''' </summary>
        Private Function BuildMenuStylesheetLink() As HtmlLink
            Dim ctrl As New HtmlLink()
            ctrl.Href = "~/App_Themes/Menu.Metro.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        ''' <summary>
        ''' The title starts with no text and renders as an empty title element unless page code
        ''' sets Page.Title or this control's text.
        ''' </summary>
        Private Function BuildTitle() As HtmlTitle
            Return New HtmlTitle()
        End Function

        ''' <summary>
        ''' The Literal is kept in litHead so page code can push extra head markup at run time; it
        ''' sits after the title and before the code block.
        ''' </summary>
        Private Function BuildLitHead() As Literal
            Dim ctrl As New Literal()
            litHead = ctrl
            ctrl.ID = "litHead"
            Return ctrl
        End Function

        ''' <summary>
        ''' The block's only child is a literal holding an empty style element, so as built it adds
        ''' no rules; markup or server code placed inside it later would render at this spot in the
        ''' head.
        ''' </summary>
        Private Function BuildRadCodeBlock1() As RadCodeBlock
            Dim ctrl As New RadCodeBlock()
            RadCodeBlock1 = ctrl
            ctrl.ID = "RadCodeBlock1"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <style type=""text/css"">" & vbCrLf & "        </style>" & vbCrLf & "    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Head children go in this order: main stylesheet, menu stylesheet, script tags for jQuery
        ''' and the site library, title, litHead, whitespace, and the code block; scripts therefore
        ''' load after both stylesheets, and anything litHead emits follows the scripts.
        ''' </summary>
        Private Function BuildHead1() As HtmlHead
            ' The string argument is the tag name the head control renders, here a plain head
            ' element.
            Dim ctrl As New HtmlHead("head")
            Head1 = ctrl
            ctrl.ID = "Head1"
            Dim stylesheetLink As HtmlLink = BuildStylesheetLink()
            Dim menuStylesheetLink As HtmlLink
            Dim title As HtmlTitle
            Dim headLiteral As Literal
            Dim codeBlock As RadCodeBlock
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(stylesheetLink)
            menuStylesheetLink = BuildMenuStylesheetLink()
            parser.AddParsedSubObject(menuStylesheetLink)
            ' The script tags are raw text, so their src paths start with "/" and are not resolved
            ' against the application path the way the "~" stylesheet paths are.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-1.9.1.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8000.min.js""></script>" & vbCrLf))
            title = BuildTitle()
            parser.AddParsedSubObject(title)
            headLiteral = BuildLitHead()
            parser.AddParsedSubObject(headLiteral)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    "))
            codeBlock = BuildRadCodeBlock1()
            parser.AddParsedSubObject(codeBlock)
            Return ctrl
        End Function

        ''' <summary>
        ''' The script manager has to exist before any control that needs it renders, which is why
        ''' BuildForm1 adds it as the form's first server control; 3600 seconds gives asynchronous
        ''' postbacks up to one hour before they time out.
        ''' </summary>
        Private Function BuildRadScriptManager1() As RadScriptManager
            Dim ctrl As New RadScriptManager()
            RadScriptManager1 = ctrl
            ctrl.ID = "RadScriptManager1"
            ctrl.AsyncPostBackTimeout = 3600
            Return ctrl
        End Function

        ''' <summary>
        ''' The ajax manager is added right after the script manager, which it relies on, and before
        ''' MainPanel and the footer buttons.
        ''' </summary>
        Private Function BuildRadAjaxManager1() As RadAjaxManager
            Dim ctrl As New RadAjaxManager()
            RadAjaxManager1 = ctrl
            ' The skin is applied before ID and the other settings, so any property set afterwards
            ' overrides what the stylesheet theme supplied; the same order holds in every Build
            ' function that calls ApplyStyleSheetSkin.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadAjaxManager1"
            ' The timeout is written as the string "3600" through IAttributeAccessor rather than
            ' through a typed property, unlike the integer on the script manager.
            CType(ctrl, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            Return ctrl
        End Function

        ''' <summary>
        ''' Icon placed inside the title div ahead of the words Screen Options; Baseline alignment
        ''' lines its bottom up with the text.
        ''' </summary>
        Private Function BuildImage2() As WebControls.Image
            Dim ctrl As New WebControls.Image()
            Image2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image2"
            ctrl.ImageUrl = "~/images/black-screen-options-16.png"
            ctrl.ImageAlign = WebControls.ImageAlign.Baseline
            Return ctrl
        End Function

        ''' <summary>
        ''' Info icon shown only inside UserAccountPolicyLabel, so it appears only when that div is
        ''' made visible.
        ''' </summary>
        Private Function BuildImage11() As WebControls.Image
            Dim ctrl As New WebControls.Image()
            Image11 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image11"
            ctrl.ImageUrl = "~/images/red-info-16.png"
            ctrl.ImageAlign = WebControls.ImageAlign.AbsBottom
            Return ctrl
        End Function

        ''' <summary>
        ''' A plain div holding an icon and a notice about the policy setting; Visible False means
        ''' it is left out of the output entirely, not hidden with CSS, so page code must set
        ''' Visible to True for the notice to appear.
        ''' </summary>
        Private Function BuildUserAccountPolicyLabel() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            UserAccountPolicyLabel = ctrl
            ctrl.ID = "UserAccountPolicyLabel"
            ctrl.Visible = False
            Dim infoImage As WebControls.Image
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <br />" & vbCrLf & "                "))
            infoImage = BuildImage11()
            parser.AddParsedSubObject(infoImage)
            ' Raw HTML, so the link is emitted as written; the relative "../wfm/policy.aspx"
            ' resolves against this page's folder in the browser, and the doubled quotes become
            ' literal quote marks around Modify User Preferences.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                The window below will be enabled if you set ""Modify User Preferences"" policy to Yes in the <a href=""../wfm/policy.aspx?Mode=settings#ModifyUserPreferences"">policy module</a> " & vbCrLf & "            "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Tabs get no IDs; what ties each one to its content is its position in the Tabs
        ''' collection.
        ''' </summary>
        Private Function BuildNumberOfRecordsTab() As RadTab
            Dim ctrl As New RadTab()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.Text = "Number Of Records"
            Return ctrl
        End Function

        Private Function BuildGridPagingStyleTab() As RadTab
            Dim ctrl As New RadTab()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.Text = "Grid Paging Style"
            Return ctrl
        End Function

        Private Function BuildStatisticsTab() As RadTab
            Dim ctrl As New RadTab()
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.Text = "Statistics"
            Return ctrl
        End Function

        ''' <summary>
        ''' Order matters: index 0 Number Of Records shows NumberRecordsPage, 1 Grid Paging Style
        ''' shows PagerStylePage, and 2 Statistics shows StatisticsPage, matching the order
        ''' BuildRadMultiPage1 adds its page views; reordering one side without the other shows the
        ''' wrong page under a tab.
        ''' </summary>
        Private Sub BuildTabs(tabs As RadTabCollection)
            tabs.Add(BuildNumberOfRecordsTab())
            tabs.Add(BuildGridPagingStyleTab())
            tabs.Add(BuildStatisticsTab())
        End Sub

        ''' <summary>
        ''' MultiPageID must equal the ID set in BuildRadMultiPage1; if either is renamed, clicking
        ''' a tab no longer switches the page view.
        ''' </summary>
        Private Function BuildRadTabStrip1() As RadTabStrip
            Dim ctrl As New RadTabStrip()
            RadTabStrip1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadTabStrip1"
            ctrl.Orientation = TabStripOrientation.HorizontalTop
            ' SelectedIndex 0 on both the strip and the multipage makes the first tab and the
            ' first page view open together on the first load.
            ctrl.SelectedIndex = 0
            ctrl.MultiPageID = "RadMultiPage1"
            ctrl.Skin = "Metro"
            ctrl.Width = New Unit(708.0, UnitType.Pixel)
            BuildTabs(ctrl.Tabs)
            Return ctrl
        End Function

        ''' <summary>
        ''' The box for records per page; MaxLength 100 renders as a maxlength attribute that the
        ''' browser enforces, and the control itself does not require the text to be numeric, so
        ''' code reading it must parse the value.
        ''' </summary>
        Private Function BuildHostsRecords() As TextBox
            Dim ctrl As New TextBox()
            HostsRecords = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "HostsRecords"
            ctrl.Width = New Unit(165.0, UnitType.Pixel)
            ctrl.MaxLength = 100
            Return ctrl
        End Function

        ''' <summary>
        ''' First page view; its content is a fixed-height div with a bold prompt on the left and
        ''' HostsRecords floated beside it.
        ''' </summary>
        Private Function BuildNumberRecordsPage() As RadPageView
            Dim ctrl As New RadPageView()
            NumberRecordsPage = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "NumberRecordsPage"
            ' The white background and z-index are written as an inline style attribute, not
            ' through typed properties.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "background-color: White; z-index: 100;")
            Dim recordsBox As TextBox
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div style=""width: 100%; height: 286px;"">" & vbCrLf & "                                    <br /><br />" & vbCrLf & "                                    <div style=""float: left; margin-left: 5px;""><strong>Number of Records to Display On Each Page:</strong></div>" & vbCrLf & "                                    <div style=""float: left; margin-left: 5px;"">" & vbCrLf & "                                            "))
            recordsBox = BuildHostsRecords()
            parser.AddParsedSubObject(recordsBox)
            parser.AddParsedSubObject(New LiteralControl("<br />" & vbCrLf & "                                    </div>" & vbCrLf & "                            </div>" & vbCrLf & "                    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Value differs from Text: SelectedValue yields "NextPrev" while the user sees Next
        ''' Previous Buttons, so code comparing the selection must use the value.
        ''' </summary>
        Private Function BuildNextPrevItem() As ListItem
            Dim item As New ListItem()
            item.Value = "NextPrev"
            item.Text = "Next Previous Buttons"
            Return item
        End Function

        Private Function BuildSliderItem() As ListItem
            Dim item As New ListItem()
            item.Value = "Slider"
            item.Text = "Slider"
            Return item
        End Function

        ''' <summary>
        ''' This value contains a space, "Numeric Pages", unlike "NextPrev" and "Slider";
        ''' comparisons against SelectedValue have to match it exactly, space included.
        ''' </summary>
        Private Function BuildNumericPagesItem() As ListItem
            Dim item As New ListItem()
            item.Value = "Numeric Pages"
            item.Text = "Numeric Pages"
            Return item
        End Function

        ''' <summary>
        ''' Add order sets the indexes and the left-to-right order of the horizontal list: 0
        ''' NextPrev, 1 Slider, 2 Numeric Pages.
        ''' </summary>
        Private Sub BuildPagerStyleItems(items As ListItemCollection)
            items.Add(BuildNextPrevItem())
            items.Add(BuildSliderItem())
            items.Add(BuildNumericPagesItem())
        End Sub

        ''' <summary>
        ''' No item is marked Selected here, so the choice shown on first load must be set by page
        ''' code; the inline float keeps the list beside its bold heading.
        ''' </summary>
        Private Function BuildHostsPagerStyleRadioButton() As RadioButtonList
            Dim ctrl As New RadioButtonList()
            HostsPagerStyleRadioButton = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "HostsPagerStyleRadioButton"
            ctrl.RepeatDirection = RepeatDirection.Horizontal
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left;")
            BuildPagerStyleItems(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Spacer image stretched to 20 by 1 pixels; it only pads a table cell in the paging
        ''' preview row, and the same holds for Image5, Image3 and Image9.
        ''' </summary>
        Private Function BuildImage4() As WebControls.Image
            Dim ctrl As New WebControls.Image()
            Image4 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image4"
            ctrl.ImageUrl = "~/images/spacer.gif"
            ctrl.Width = New Unit(20.0, UnitType.Pixel)
            ctrl.Height = New Unit(1.0, UnitType.Pixel)
            Return ctrl
        End Function

        Private Function BuildImage5() As WebControls.Image
            Dim ctrl As New WebControls.Image()
            Image5 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image5"
            ctrl.ImageUrl = "~/images/spacer.gif"
            ctrl.Width = New Unit(20.0, UnitType.Pixel)
            ctrl.Height = New Unit(1.0, UnitType.Pixel)
            Return ctrl
        End Function

        ''' <summary>
        ''' Preview picture of the next and previous pager, placed in the preview table's row.
        ''' </summary>
        Private Function BuildImage1() As WebControls.Image
            Dim ctrl As New WebControls.Image()
            Image1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image1"
            ctrl.ImageUrl = "~/images/nav_nextprev.png"
            ctrl.ImageAlign = WebControls.ImageAlign.Middle
            Return ctrl
        End Function

        Private Function BuildImage3() As WebControls.Image
            Dim ctrl As New WebControls.Image()
            Image3 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image3"
            ctrl.ImageUrl = "~/images/spacer.gif"
            ctrl.Width = New Unit(20.0, UnitType.Pixel)
            ctrl.Height = New Unit(1.0, UnitType.Pixel)
            Return ctrl
        End Function

        ''' <summary>
        ''' Preview picture of the slider pager; the 3px top padding is an inline style so it lines
        ''' up with the numeric preview, which uses the same padding.
        ''' </summary>
        Private Function BuildImage8() As WebControls.Image
            Dim ctrl As New WebControls.Image()
            Image8 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image8"
            ctrl.ImageUrl = "~/images/nav_slider.png"
            ctrl.ImageAlign = WebControls.ImageAlign.Bottom
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "padding-top: 3px;")
            Return ctrl
        End Function

        Private Function BuildImage9() As WebControls.Image
            Dim ctrl As New WebControls.Image()
            Image9 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image9"
            ctrl.ImageUrl = "~/images/spacer.gif"
            ctrl.Width = New Unit(20.0, UnitType.Pixel)
            ctrl.Height = New Unit(1.0, UnitType.Pixel)
            Return ctrl
        End Function

        ''' <summary>
        ''' Preview picture of the numeric pager, the last image in the preview row.
        ''' </summary>
        Private Function BuildImage10() As WebControls.Image
            Dim ctrl As New WebControls.Image()
            Image10 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image10"
            ctrl.ImageUrl = "~/images/nav_numeric.png"
            ctrl.ImageAlign = WebControls.ImageAlign.Bottom
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "padding-top: 3px;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Second page view: a heading, the paging-style radio list, then a one-row table whose
        ''' cells alternate spacer images with preview images of the pager styles, all added between
        ''' literal HTML fragments in the order they render.
        ''' </summary>
        Private Function BuildPagerStylePage() As RadPageView
            Dim ctrl As New RadPageView()
            PagerStylePage = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "PagerStylePage"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "background-color: White; z-index: 100;")
            Dim pagerStyleList As RadioButtonList
            ' Seven image locals, filled in the same order the cells appear in the table row, left
            ' to right.
            Dim spacer1, spacer2, nextPrevImage, spacer3, sliderImage, spacer4, numericImage As WebControls.Image
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div style=""width:100%; height: 359px;"">" & vbCrLf & "                                    <br /><br />" & vbCrLf & "                                    <div style=""float: left; margin-left: 5px;""><strong>Grid Paging Style:</strong>  </div>" & vbCrLf & "                                    <div style=""float:left; margin-left: 15px;"">" & vbCrLf & "                                        "))
            pagerStyleList = BuildHostsPagerStyleRadioButton()
            parser.AddParsedSubObject(pagerStyleList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </div>" & vbCrLf & "                                        <br /> <br />" & vbCrLf & "                                        <table style=""width: 100%; border: 1px solid black; border-collapse: collapse; background-color: White;"">" & vbCrLf & "                                            <tr>" & vbCrLf & "                                                <td style=""vertical-align: top;""> "))
            spacer1 = BuildImage4()
            parser.AddParsedSubObject(spacer1)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                                <td style=""vertical-align: top;""><strong>Slider</strong></td>" & vbCrLf & "                                                <td style=""vertical-align: top;"">"))
            spacer2 = BuildImage5()
            parser.AddParsedSubObject(spacer2)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                                <td style=""vertical-align: top;"">"))
            nextPrevImage = BuildImage1()
            parser.AddParsedSubObject(nextPrevImage)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                                <td style=""vertical-align: top;"">"))
            spacer3 = BuildImage3()
            parser.AddParsedSubObject(spacer3)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                                <td style=""vertical-align: top;"">"))
            sliderImage = BuildImage8()
            parser.AddParsedSubObject(sliderImage)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                                <td style=""vertical-align: top;"">"))
            spacer4 = BuildImage9()
            parser.AddParsedSubObject(spacer4)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                                <td style=""vertical-align: top;"">"))
            numericImage = BuildImage10()
            parser.AddParsedSubObject(numericImage)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                            </tr>" & vbCrLf & "                                        </table>" & vbCrLf & "                                    </div>" & vbCrLf & "                    </div>" & vbCrLf & "                "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Checkbox for showing the statistics chart; it carries no AutoPostBack setting here, so
        ''' its state reaches the server with the next postback, such as the Save click.
        ''' </summary>
        Private Function BuildShowRemoteSessionStats() As CheckBox
            Dim ctrl As New CheckBox()
            ShowRemoteSessionStats = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ShowRemoteSessionStats"
            ctrl.Text = "Show the Statistics Chart"
            Return ctrl
        End Function

        ''' <summary>
        ''' Label text for the refresh combo; the inline float keeps it on the same line as the
        ''' combo that follows.
        ''' </summary>
        Private Function BuildLabel2() As Label
            Dim ctrl As New Label()
            Label2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label2"
            ctrl.Text = "Refresh the Graph every:"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left; margin-top: 3px;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Value "0" marks Disable Refresh, and every other item's value is its interval in minutes
        ''' as a string, for example "15" for 15 Minutes, so code reading the combo converts the
        ''' value to a number and treats 0 as refresh turned off.
        ''' </summary>
        Private Function BuildRefreshDisabledItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Disable Refresh"
            item.Value = "0"
            Return item
        End Function

        Private Function BuildRefresh1MinuteItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "1 Minute"
            item.Value = "1"
            Return item
        End Function

        Private Function BuildRefresh2MinutesItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "2 Minutes"
            item.Value = "2"
            Return item
        End Function

        Private Function BuildRefresh3MinutesItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "3 Minutes"
            item.Value = "3"
            Return item
        End Function

        Private Function BuildRefresh4MinutesItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "4 Minutes"
            item.Value = "4"
            Return item
        End Function

        Private Function BuildRefresh5MinutesItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "5 Minutes"
            item.Value = "5"
            Return item
        End Function

        Private Function BuildRefresh10MinutesItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "10 Minutes"
            item.Value = "10"
            Return item
        End Function

        Private Function BuildRefresh15MinutesItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "15 Minutes"
            item.Value = "15"
            Return item
        End Function

        Private Function BuildRefresh30MinutesItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "30 Minutes"
            item.Value = "30"
            Return item
        End Function

        Private Function BuildRefresh60MinutesItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "60 Minutes"
            item.Value = "60"
            Return item
        End Function

        ''' <summary>
        ''' Ten items in this order: 0, 1, 2, 3, 4, 5, 10, 15, 30 and 60 minutes; the order is the
        ''' dropdown order, and Disable Refresh is first.
        ''' </summary>
        Private Sub BuildRefreshItems(items As RadComboBoxItemCollection)
            items.Add(BuildRefreshDisabledItem())
            items.Add(BuildRefresh1MinuteItem())
            items.Add(BuildRefresh2MinutesItem())
            items.Add(BuildRefresh3MinutesItem())
            items.Add(BuildRefresh4MinutesItem())
            items.Add(BuildRefresh5MinutesItem())
            items.Add(BuildRefresh10MinutesItem())
            items.Add(BuildRefresh15MinutesItem())
            items.Add(BuildRefresh30MinutesItem())
            items.Add(BuildRefresh60MinutesItem())
        End Sub

        ''' <summary>
        ''' AutoPostBack False means changing the interval sends nothing to the server at once, so
        ''' the choice is read on the next postback; AllowCustomText False limits input to the ten
        ''' listed values.
        ''' </summary>
        Private Function BuildRefreshRemoteSessionGraph() As RadComboBox
            Dim ctrl As New RadComboBox()
            RefreshRemoteSessionGraph = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RefreshRemoteSessionGraph"
            ctrl.Skin = "Metro"
            ctrl.AutoPostBack = False
            ctrl.CausesValidation = False
            ctrl.AllowCustomText = False
            ctrl.Width = New Unit(140.0, UnitType.Pixel)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 5px;")
            BuildRefreshItems(ctrl.Items)
            Return ctrl
        End Function

        Private Function BuildLabel1() As Label
            Dim ctrl As New Label()
            Label1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label1"
            ctrl.Text = "Choose the Graph Type:"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left; margin-top: 3px;")
            Return ctrl
        End Function

        ''' <summary>
        ''' The value is lowercase "area" while the text is "Area"; code compares the value.
        ''' </summary>
        Private Function BuildAreaItem() As ListItem
            Dim item As New ListItem()
            item.Value = "area"
            item.Text = "Area"
            Return item
        End Function

        Private Function BuildLineItem() As ListItem
            Dim item As New ListItem()
            item.Value = "line"
            item.Text = "Line"
            Return item
        End Function

        ''' <summary>
        ''' Text and value differ in wording here: the user sees Bar, but SelectedValue returns
        ''' "column".
        ''' </summary>
        Private Function BuildBarItem() As ListItem
            Dim item As New ListItem()
            item.Value = "column"
            item.Text = "Bar"
            Return item
        End Function

        ''' <summary>
        ''' Add order sets the left-to-right order of the radio buttons: Area, Line, Bar.
        ''' </summary>
        Private Sub BuildGraphTypeItems(items As ListItemCollection)
            items.Add(BuildAreaItem())
            items.Add(BuildLineItem())
            items.Add(BuildBarItem())
        End Sub

        ''' <summary>
        ''' Same setup as the paging-style list: horizontal, floated left, and with no item
        ''' preselected, so page code sets the initial choice.
        ''' </summary>
        Private Function BuildRemoteSessionGraphType() As RadioButtonList
            Dim ctrl As New RadioButtonList()
            RemoteSessionGraphType = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RemoteSessionGraphType"
            ctrl.RepeatDirection = RepeatDirection.Horizontal
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left;")
            BuildGraphTypeItems(ctrl.Items)
            Return ctrl
        End Function

        Private Function BuildLabel3() As Label
            Dim ctrl As New Label()
            Label3 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label3"
            ctrl.Text = "Choose Color Theme :"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left; margin-top: 3px;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Theme values are lowercase with spaces removed, so Blue Opal carries "blueopal" and
        ''' Metro Black carries "metroblack"; code reading the combo should match these values, not
        ''' the texts.
        ''' </summary>
        Private Function BuildDefaultThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Default"
            item.Value = "default"
            Return item
        End Function

        Private Function BuildBlueOpalThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Blue Opal"
            item.Value = "blueopal"
            Return item
        End Function

        Private Function BuildBootstrapThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Bootstrap"
            item.Value = "bootstrap"
            Return item
        End Function

        Private Function BuildSilverThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Silver"
            item.Value = "silver"
            Return item
        End Function

        Private Function BuildUniformThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Uniform"
            item.Value = "uniform"
            Return item
        End Function

        Private Function BuildMetroThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Metro"
            item.Value = "metro"
            Return item
        End Function

        Private Function BuildBlackThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Black"
            item.Value = "black"
            Return item
        End Function

        Private Function BuildMetroBlackThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Metro Black"
            item.Value = "metroblack"
            Return item
        End Function

        Private Function BuildHighContrastThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "High Contrast"
            item.Value = "highcontrast"
            Return item
        End Function

        Private Function BuildMoonlightThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Moonlight"
            item.Value = "moonlight"
            Return item
        End Function

        Private Function BuildFlatThemeItem() As RadComboBoxItem
            Dim item As New RadComboBoxItem()
            item.ApplyStyleSheetSkin(Me)
            item.Text = "Flat"
            item.Value = "flat"
            Return item
        End Function

        ''' <summary>
        ''' Eleven themes, added in dropdown order, with Default first.
        ''' </summary>
        Private Sub BuildThemeItems(items As RadComboBoxItemCollection)
            items.Add(BuildDefaultThemeItem())
            items.Add(BuildBlueOpalThemeItem())
            items.Add(BuildBootstrapThemeItem())
            items.Add(BuildSilverThemeItem())
            items.Add(BuildUniformThemeItem())
            items.Add(BuildMetroThemeItem())
            items.Add(BuildBlackThemeItem())
            items.Add(BuildMetroBlackThemeItem())
            items.Add(BuildHighContrastThemeItem())
            items.Add(BuildMoonlightThemeItem())
            items.Add(BuildFlatThemeItem())
        End Sub

        ''' <summary>
        ''' Filter Contains with AllowCustomText False lets typing narrow the list to items whose
        ''' text contains the typed letters, for example "metro" leaves Metro and Metro Black;
        ''' MarkFirstMatch False stops the first match from being highlighted as the user types.
        ''' </summary>
        Private Function BuildRemoteSessionGraphTheme() As RadComboBox
            Dim ctrl As New RadComboBox()
            RemoteSessionGraphTheme = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RemoteSessionGraphTheme"
            ctrl.Skin = "Metro"
            ctrl.AutoPostBack = False
            ctrl.CausesValidation = False
            ctrl.Filter = RadComboBoxFilter.Contains
            ctrl.AllowCustomText = False
            ctrl.MarkFirstMatch = False
            ctrl.Width = New Unit(150.0, UnitType.Pixel)
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left; margin-left: 5px;")
            BuildThemeItems(ctrl.Items)
            Return ctrl
        End Function

        ''' <summary>
        ''' Third page view; it holds the statistics checkbox and three labelled settings for
        ''' refresh interval, chart type and theme, each label wrapped in strong markup written
        ''' around it.
        ''' </summary>
        Private Function BuildStatisticsPage() As RadPageView
            Dim ctrl As New RadPageView()
            StatisticsPage = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "StatisticsPage"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "background-color: White; z-index: 100;")
            Dim statsCheckBox As CheckBox
            Dim refreshLabel As Label
            Dim refreshCombo As RadComboBox
            Dim graphTypeLabel As Label
            Dim graphTypeList As RadioButtonList
            Dim themeLabel As Label
            Dim themeCombo As RadComboBox
            ' Children are added strictly in render order: checkbox, refresh label, refresh combo,
            ' graph-type label, graph-type list, theme label, theme combo, each separated by
            ' literal HTML.
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div style=""width: 100%; height: 488px;"">" & vbCrLf & "                                    <br /><br />" & vbCrLf & "                                    "))
            statsCheckBox = BuildShowRemoteSessionStats()
            parser.AddParsedSubObject(statsCheckBox)
            parser.AddParsedSubObject(New LiteralControl("<br /><br />" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td style=""vertical-align: top;"">" & vbCrLf & "                                        <strong>"))
            refreshLabel = BuildLabel2()
            parser.AddParsedSubObject(refreshLabel)
            parser.AddParsedSubObject(New LiteralControl("</strong> &nbsp;" & vbCrLf & "                                        "))
            refreshCombo = BuildRefreshRemoteSessionGraph()
            parser.AddParsedSubObject(refreshCombo)
            parser.AddParsedSubObject(New LiteralControl("<br /><br />" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td style=""vertical-align: top;"">" & vbCrLf & "                                        <strong>"))
            graphTypeLabel = BuildLabel1()
            parser.AddParsedSubObject(graphTypeLabel)
            parser.AddParsedSubObject(New LiteralControl("</strong>" & vbCrLf & "                                        "))
            graphTypeList = BuildRemoteSessionGraphType()
            parser.AddParsedSubObject(graphTypeList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td style=""vertical-align: top;"">" & vbCrLf & "                                        <strong>"))
            themeLabel = BuildLabel3()
            parser.AddParsedSubObject(themeLabel)
            parser.AddParsedSubObject(New LiteralControl("</strong>  " & vbCrLf & "                                        "))
            themeCombo = BuildRemoteSessionGraphTheme()
            parser.AddParsedSubObject(themeCombo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <br /><br />" & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                        </div>" & vbCrLf & "                    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Holds the three page views in the same order as the tabs in BuildTabs; its ID must stay
        ''' "RadMultiPage1" to match the tab strip's MultiPageID.
        ''' </summary>
        Private Function BuildRadMultiPage1() As RadMultiPage
            Dim ctrl As New RadMultiPage()
            RadMultiPage1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadMultiPage1"
            ctrl.SelectedIndex = 0
            Dim numberRecordsView, pagerStyleView, statisticsView As RadPageView
            Dim parser As IParserAccessor
            ' Width 706 pixels sits just inside the 708-pixel tab strip above it.
            ctrl.Width = New Unit(706.0, UnitType.Pixel)
            ctrl.Height = New Unit(245.0, UnitType.Pixel)
            ctrl.CssClass = "multiPage"
            ' The inline float is set as an attribute, and the literal right after it records why
            ' it is there.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "float: left;")
            parser = ctrl
            parser.AddParsedSubObject(New LiteralControl(" <!--Float left is required here so the Multipage is of correct height -->" & vbCrLf & "             " & vbCrLf & "                <!-- Beginning of Number of Records Tab -->" & vbCrLf & vbCrLf & "                    "))
            numberRecordsView = BuildNumberRecordsPage()
            parser.AddParsedSubObject(numberRecordsView)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                <!-- End of Number of Records Tab -->" & vbCrLf & "                        " & vbCrLf & "                <!-- Beginning of Grid Paging Style Tab -->" & vbCrLf & "                "))
            pagerStyleView = BuildPagerStylePage()
            parser.AddParsedSubObject(pagerStyleView)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "            <!-- End of Grid Paging Style Tab -->" & vbCrLf & vbCrLf & "                <!-- Beginning of Statistics Tab -->" & vbCrLf & "                    "))
            statisticsView = BuildStatisticsPage()
            parser.AddParsedSubObject(statisticsView)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                <!-- End of Statistics Tab -->" & vbCrLf & "                        " & vbCrLf & "        "))
            Return ctrl
        End Function

        ''' <summary>
        ''' The ajax panel wraps the title, the policy notice, the tab strip and the multipage;
        ''' postbacks started inside it are sent asynchronously and its content is refreshed in
        ''' place instead of reloading the whole page.
        ''' </summary>
        Private Function BuildMainPanel() As RadAjaxPanel
            Dim ctrl As New RadAjaxPanel()
            MainPanel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "MainPanel"
            Dim titleImage As WebControls.Image
            Dim policyLabel As HtmlGenericControl
            Dim tabStrip As RadTabStrip
            Dim multiPage As RadMultiPage
            Dim parser As IParserAccessor
            ' Percentage width makes the panel fill its container, while the tab strip and
            ' multipage inside keep their fixed pixel widths.
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ctrl.CssClass = "mainPanel"
            parser = ctrl
            ' The literal opens the inner and padding containers plus the title div; later
            ' literals close them, so the open and close fragments must be edited together to keep
            ' the markup balanced.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""innerPageContainer"" class=""innerPageContainer"">" & vbCrLf & "            <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf & vbCrLf & "     <div class=""title"">"))
            titleImage = BuildImage2()
            parser.AddParsedSubObject(titleImage)
            parser.AddParsedSubObject(New LiteralControl(" Screen Options</div>" & vbCrLf & vbCrLf & "        "))
            policyLabel = BuildUserAccountPolicyLabel()
            parser.AddParsedSubObject(policyLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & vbCrLf & "        "))
            tabStrip = BuildRadTabStrip1()
            parser.AddParsedSubObject(tabStrip)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <!-- no spaces between the tabstrip and multipage, in order to remove unnecessary whitespace -->                        " & vbCrLf & "         "))
            multiPage = BuildRadMultiPage1()
            parser.AddParsedSubObject(multiPage)
            parser.AddParsedSubObject(New LiteralControl("                                        " & vbCrLf & vbCrLf & "    </div>" & vbCrLf & "    </div>" & vbCrLf & "    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Save is a LinkButton that posts the form back; CausesValidation keeps its default, so
        ''' any validators on the page run before the click event is raised.
        ''' </summary>
        Private Function BuildSaveButton() As LinkButton
            Dim ctrl As New LinkButton()
            SaveButton = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "SaveButton"
            ctrl.CssClass = "stLink2"
            Dim parser As IParserAccessor = ctrl
            ' The link's visible text is a child literal, not the Text property.
            parser.AddParsedSubObject(New LiteralControl("Save"))
            Return ctrl
        End Function

        ''' <summary>
        ''' Cancel runs the client function CloseWindow on click; CausesValidation False keeps
        ''' validators from blocking that click, and the right margin spaces it from the Save link.
        ''' </summary>
        Private Function BuildCancelButton() As LinkButton
            Dim ctrl As New LinkButton()
            CancelButton = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "CancelButton"
            ctrl.CssClass = "stLink2"
            ctrl.CausesValidation = False
            ctrl.OnClientClick = "CloseWindow();"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-right: 31px;")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Cancel"))
            Return ctrl
        End Function

        ''' <summary>
        ''' The form's order is fixed: script manager first, then the ajax manager, then the outer
        ''' container holding MainPanel, then the footer with Save and Cancel.
        ''' </summary>
        Private Function BuildForm1() As HtmlForm
            Dim ctrl As New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            Dim scriptManager As RadScriptManager
            Dim ajaxManager As RadAjaxManager
            Dim panel As RadAjaxPanel
            Dim saveLink, cancelLink As LinkButton
            ' Literals between controls only carry whitespace or wrapper divs; removing one
            ' changes the layout, not behavior.
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "     "))
            scriptManager = BuildRadScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ajaxManager = BuildRadAjaxManager1()
            parser.AddParsedSubObject(ajaxManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "   <div id=""outerPageContainer"" class=""outerPageContainer"" style=""overflow: auto !important;"">" & vbCrLf & "        "))
            panel = BuildMainPanel()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "     <div id=""popupFooter"" class=""popupFooter"">" & vbCrLf & "        "))
            saveLink = BuildSaveButton()
            parser.AddParsedSubObject(saveLink)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            cancelLink = BuildCancelButton()
            parser.AddParsedSubObject(cancelLink)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & vbCrLf & "    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the whole page tree; the view state mode is set before any control is created, so
        ''' every control's view state is encrypted from the start.
        ''' </summary>
        Private Sub BuildControlTree(page As preferences_screenoptionsremotesessions_aspx)
            page.ViewStateEncryptionMode = System.Web.UI.ViewStateEncryptionMode.Always
            ' InitializeCulture runs before any control is built, so culture settings it applies
            ' are in force while the tree below is constructed.
            InitializeCulture()
            Dim head As HtmlHead
            Dim form As HtmlForm
            Dim parser As IParserAccessor = page
            ' The document starts with the doctype and the html element as raw text, then head and
            ' body are added around the head and form controls.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            head = BuildHead1()
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            form = BuildForm1()
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>"))
        End Sub

        ''' <summary>
        ''' Order matters: the base setup runs first, then the tree is built, so the inherited
        ''' fields are set before later page events, and only then are the file dependencies
        ''' registered.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            AddWrappedFileDependencies(fileDependencies)
            ' Turns on request validation for this request. Later reads of Form, QueryString or
            ' Cookies then throw HttpRequestValidationException when a value looks like markup.
            ' Text such as "<b>" typed into HostsRecords therefore fails when page code reads it,
            ' not at this line.
            Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed integer instead of computing one; the page framework reads this value to
        ''' identify the page type, so it stays the same across requests and instances.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -108152851
        End Function

        ''' <summary>
        ''' Only forwards to the base implementation, which runs the full page life cycle, including
        ''' FrameworkInitialize above.
        ''' </summary>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
