'-----------------------------------------------------------------------------------------------------------------------------------------
'Stand-in for the StrataFrame application start-up (MicroFour.StrataFrame.Application), which can't be had here.
'-----------------------------------------------------------------------------------------------------------------------------------------
Namespace Global.MicroFour.StrataFrame.Application

	Public NotInheritable Class StrataFrameApplication

		Public Shared Event SetDataSources()
		Public Shared Event InitializingApplication(ByVal e As InitializingApplicationEventArgs)
		Public Shared Event ShowLoginAndInitializeForm(ByVal e As ShowLoginAndInitFormEventArgs)
		Public Shared Event ShowGateway(ByVal e As ShowGatewayEventArgs)
		Public Shared Event UnhandledExceptionFound(ByVal e As UnhandledExceptionFoundEventArgs)

		''' <summary>
		''' Raises the start-up events and runs the first form of InitializingApplication's Forms as the main window, again
		''' each time it closes while the ShowGateway handlers ask for the gateway. An exception that no code catches goes
		''' to UnhandledExceptionFound.
		''' </summary>
		Public Shared Sub RunApplication()
			AddHandler System.Windows.Forms.Application.ThreadException, AddressOf OnThreadException
			Try
				RaiseEvent SetDataSources()
				Dim Init As New InitializingApplicationEventArgs()
				RaiseEvent InitializingApplication(Init)
				RaiseEvent ShowLoginAndInitializeForm(New ShowLoginAndInitFormEventArgs())
				Dim Gateway As New ShowGatewayEventArgs()
				Do
					System.Windows.Forms.Application.Run(CType(Activator.CreateInstance(Init.Forms(0)), Form))
					RaiseEvent ShowGateway(Gateway)
				Loop While Gateway.ShowGatewayAfterMainFormClose
			Catch ex As Exception
				RaiseEvent UnhandledExceptionFound(New UnhandledExceptionFoundEventArgs(ex))
			End Try
		End Sub

		Private Shared Sub OnThreadException(ByVal sender As Object, ByVal e As Threading.ThreadExceptionEventArgs)
			RaiseEvent UnhandledExceptionFound(New UnhandledExceptionFoundEventArgs(e.Exception))
		End Sub

	End Class

	Public Class InitializingApplicationEventArgs
		Inherits EventArgs

		''' <summary>
		''' The forms of the application; the first one is the main window.
		''' </summary>
		Public ReadOnly Property Forms As New List(Of Type)
	End Class

	Public Class ShowLoginAndInitFormEventArgs
		Inherits EventArgs
	End Class

	Public Class ShowGatewayEventArgs
		Inherits EventArgs

		Public Property ShowGatewayAfterMainFormClose As Boolean = True
	End Class

	Public Class UnhandledExceptionFoundEventArgs
		Inherits EventArgs

		Public Sub New(ByVal Exception As Exception)
			Me.Exception = Exception
		End Sub

		Public ReadOnly Property Exception As Exception
	End Class

End Namespace
