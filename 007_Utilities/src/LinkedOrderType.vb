Imports System.Collections
Public Class LinkedOrderType

    ''' <summary>
    ''' Child legs of this order; element i holds the leg whose LinkNumber is i + 1.
    ''' </summary>
    Public _LinkedOrders As ArrayList
    Public _myLinkNumber As Integer
    ''' <summary>
    ''' GetFirst and GetNext share this iteration cursor, so two walks over the same order at the
    ''' same time disturb each other.
    ''' </summary>
    Protected _currentLink As Integer
    Protected _parentOrder As LinkedOrderType


    ''' <summary>
    ''' Links the new leg in both directions and numbers it by the list size after adding, so
    ''' numbering starts at 1: the first leg added gets 1 and the third gets 3. GetNext and the
    ''' indexer both subtract 1 to match.
    ''' </summary>
    Protected Sub AddToLinkedOrders(ByVal link As LinkedOrderType)

        _LinkedOrders.Add(link)
        link.Parent = Me
        link.LinkNumber = _LinkedOrders.Count

    End Sub

    Public Property Parent() As LinkedOrderType
        Get
            Return _parentOrder
        End Get
        Set(ByVal value As LinkedOrderType)
            _parentOrder = value
        End Set
    End Property

    ''' <summary>
    ''' zero returns itself, ie the first order
    ''' </summary>
    Default Public ReadOnly Property GetLinkedOrder(ByVal legNum As UShort) As LinkedOrderType
        Get
            'zero returns itself, ie the first order
            Return If(_LinkedOrders.Count = 0 Or legNum = 0, Me, _LinkedOrders(legNum - 1))
        End Get
   
    End Property

   
    Public Function GetFirst() As LinkedOrderType
        _currentLink = 0
        Return Me
    End Function

    ''' <summary>
    ''' Advances the cursor before reading. After GetFirst, an order with two legs returns leg 1,
    ''' then leg 2, then Nothing on every later call until GetFirst resets the cursor.
    ''' </summary>
    Public Function GetNext() As LinkedOrderType
        Dim numLinks As Integer
        Dim aNewOrder As QFBaseOrderType = Nothing

        numLinks = _LinkedOrders.Count

        'Increment the link counter by 1
        _currentLink = _currentLink + 1

        ' If no more orders in the list then return nothing
        If _LinkedOrders.Count = 0 Or _currentLink > numLinks Then Return Nothing

        Return _LinkedOrders(_currentLink - 1)

    End Function

    Public Property LinkNumber() As Integer
        Get
            Return _myLinkNumber
        End Get
        Set(ByVal value As Integer)
            _myLinkNumber = value
        End Set
    End Property

End Class
