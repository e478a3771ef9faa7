Public Class baseAlertCtrl

    Protected _availableCurrencies As Hashtable
	Protected _slot As Integer

	Public Sub New()

		' This call is required by the designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.

	End Sub

	''' <summary>
	''' The base returns Nothing. Derived alert controls override it.
	''' </summary>
	Public Overridable Function Activate() As String
		Return Nothing
	End Function

	''' <summary>
	''' The base getter always returns an empty string, and the setter discards its value.
	''' </summary>
	Public Overridable Property LogicalOperator() As String
		Get
			Return String.Empty
		End Get
		Set(value As String)
		End Set
	End Property

End Class
