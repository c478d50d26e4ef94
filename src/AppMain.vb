' Starts the program through StrataFrameApplication: Main attaches shared handlers to its events
' and then calls RunApplication, which raises them. SetDataSources names the application and
' registers one required Oracle OLE DB connection before calling SetConnections. InitApplication
' adds WinEmp to the form list and sets message localization. The handlers hold no state of their
' own and act only through the event args and the shared StrataFrame settings they write.
#Region " Compile Options "
Option Strict On
Option Explicit On
#End Region

Imports MicroFour.StrataFrame.Application
Imports Data = MicroFour.StrataFrame.Data
Imports UI = MicroFour.StrataFrame.UI
Imports Messaging = MicroFour.StrataFrame.Messaging

#Region " Comments "

    '-----------------------------------------------------------------------------------------------------------------------------------------
    'This class is used for configuration of the application as well as to early bind to the application object.
    '-----------------------------------------------------------------------------------------------------------------------------------------
#End Region
Public NotInheritable Class AppMain

#Region " Main Program "

  <STAThread()> _
    Public Shared Sub Main()
    Application.EnableVisualStyles()
    AddHandler StrataFrameApplication.ShowGateway, AddressOf ShowGateway
    AddHandler StrataFrameApplication.InitializingApplication, AddressOf InitApplication
    AddHandler StrataFrameApplication.SetDataSources, AddressOf SetDataSources
    AddHandler StrataFrameApplication.UnhandledExceptionFound, AddressOf UnhandledExceptionFound
    AddHandler StrataFrameApplication.ShowLoginAndInitializeForm, AddressOf ShowLoginAndInitMainForm
    ' Every handler is attached above, so each is in place before RunApplication raises its event;
    ' End then stops the process once RunApplication returns.
    StrataFrameApplication.RunApplication()
    End
  End Sub
#End Region


    Private Shared Sub SetDataSources()
    Data.ConnectionManager.ApplicationKey = "WinSCOTT"
    Data.ConnectionManager.ApplicationDefaultTitle = "WinSCOTT Connection"
    Data.ConnectionManager.ApplicationDefaultDescription = "This application connection is used by WinSCOTT"
    Data.ConnectionManager.AddRequiredDataSourceItem("", "Oracle Connection", Data.DataSourceTypeOptions.OraOledb, "", "This connection is used by WindowsApplication1.")

    ' Runs after the application key, titles and required data source are set, so it works with
    ' those values.
    Data.ConnectionManager.SetConnections()

#If DEBUG Then
        'Set up debug file to export html, in debug builds only: it holds every command and its data
    Data.DataBasics.DataSources(0).SetDebugOn("c:\temp\mydebugfile.html", True)
#End If

  End Sub
  Private Shared Sub ShowGateway(ByVal e As ShowGatewayEventArgs)
    ' Set to False, so the gateway is not shown again once the main form closes.
    e.ShowGatewayAfterMainFormClose = False
  End Sub

  Private Shared Sub ShowLoginAndInitMainForm(ByVal e As ShowLoginAndInitFormEventArgs)
  End Sub

    Private Shared Sub InitApplication(ByVal e As InitializingApplicationEventArgs)
        e.Forms.Add(GetType(WinEmp))
        UI.Localization.MessageKeyType = Messaging.MessageKeyDataType.CodeKey
        ' Uses the same "WinSCOTT" key that SetDataSources gives ConnectionManager.ApplicationKey.
        UI.Localization.MessageLocaleID = UI.Localization.GetActiveLanguage("WinSCOTT")
    End Sub

  Private Shared Sub UnhandledExceptionFound(ByVal e As UnhandledExceptionFoundEventArgs)
  End Sub

End Class
