Imports Extensibility
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ConnectTests

    ''' <summary>
    ''' Drives the add-in through the two calls the host makes at startup, in the same order, with
    ''' an empty custom array and the add-in itself as AddInInst.
    ''' </summary>
    Private Shared Function Start(ByVal application As Outlook.Application) As Connect
        Dim addIn As New Connect
        Dim custom As System.Array = New Object() {}
        addIn.OnConnection(application, ext_ConnectMode.ext_cm_Startup, addIn, custom)
        addIn.OnStartupComplete(custom)
        Return addIn
    End Function

    <Fact>
    Public Sub StartupShowsOneTeoBarWithTheTaskButtonAndShutdownHidesIt()
        Dim application As New Outlook.Application
        ' The add-in is started twice on the same application, and exactly one TEO bar is expected
        ' below, so a second startup must not add another bar.
        Start(application)
        Dim addIn As Connect = Start(application)

        Dim bars As List(Of CommandBar) = application.ActiveExplorer().CommandBars.FindAll(Function(b) b.Name = "TEO")
        Assert.Equal(1, bars.Count)
        Assert.True(bars(0).Visible)
        Assert.Equal(MsoBarPosition.msoBarTop, bars(0).Position)
        Assert.Equal("Task with Ink", Assert.Single(bars(0).Controls).Caption)

        addIn.OnBeginShutdown(New Object() {})
        Assert.False(bars(0).Visible)
    End Sub

    <Fact>
    Public Sub TaskButtonOpensATaskFormHandedTheApplication()
        Dim application As New Outlook.Application
        Start(application)
        Using explorer As Outlook.Explorer = application.ActiveExplorer()
            explorer.Show()
            ' Show runs the stub explorer's OnLoad, which makes one row of buttons for each
            ' visible bar, so this is the first button of the first visible bar.
            Dim button As Button = CType(explorer.Controls(0).Controls(0), Button)
            Assert.Equal("Task with Ink", button.Text)
            button.PerformClick()
            Dim form As TaskForm = System.Windows.Forms.Application.OpenForms.OfType(Of TaskForm)().Single()
            Assert.True(form.Visible)
            Assert.Same(application, form._Application)
            form.Close()
        End Using
    End Sub

End Class
