''' <summary>
''' The request code that Utils.GetRetailAccountsRequestDataType reads as "every kind of account
''' information" (0), under the name Processing's Connection asks for it.
''' </summary>
Partial Public Class retailAccountsRequestDataType
    Public Const All As Short = 0
End Class
