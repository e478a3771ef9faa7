Imports System.Collections

Public Class Alert
	Private _currencies As ArrayList
	Private _status As StatusType
	Private _text As String
	Private _name As String
	Private _buysell As String
	Private _op As String
	Private _value As Double
	Private _type As AlertType
	Private _activated As Boolean

	Private _tree As Utilities.Tree(Of OurControls.ExpressionComponent)

	''' <summary>
	''' Shared by all alerts and advanced by Init in both constructors, so a default name uses
	''' the count before this alert; the first parameterless alert is "Alert0".
	''' </summary>
	Private Shared _alertNum As Integer
	Private _conditionals As ArrayList
	Private _soundOnAlerted As Boolean

	''' <summary>
	''' Assigning the list also rebuilds the expression tree through Treeify, so Evaluate
	''' follows the last list set; it must be set before Evaluate is called.
	''' </summary>
	Public Property Conditionals() As ArrayList
		Get
			Return _conditionals
		End Get
		Set(ByVal value As ArrayList)
			_conditionals = value
			SetTree(OurControls.ConditionalCtrl.Treeify(value))
		End Set
	End Property

	Public Sub SetTree(ByVal t As Utilities.Tree(Of OurControls.ExpressionComponent))
		_tree = t
	End Sub

	Public ReadOnly Property Currencies() As ArrayList
		Get
			Return _currencies
		End Get
	End Property

	''' <summary>
	''' One currency is returned as is; several are each followed by a space, e.g. "EURUSD
	''' GBPUSD "; an empty list gives an empty string.
	''' </summary>
	Public ReadOnly Property Currency() As String
		Get
			Dim s As String = String.Empty
			For Each cur As String In _currencies
				If _currencies.Count > 1 Then
					s = s & cur & " "
				Else
					s = cur
				End If
			Next
			Return s
		End Get
	End Property

	Public Property SoundWhenAlerted() As Boolean
		Get
			Return _soundOnAlerted
		End Get
		Set(ByVal value As Boolean)
			_soundOnAlerted = value
		End Set
	End Property

	Public Enum StatusType
		Active
		Alerted
		Disabled
	End Enum

	Public Property Status() As StatusType
		Get
			Return _status
		End Get
		Set(ByVal value As StatusType)
			_status = value
		End Set
	End Property

	Public Property Activated() As Boolean
		Get
			Return _activated
		End Get
		Set(ByVal value As Boolean)
			_activated = value
		End Set
	End Property

	Public Property Text() As String
		Get
			Return _text
		End Get
		Set(ByVal value As String)
			_text = value
		End Set
	End Property

	Public Property Type() As AlertType
		Get
			Return _type
		End Get
		Set(ByVal value As AlertType)
			_type = value
		End Set
	End Property

	Public Property Name() As String
		Get
			Return _name
		End Get
		Set(ByVal value As String)
			_name = value
		End Set
	End Property

	Public Property BuySell() As String
		Get
			Return _buysell
		End Get
		Set(ByVal value As String)
			_buysell = value
		End Set
	End Property

	Public Property Op() As String
		Get
			Return _op
		End Get
		Set(ByVal value As String)
			_op = value
		End Set
	End Property

	Public Property AlertAtValue() As Double
		Get
			Return _value
		End Get
		Set(ByVal value As Double)
			_value = value
		End Set
	End Property

	''' <summary>
	''' The result is whatever the root node's component evaluates to, using the tree built when
	''' Conditionals was last set.
	''' </summary>
	Public Function Evaluate() As Boolean
		Dim cp As Utilities.TreeNode(Of OurControls.ExpressionComponent) = _tree.Root
		Dim bool As Boolean = cp.NodeObject.Evaluate
		Return bool
	End Function

	''' <summary>
	''' idx is zero-based into Conditionals, and each element must be a ConditionalCtrl or the
	''' cast fails.
	''' </summary>
	Public Function Condition(ByVal idx As Integer) As String
		Return DirectCast(_conditionals.Item(idx), OurControls.ConditionalCtrl).Condition
	End Function

	Public Function Value(ByVal idx As Integer) As Double
		Return DirectCast(_conditionals.Item(idx), OurControls.ConditionalCtrl).Value
	End Function

	Public Sub New(ByVal name As String)
		_name = name
		Init()
	End Sub

	Public Sub New()
		_name = "Alert" & _alertNum
		Init()
	End Sub

	''' <summary>
	''' Every new alert starts Disabled with sound on, whichever constructor ran.
	''' </summary>
	Private Sub Init()
		_currencies = New ArrayList
		_status = StatusType.Disabled
		_alertNum += 1
		_soundOnAlerted = True
	End Sub

End Class	'Alert Class
