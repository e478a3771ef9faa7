Partial Public Class newsAlertCtrl
    Inherits baseAlertCtrl

    Private _text As String
    ''' <summary>
    ''' Get and Set only use _text, so the value never passes to the base control's Text.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return _text
        End Get

        Set(ByVal value As String)
            _text = value
        End Set
    End Property

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Public Property Slot() As Integer
        Get
            Return _slot
        End Get
        Set(ByVal value As Integer)
            _slot = value

        End Set
    End Property
    ''' <summary>
    ''' Stores the table and adds each key, cast to String, to the drop-down in Hashtable order;
    ''' items already there are kept, so assigning again appends the new keys after them.
    ''' </summary>
    Public Property AvailableCurrencys() As Hashtable
        Get
            Return _availableCurrencies
        End Get
        Set(ByVal value As Hashtable)
            _availableCurrencies = value
            If value IsNot Nothing Then
                For Each ele As String In _availableCurrencies.Keys
                    tscbxCurrencies.Items.Add(ele)
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Always returns an empty string, whatever currency is selected.
    ''' </summary>
    Public Overrides Function Activate() As String
        Return String.Empty
    End Function


End Class
