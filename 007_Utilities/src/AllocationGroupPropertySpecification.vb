''' <summary>
''' Groups five white-label items for an allocation group: the allocation, its type and three lot
''' sizes.
''' </summary>
Public Class AllocationGroupPropertySpecification
    Public allocation As WhiteLabelSupport.WhiteLabelItem
    Public type As WhiteLabelSupport.WhiteLabelItem
    Public lotsize As WhiteLabelSupport.WhiteLabelItem
    Public lotsizeAG As WhiteLabelSupport.WhiteLabelItem
    Public lotsizeAU As WhiteLabelSupport.WhiteLabelItem

    ''' <summary>
    ''' The arguments take AU before AG, the reverse of the field order. Passing values by position
    ''' in field order would swap lotsizeAU and lotsizeAG.
    ''' </summary>
    Public Sub New(ByVal a As WhiteLabelSupport.WhiteLabelItem, ByVal t As WhiteLabelSupport.WhiteLabelItem, ByVal ls As WhiteLabelSupport.WhiteLabelItem, ByVal lsau As WhiteLabelSupport.WhiteLabelItem, ByVal lsag As WhiteLabelSupport.WhiteLabelItem)
        allocation = a
        type = t
        lotsize = ls
        lotsizeAG = lsag
        lotsizeAU = lsau
    End Sub
End Class
