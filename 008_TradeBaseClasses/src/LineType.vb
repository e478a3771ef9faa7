Public Class LineType
    Inherits Graphable

    ''' <summary>
    ''' Maps each timestamp to a value; a Hashtable keeps no time order, so the points come back
    ''' unsorted.
    ''' </summary>
    Private _userDefinedData As Hashtable

    Sub New()
        Init()
        _myType = Displayer.GraphTypes.Line
        _userDefinedData = New Hashtable()
    End Sub

    Public ReadOnly Property UserData() As Hashtable
        Get
            Return _userDefinedData
        End Get
    End Property

    Public Overrides Function Count() As Integer
        Return _userDefinedData.Count
    End Function

    ''' <summary>
    ''' A repeated timestamp is ignored and the first value kept: AddData(t, 1.25) and then
    ''' AddData(t, 1.30) leaves 1.25.
    ''' </summary>
    Public Sub AddData(ByVal updateTime As Date, ByVal value As Double)
        If Not _userDefinedData.Contains(updateTime) Then
            _userDefinedData.Add(updateTime, value)
        End If
    End Sub

    ''' <summary>
    ''' Converts an OLE Automation date with Date.FromOADate, then applies the same duplicate
    ''' rule.
    ''' </summary>
    Public Sub AddData(ByVal t_time As Double, ByVal value As Double)
        AddData(Date.FromOADate(t_time), value)
    End Sub


    Public Overrides Sub Draw(ByVal disp As Displayer)
        disp.DrawLine(Me)
    End Sub

    Public Overrides Sub Hide(ByVal disp As Displayer)
        disp.HideLine(Me)
    End Sub

End Class
