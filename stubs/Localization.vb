'-----------------------------------------------------------------------------------------------------------------------------------------
'Stand-in for the StrataFrame messaging and localization (MicroFour.StrataFrame.Messaging and .UI), which can't be had here.
'-----------------------------------------------------------------------------------------------------------------------------------------
Namespace Global.MicroFour.StrataFrame.Messaging

	Public Enum MessageKeyDataType
		CodeKey
	End Enum

End Namespace

Namespace Global.MicroFour.StrataFrame.UI

	Public NotInheritable Class Localization

		Public Shared Property MessageKeyType As Messaging.MessageKeyDataType
		Public Shared Property MessageLocaleID As Integer

		''' <summary>
		''' The locale id of the language that the application runs in: the user interface culture's.
		''' </summary>
		Public Shared Function GetActiveLanguage(ByVal ApplicationKey As String) As Integer
			Return Globalization.CultureInfo.CurrentUICulture.LCID
		End Function

	End Class

End Namespace
