' Exposes shared event topic name constants within this module's Constants namespace.
Namespace Constants
	Public Class EventTopicNames
		Inherits TALMEBEX.Infrastructure.Interface.Constants.EventTopicNames

	End Class
End Namespace
