Imports Status = EvdeVan.PortFunctions.PortStatuses

''' <summary>
''' Exercises the machine buttons of UC1 and the master page's return-to-monitoring link without a
''' running web site.
''' </summary>
Public Class WebClientTests

    ''' <summary>UC1 with the controls its markup would give it.</summary>
    Private Class TestUC1
        Inherits UC1
        ''' <summary>
        ''' Supplies the controls that markup would create, so SetGroupName and AddCnc have
        ''' somewhere to write.
        ''' </summary>
        Public Sub New()
            lblGroupName = New Label
            PlaceHolder1 = New PlaceHolder
        End Sub
        ''' <summary>
        ''' The buttons AddCnc has placed, in order; each test expects at most one.
        ''' </summary>
        Public ReadOnly Property Links As HyperLink()
            Get
                Return PlaceHolder1.Controls.OfType(Of HyperLink).ToArray
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The master page with its link, loaded (as on a first request) for a URL. Mono's Page
    ''' constructor reads the site's configuration, which a test has not, so the page is made bare.
    ''' </summary>
    Private Class TestMaster
        Inherits FWDncClientMaster
        ''' <summary>
        ''' Sets the request as the current HttpContext, gives the master a bare Page that carries
        ''' the same request, runs OnLoad, and returns the link it configured.
        ''' </summary>
        Public Function Load(url As String) As HyperLink
            Dim uri As New Uri(url)
            Dim request As New HttpRequest("Default.aspx", url, uri.Query.TrimStart("?"c))
            HttpContext.Current = New HttpContext(request, New HttpResponse(New StringWriter))
            ' GetUninitializedObject skips the Page constructor, so the request has to be placed
            ' into its private field by hand.
            Page = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(System.Web.UI.Page)), System.Web.UI.Page)
            GetType(System.Web.UI.Page).GetField("_request", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).SetValue(Page, request)
            linkReturnToMon = New HyperLink
            OnLoad(EventArgs.Empty)
            Return linkReturnToMon
        End Function
    End Class

    ''' <summary>
    ''' Each status maps to one CSS class, and the space in the machine name becomes + in the link
    ''' to Default.aspx.
    ''' </summary>
    <Theory>
    <InlineData(Status.PumpingStatus, "FWBlueButtonCnc")>
    <InlineData(Status.CuttingStatus, "FWGreenButtonCnc")>
    <InlineData(Status.ChangingDisksStatus, "FWOrangeButtonCnc")>
    <InlineData(Status.Idle, "FWGreyButtonCnc")>
    Public Sub MachineButtonColouredByStatusLinksToDefault(status As Status, cssClass As String)
        Dim uc As New TestUC1
        uc.SetGroupName("Mills")
        Assert.True(uc.AddCnc("MILL 1", "Mills", status))
        Assert.Equal(cssClass, uc.Links.Single.CssClass)
        Assert.Equal("~/Default.aspx?CNC=MILL+1", uc.Links.Single.NavigateUrl)
    End Sub

    <Fact>
    Public Sub MachineOfAnotherGroupGetsNoButton()
        Dim uc As New TestUC1
        uc.SetGroupName("Mills")
        ' A machine from a different group returns False and adds no button.
        Assert.False(uc.AddCnc("LATHE", "Lathes", Status.Idle))
        Assert.Empty(uc.Links)
    End Sub

    <Fact>
    Public Sub LockedPageLinksBackToMonitoringOnTheRequestHost()
        ' The port and path of the request are dropped: only the host is kept for the
        ' tabletui.aspx link, and CNC=MILL%201 becomes MILL+1.
        Dim link As HyperLink = New TestMaster().Load("http://10.1.2.3:8012/Default.aspx?LOCKED=TRUE&CNC=MILL%201")
        Assert.True(link.Visible)
        Assert.Equal("http://10.1.2.3/mdi/tabletui.aspx?CNC=MILL+1", link.NavigateUrl)
    End Sub

    <Fact>
    Public Sub ReturnParameterIsUsedOnlyWhenAllowed()
        ' RETURN is used when it is an absolute https URL or a rooted path, while a javascript:
        ' value or a //host path falls back to the default link on the request host.
        Assert.Equal("https://mon.example/ui?CNC=M1", New TestMaster().Load("http://h/Default.aspx?LOCKED=TRUE&CNC=M1&RETURN=https%3A%2F%2Fmon.example%2Fui%3FCNC%3DM1").NavigateUrl)
        Assert.Equal("http://h/mdi/tabletui.aspx?CNC=M1", New TestMaster().Load("http://h/Default.aspx?LOCKED=TRUE&CNC=M1&RETURN=javascript%3Aalert(1)").NavigateUrl)
        Assert.Equal("/mon/x.aspx", New TestMaster().Load("http://h/Default.aspx?LOCKED=TRUE&CNC=M1&RETURN=%2Fmon%2Fx.aspx").NavigateUrl)
        Assert.Equal("http://h/mdi/tabletui.aspx?CNC=M1", New TestMaster().Load("http://h/Default.aspx?LOCKED=TRUE&CNC=M1&RETURN=%2F%2Fevil.example%2Fx").NavigateUrl)
    End Sub

    <Fact>
    Public Sub UnlockedPageHasNoReturnLink()
        ' Without LOCKED=TRUE the link stays hidden.
        Assert.False(New TestMaster().Load("http://h/Default.aspx?CNC=M1").Visible)
    End Sub
End Class
