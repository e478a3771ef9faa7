Namespace MoneyManager

    ''' <summary>
    ''' Utilities.MoneyManager.AllocationType under the name that the files of this namespace's
    ''' parent use (MoneyManager.AllocationType); each member has the value of its namesake there.
    ''' </summary>
    Public Enum AllocationType
        Undefined = Utilities.MoneyManager.AllocationType.Undefined
        Balance = Utilities.MoneyManager.AllocationType.Balance
        Equity = Utilities.MoneyManager.AllocationType.Equity
        Manual = Utilities.MoneyManager.AllocationType.Manual
        Lamm = Utilities.MoneyManager.AllocationType.Lamm
        Pamm = Utilities.MoneyManager.AllocationType.Pamm
        Percentage_Of_Balance = Utilities.MoneyManager.AllocationType.Percentage_Of_Balance
        Percentage_Of_Equity = Utilities.MoneyManager.AllocationType.Percentage_Of_Equity
        Additional_Open_Orders = Utilities.MoneyManager.AllocationType.Additional_Open_Orders
    End Enum

    ''' <summary>
    ''' Utilities.MoneyManager.AllocationMode under the same kind of name.
    ''' </summary>
    Public Enum AllocationMode
        LAMM = Utilities.MoneyManager.AllocationMode.LAMM
        PAMM = Utilities.MoneyManager.AllocationMode.PAMM
        Percent = Utilities.MoneyManager.AllocationMode.Percent
    End Enum

End Namespace
