Public Class ClsSettingItem '  an abstract base class for each of the different type of setting controls
    ' that we might want to display.  Combo boxes, spinners etc.
    Protected _name As String
    Protected m_label As String
    Protected m_description As String
    ''' <summary>
    ''' Defaults to False, and a derived SetControlValue disables its control while this is
    ''' False. Set Editable to True before Value is first assigned.
    ''' </summary>
    Protected _editable As Boolean
    Protected m_category As String
    ''' <summary>
    ''' Stores the starting value without calling SetControlValue. A derived control shows it
    ''' only once Value is assigned or the control is rebuilt.
    ''' </summary>
    Public Sub New(ByVal name As String, ByVal val As Object)
        _name = name
        _val = val
    End Sub
    Private _maximum, _minimum, _increment As Double
    Protected _val As Object
    ''' <summary>
    ''' Setting pushes the new value into the control through SetControlValue. Reading returns
    ''' the stored field, which holds user edits only after GetControlValue has copied them
    ''' back.
    ''' </summary>
    Public Property Value() As Object
        Get
            Return _val
        End Get
        Set(ByVal value As Object)
            _val = value
            SetControlValue()
        End Set

    End Property

    ''' <summary>
    ''' Each range setter stores the number and then calls its matching hook (SetMaximum,
    ''' SetMinimum or SetIncrement). Only the numeric item acts on these hooks.
    ''' </summary>
    Property Maximum() As Double
        Get
            Return _maximum
        End Get
        Set(ByVal value As Double)
            _maximum = value
            SetMaximum()
        End Set
    End Property

    Property Minimum() As Double
        Get
            Return _minimum
        End Get
        Set(ByVal value As Double)
            _minimum = value
            SetMinimum()
        End Set
    End Property

    Property Increment() As Double
        Get
            Return _increment
        End Get
        Set(ByVal value As Double)
            _increment = value
            SetIncrement()
        End Set
    End Property

    ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    Public Overridable Sub SetIncrement()

    End Sub

    Public Overridable Sub SetMinimum()

    End Sub

    Public Overridable Sub SetMaximum()

    End Sub

    Public Overridable Sub GetControlValue()

    End Sub

    Public Overridable Sub SetControlValue()

    End Sub

    ''' <summary>
    ''' Returns the Windows Forms control to place on a settings screen; the base item has none.
    ''' </summary>
    Public Overridable Function Control() As Object
        Return Nothing
    End Function

    Public Property Category() As String
        Get
            Return m_category
        End Get
        Set(ByVal value As String)
            m_category = value
        End Set
    End Property

    Public Property Label() As String
        Get
            Return m_label
        End Get
        Set(ByVal value As String)
            m_label = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_description
        End Get
        Set(ByVal value As String)
            m_description = value
        End Set
    End Property

    Public Property Editable() As Boolean
        Get
            Return _editable
        End Get
        Set(ByVal value As Boolean)
            _editable = value
        End Set
    End Property
End Class
