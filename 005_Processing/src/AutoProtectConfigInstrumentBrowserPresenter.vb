Imports System.ComponentModel
Imports Foundation.AutoProtectOrders
Imports Views

Public Class AutoProtectConfigInstrumentBrowserPresenter
	Inherits AbstractInstrumentBrowserPresenter

	Private _configs As BindingList(Of AutoProtectionConfig)

	Public ReadOnly Property Configs() As BindingList(Of AutoProtectionConfig)
		Get
			Return _configs
		End Get
	End Property

	''' <summary>
	''' The list passed in is kept by reference, so adds and removes here change the caller's
	''' list and, as a BindingList, raise ListChanged for bound views. It is assigned before
	''' InitializeBrowser so ShouldBeInitiallySelected has a list to read if it is called during
	''' initialisation.
	''' </summary>
	Public Sub New(ByVal view As IInstrumentBrowserView, ByVal configs As BindingList(Of AutoProtectionConfig))
		MyBase.New(view)
		_configs = configs

		InitializeBrowser()
	End Sub


	''' <summary>
	''' Checking adds a config built from the instrument and the default config; unchecking
	''' removes that instrument's config.
	''' </summary>
	Public Overrides Sub ItemSelectionChanged(ByVal instrument As String, ByVal ischecked As Boolean)
		If ischecked Then
			Configs.Add(AutoProtectionConfig.Of(instrument, GetDefaultConfig()))
		Else
			RemoveConfig(instrument)
		End If
	End Sub

	Private Sub RemoveConfig(ByVal instId As String)
		' Only the first match is removed, and leaving the loop at once keeps it from indexing
		' past the shortened list.
		For i As Integer = 0 To Configs.Count - 1
			If Configs(i).InstrumentId.Equals(instId) Then
				Configs.RemoveAt(i)
				Exit For
			End If
		Next i
	End Sub

	Protected Overrides Sub DeregisterHandlers()
		'no handlers as of now.
		'should they be introduced, remeber to un-subscribe from them here.
	End Sub

	Protected Overrides Sub RegisterHandlers()
		'no handlers as of now.
		'should they be introduced, remeber to subscribe to them here.
	End Sub

	Protected Overrides Function ShouldBeInitiallySelected(ByVal instrumentId As String) As Boolean
		Return Configs.Any(Function(config As AutoProtectionConfig) config.InstrumentId.Equals(instrumentId))
	End Function

	Private Function GetDefaultConfig() As AutoProtectionConfig
		Dim config As AutoProtectionConfig = _configs.FirstOrDefault(Function(conf As AutoProtectionConfig) conf.InstrumentId = " DEFAULT_CONFIG")
		' IIf evaluates both arguments, so the manager's default is fetched even when a list
		' entry is found.
		Return IIf(config IsNot Nothing, config, ClsGlobalConfig.AutoProtectionConfigManager.GetDefaultConfig())
	End Function
End Class
