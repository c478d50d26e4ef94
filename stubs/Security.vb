'-----------------------------------------------------------------------------------------------------------------------------------------
'Stand-in for the StrataFrame security (MicroFour.StrataFrame.Security), which can't be had here. With no users and roles, every
'permission starts out granted.
'-----------------------------------------------------------------------------------------------------------------------------------------
Namespace Global.MicroFour.StrataFrame.Security

	Public Enum PermissionAction
		Grant
		[ReadOnly]
		Deny
	End Enum

	Public Class PermissionInfo

		Public Property Action As PermissionAction

	End Class

End Namespace
