''' <summary>
''' Code of the remote sessions "Screen Options" dialog: it opens with the user's saved preferences,
''' saves them, and honours the user account's "Modify User Preferences" policy.
''' </summary>
Partial Public Class preferences_screenoptionsremotesessions
    Inherits System.Web.UI.Page

    Protected WithEvents litHead As Literal
    Protected WithEvents Head1 As HtmlHead
    Protected WithEvents RadCodeBlock1 As RadCodeBlock
    Protected WithEvents form1 As HtmlForm
    Protected WithEvents RadScriptManager1 As RadScriptManager
    Protected WithEvents RadAjaxManager1 As RadAjaxManager
    Protected WithEvents MainPanel As RadAjaxPanel
    Protected WithEvents Image1 As WebControls.Image
    Protected WithEvents Image2 As WebControls.Image
    Protected WithEvents Image3 As WebControls.Image
    Protected WithEvents Image4 As WebControls.Image
    Protected WithEvents Image5 As WebControls.Image
    Protected WithEvents Image8 As WebControls.Image
    Protected WithEvents Image9 As WebControls.Image
    Protected WithEvents Image10 As WebControls.Image
    Protected WithEvents Image11 As WebControls.Image
    Protected WithEvents UserAccountPolicyLabel As HtmlGenericControl
    Protected WithEvents RadTabStrip1 As RadTabStrip
    Protected WithEvents RadMultiPage1 As RadMultiPage
    Protected WithEvents NumberRecordsPage As RadPageView
    Protected WithEvents PagerStylePage As RadPageView
    Protected WithEvents StatisticsPage As RadPageView
    Protected WithEvents HostsRecords As TextBox
    Protected WithEvents HostsPagerStyleRadioButton As RadioButtonList
    Protected WithEvents ShowRemoteSessionStats As CheckBox
    Protected WithEvents Label1 As Label
    Protected WithEvents Label2 As Label
    Protected WithEvents Label3 As Label
    Protected WithEvents RefreshRemoteSessionGraph As RadComboBox
    Protected WithEvents RemoteSessionGraphType As RadioButtonList
    Protected WithEvents RemoteSessionGraphTheme As RadComboBox
    Protected WithEvents SaveButton As LinkButton
    Protected WithEvents CancelButton As LinkButton

    ''' <summary>
    ''' Each user's saved values and "Modify User Preferences" policy, one User element each, keyed by
    ''' User.Identity.Name. The policy module sets ModifyUserPreferences; absent means Yes.
    ''' </summary>
    Private ReadOnly Property StorePath As String
        Get
            Return Server.MapPath("~/App_Data/UserPreferences.xml")
        End Get
    End Property

    Private Function LoadStore() As XElement
        If Not IO.File.Exists(StorePath) Then Return <UserPreferences/>
        Return XElement.Load(StorePath)
    End Function

    Private Function FindAccount(store As XElement) As XElement
        Return store.<User>.FirstOrDefault(Function(account) account.@Name = User.Identity.Name)
    End Function

    Private Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Title = "Screen Options"
        Dim account As XElement = FindAccount(LoadStore())
        Dim mayModify As Boolean = account Is Nothing OrElse account.@ModifyUserPreferences <> "No"
        UserAccountPolicyLabel.Visible = Not mayModify
        MainPanel.Enabled = mayModify
        SaveButton.Enabled = mayModify
        If IsPostBack OrElse account Is Nothing Then Return
        HostsRecords.Text = account.@HostsRecords
        HostsPagerStyleRadioButton.SelectedValue = account.@HostsPagerStyleRadioButton
        ShowRemoteSessionStats.Checked = account.@ShowRemoteSessionStats = "True"
        RefreshRemoteSessionGraph.SelectedValue = account.@RefreshRemoteSessionGraph
        RemoteSessionGraphType.SelectedValue = account.@RemoteSessionGraphType
        RemoteSessionGraphTheme.SelectedValue = account.@RemoteSessionGraphTheme
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        ' Page_Load disabled Save under the policy; a dialog opened before that still posts it.
        If Not SaveButton.Enabled Then Return
        Dim store As XElement = LoadStore()
        Dim account As XElement = FindAccount(store)
        If account Is Nothing Then
            account = <User Name=<%= User.Identity.Name %>/>
            store.Add(account)
        End If
        ' Text that is no whole number leaves the saved number as it was. A radio list with nothing
        ' chosen drops its value, which Page_Load then leaves unset.
        Dim records As Long
        If Long.TryParse(HostsRecords.Text, records) Then account.@HostsRecords = Math.Min(Math.Max(records, 1), 1000).ToString()
        account.@HostsPagerStyleRadioButton = HostsPagerStyleRadioButton.SelectedItem?.Value
        account.@ShowRemoteSessionStats = ShowRemoteSessionStats.Checked.ToString()
        account.@RefreshRemoteSessionGraph = RefreshRemoteSessionGraph.SelectedValue
        account.@RemoteSessionGraphType = RemoteSessionGraphType.SelectedItem?.Value
        account.@RemoteSessionGraphTheme = RemoteSessionGraphTheme.SelectedValue
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(StorePath))
        store.Save(StorePath)
        ClientScript.RegisterStartupScript(GetType(preferences_screenoptionsremotesessions), "CloseWindow", "CloseWindow();", True)
    End Sub
End Class
