Imports System.Globalization

Imports Utilities.MoneyManager
Imports Utilities.WhiteLabelSupport
Imports Utilities

Namespace MoneyManager
''' <summary>
''' Represents one money-manager allocation group whose account amounts, PAMM/LAMM mode and lot
''' sizes are stored as white-label strings, with the keys found from the group name by the nested
''' PropertySpecification. Type, Allocations and LotSizes each load from those strings on first
''' read. Each can be replaced in memory and reaches storage only when Save runs. Reload discards
''' in-memory edits, and Clear blanks the stored strings. LAMM-only helpers scale each amount by the
''' lot size that applies to a currency pair, and equality compares name, mode, lot sizes and every
''' account amount.
''' </summary>
Public Class AllocationGroup
    Implements IEquatable(Of AllocationGroup)

#Region " Fields "

    ''' <summary>
    ''' Holds the white-label keys under which one group's values are stored; the lot-size keys are
    ''' nullable because a group may have no lot-size storage at all.
    ''' </summary>
    Private Class PropertySpecification

        Private _allocations As WhiteLabelSupport.WhiteLabelItem
        Private _type As WhiteLabelSupport.WhiteLabelItem
        Private _lotSize As WhiteLabelSupport.WhiteLabelItem?
        Private _lotSizeGold As WhiteLabelSupport.WhiteLabelItem?
        Private _lotSizeSilver As WhiteLabelSupport.WhiteLabelItem?

#Region " Properties "

        Public Property Allocations As WhiteLabelSupport.WhiteLabelItem
            Get
                Return _allocations
            End Get
            Private Set(ByVal value As WhiteLabelSupport.WhiteLabelItem)
                _allocations = value
            End Set
        End Property

        Public Property Type As WhiteLabelSupport.WhiteLabelItem
            Get
                Return _type
            End Get
            Private Set(ByVal value As WhiteLabelSupport.WhiteLabelItem)
                _type = value
            End Set
        End Property

        Public Property LotSize As WhiteLabelSupport.WhiteLabelItem?
            Get
                Return _lotSize
            End Get
            Private Set(ByVal value As WhiteLabelSupport.WhiteLabelItem?)
                _lotSize = value
            End Set
        End Property

        Public Property LotSizeGold As WhiteLabelSupport.WhiteLabelItem?
            Get
                Return _lotSizeGold
            End Get
            Private Set(ByVal value As WhiteLabelSupport.WhiteLabelItem?)
                _lotSizeGold = value
            End Set
        End Property

        Public Property LotSizeSilver As WhiteLabelSupport.WhiteLabelItem?
            Get
                Return _lotSizeSilver
            End Get
            Private Set(ByVal value As WhiteLabelSupport.WhiteLabelItem?)
                _lotSizeSilver = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Compares the name with each known group resource string in turn and returns the keys for
        ''' the first match. The new PAMM group gets no lot-size keys, so every lot-size save, load
        ''' and clear for it is skipped and its lot sizes always load as Nothing. Any other name
        ''' throws ArgumentException, which surfaces on the first access that needs storage, not in
        ''' the AllocationGroup constructor.
        ''' </summary>
        Public Shared Function GetPropertySpecification(ByVal groupName As String) As PropertySpecification
            If My.Resources.Resources.AllocationDefaultGroup = groupName Then Return New PropertySpecification() With {.Allocations = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET, .Type = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE, .LotSize = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE, .LotSizeGold = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AU, .LotSizeSilver = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AG}
            If My.Resources.Resources.AllocationGroup1 = groupName Then Return New PropertySpecification() With {.Allocations = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET_1, .Type = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE_1, .LotSize = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE1, .LotSizeGold = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AU1, .LotSizeSilver = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AG1}
            If My.Resources.Resources.AllocationGroup2 = groupName Then Return New PropertySpecification() With {.Allocations = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET_2, .Type = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE_2, .LotSize = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE2, .LotSizeGold = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AU2, .LotSizeSilver = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AG2}
            If My.Resources.Resources.AllocationGroup3 = groupName Then Return New PropertySpecification() With {.Allocations = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET_3, .Type = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE_3, .LotSize = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE3, .LotSizeGold = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AU3, .LotSizeSilver = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AG3}
            If My.Resources.Resources.newpammgroup = groupName Then Return New PropertySpecification() With {.Allocations = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET_PAMM_MANUAL_ENTER, .Type = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE_PAMM_MANUAL_ENTER, .LotSize = Nothing, .LotSizeGold = Nothing, .LotSizeSilver = Nothing}
            If My.Resources.Resources.newlammGroup = groupName Then Return New PropertySpecification() With {.Allocations = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_SET_LAMM_MANUAL_ENTER, .Type = WhiteLabelSupport.WhiteLabelItem.MM_ALLOCATION_TYPE_LAMM_MANUAL_ENTER, .LotSize = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_MANUAL_ENTER, .LotSizeGold = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AU_MANUAL_ENTER, .LotSizeSilver = WhiteLabelSupport.WhiteLabelItem.MM_LOTSIZE_AG_MANUAL_ENTER}
            Throw New ArgumentException("Invalid allocation group name supplied to PropertySpecification.GetPropertySpecification.")
        End Function

    End Class

#End Region

#Region " Properties "

    Public ReadOnly Property Name As String

    ''' <summary>
    ''' Nothing means not yet loaded; the Type getter fills it from storage on first read.
    ''' </summary>
    Private _type As AllocationType?

    ''' <summary>
    ''' Maps account identifier to allocated amount; Nothing until first loaded.
    ''' </summary>
    Private _allocations As Dictionary(Of String, Decimal)

    Private _lotSizes As LotSizes

#End Region

#Region "Constructors"

    Public Sub New(ByVal name As String)
        Me.Name = name
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' An assigned value replaces the loaded one in memory only and reaches storage through Save.
    ''' </summary>
    Public Property Type() As AllocationType
        Get
            If Not _type.HasValue Then
                _type = LoadAllocationType()
            End If

            Return _type.Value
        End Get
        Set(ByVal value As AllocationType)
            _type = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the cached dictionary itself, so callers that add or change entries
    ''' edit the group's state directly and must call Save to persist them.
    ''' </summary>
    Public Property Allocations() As Dictionary(Of String, Decimal)
        Get
            If _allocations Is Nothing Then
                _allocations = LoadAllocations()
            End If

            Return _allocations
        End Get
        Set(ByVal value As Dictionary(Of String, Decimal))
            _allocations = value
        End Set
    End Property

    Public Property LotSizes() As LotSizes
        Get
            If _lotSizes Is Nothing Then
                _lotSizes = LoadLotSizes()
            End If

            Return _lotSizes
        End Get
        Set(ByVal value As LotSizes)
            _lotSizes = value
        End Set
    End Property

    ''' <summary>
    ''' Sums all amounts and rounds to four decimal places, e.g. 0.33333 + 0.66667 gives 1.0000;
    ''' allocations load first if they are not cached yet.
    ''' </summary>
    Public ReadOnly Property TotalAllocation() As Decimal
        Get
            Return Math.Round(Allocations.Values.Sum(), 4)
        End Get
    End Property

    ''' <summary>
    ''' Multiplies each account amount by the lot size that applies to the pair and sums the
    ''' products; amounts 2 and 3 with a lot size of 10 give 50. Any mode other than Lamm throws
    ''' ApplicationException.
    ''' </summary>
    Public Function GetTotalAmountForLAMMAllocation(ByVal currencyPair As String) As Decimal
        If Type = AllocationType.Lamm Then
            Return Allocations.Values.Sum(Function(amount As Decimal) amount * LotSizes.GetApplicableLotSize(currencyPair))
        Else
            Throw New ApplicationException("Cannot get absolute total allocation in PAMM mode.")
        End If
    End Function

#End Region

#Region "Private Properties"

    ''' <summary>
    ''' Evaluated again on every access, so each use repeats the name lookup and throws for an
    ''' unknown group name.
    ''' </summary>
    Private ReadOnly Property PropertySpec As PropertySpecification
        Get
            Return PropertySpecification.GetPropertySpecification(Name)
        End Get
    End Property

#End Region

#Region "Public Service Methods"

    ''' <summary>
    ''' Builds the stored form "account=amount;" for each entry with a positive amount. Zero and
    ''' negative amounts are dropped, so they disappear after a save and reload, and so is an amount
    ''' too small to show at four decimals, which would otherwise be stored with no amount. The
    ''' "#.####" format rounds to four decimals and writes no leading zero, e.g. 1.23456 gives
    ''' "1.2346" and 0.25 gives ".25", using the current culture's decimal separator, which is the
    ''' form ClientManager reads back from the same stored text when it allocates an order.
    ''' </summary>
    Public Function ToAllocationString() As String
        Dim query As IEnumerable(Of String) =
            From kvp In Allocations
            Let amount = kvp.Value.ToString("#.####")
            Where kvp.Value > 0 AndAlso amount <> String.Empty
            Select String.Concat(kvp.Key, "=", amount, ";")

        Return String.Join("", query.ToArray())
    End Function

    ''' <summary>
    ''' Same layout as ToAllocationString, but each amount is first scaled by the applicable lot
    ''' size; account 1001 with 2 and a lot size of 10 gives "1001=20;". Any mode other than Lamm
    ''' throws ApplicationException.
    ''' </summary>
    Public Function ToAllocationStringWithAbsoluteAmounts(ByVal currencyPair As String) As String
        If Type = AllocationType.Lamm Then
            Dim query As IEnumerable(Of String) =
                From kvp In Allocations
                Where kvp.Value > 0
                Select String.Concat(kvp.Key, "=", (kvp.Value*LotSizes.GetApplicableLotSize(currencyPair)).ToString("#.####"), ";")

            Return String.Join("", query.ToArray())
        Else
            Throw New ApplicationException("Cannot get absolute allocation string in PAMM mode.")
        End If
    End Function

    ''' <summary>
    ''' Each step reads its property through the lazy getter, so a value that was never read or set
    ''' is loaded from storage and written back unchanged.
    ''' </summary>
    Public Sub Save()
        SaveAllocations()
        SaveAllocationType()
        SaveLotSizes()
    End Sub

    ''' <summary>
    ''' Overwrites all three cached values with freshly loaded ones, discarding any unsaved
    ''' in-memory changes.
    ''' </summary>
    Public Sub Reload()
        Allocations = LoadAllocations()
        Type = LoadAllocationType()
        LotSizes = LoadLotSizes()
    End Sub

    ''' <summary>
    ''' Blanks the stored strings only and leaves the cached in-memory values in place, so getters
    ''' keep returning them until Reload, and a later Save writes them back. Lot-size keys are
    ''' cleared only where the group has them.
    ''' </summary>
    Public Sub Clear()
        WhiteLabelString(PropertySpec.Allocations, String.Empty) = String.Empty
        WhiteLabelString(PropertySpec.Type, String.Empty) = String.Empty
        If PropertySpec.LotSize IsNot Nothing Then
            WhiteLabelString(PropertySpec.LotSize.Value, String.Empty) = String.Empty
        End If
        If PropertySpec.LotSizeGold IsNot Nothing Then
            WhiteLabelString(PropertySpec.LotSizeGold.Value, String.Empty) = String.Empty
        End If
        If PropertySpec.LotSizeSilver IsNot Nothing Then
            WhiteLabelString(PropertySpec.LotSizeSilver.Value, String.Empty) = String.Empty
        End If
    End Sub

#End Region

#Region " Private Methods "
#Region "Save Methods"

    Private Sub SaveAllocations()
        WhiteLabelString(PropertySpec.Allocations, String.Empty) = ToAllocationString()
    End Sub

    Private Sub SaveAllocationType()
        ' Stores the enum member name, which LoadAllocationType parses back with Enum.Parse.
        WhiteLabelString(PropertySpec.Type, String.Empty) = Type.ToString()
    End Sub

    Private Sub SaveLotSizes()
        SaveCurrencyLotSize()
        SaveGoldLotSize()
        SaveSilverLotSize()
    End Sub

    ''' <summary>
    ''' Writes the size with the invariant culture, or an empty string when unset so it loads back
    ''' as Nothing; skipped entirely when the group has no key for it.
    ''' </summary>
    Private Sub SaveCurrencyLotSize()
        If PropertySpec.LotSize Is Nothing Then Return
        WhiteLabelString(PropertySpec.LotSize.Value, String.Empty) = If(LotSizes.Currency IsNot Nothing, LotSizes.Currency.Value.ToString(CultureInfo.InvariantCulture), "")
    End Sub

    ''' <summary>
    ''' Same pattern as SaveCurrencyLotSize, for the gold key.
    ''' </summary>
    Private Sub SaveGoldLotSize()
        If PropertySpec.LotSizeGold Is Nothing Then Return
        WhiteLabelString(PropertySpec.LotSizeGold.Value, String.Empty) = If(LotSizes.Gold IsNot Nothing, LotSizes.Gold.Value.ToString(CultureInfo.InvariantCulture), "")
    End Sub

    ''' <summary>
    ''' Same pattern as SaveCurrencyLotSize, for the silver key.
    ''' </summary>
    Private Sub SaveSilverLotSize()
        If PropertySpec.LotSizeSilver Is Nothing Then Return
        WhiteLabelString(PropertySpec.LotSizeSilver.Value, String.Empty) = If(LotSizes.Silver IsNot Nothing, LotSizes.Silver.Value.ToString(CultureInfo.InvariantCulture), "")
    End Sub
#End Region

#Region "Load Methods"

    Private Function LoadAllocations() As Dictionary(Of String, Decimal)
        Return CreateAllocationDictionary(WhiteLabelString(PropertySpec.Allocations, String.Empty))
    End Function

    Private Function LoadAllocationType() As AllocationType
        Dim value As String = WhiteLabelString(PropertySpec.Type, String.Empty)
        Dim allocType As AllocationType

        Try
            allocType = CType([Enum].Parse(GetType(AllocationType), value), AllocationType)
        Catch ex As Exception
            ' An empty, unknown or out-of-range stored value lands here, and the mode defaults to
            ' Pamm when Utils.IsPAMMEnabled() returns True and to Lamm otherwise. Every other
            ' exception is rethrown.
            If TypeOf ex Is ArgumentNullException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is OverflowException Then
                allocType = If(Utils.IsPAMMEnabled(), AllocationType.Pamm, AllocationType.Lamm)
            Else
                Throw
            End If
        End Try

        Return allocType
    End Function

    ''' <summary>
    ''' Loads each size on its own; a missing key or non-integer text yields Nothing, which
    ''' GetApplicableLotSize treats as 1.
    ''' </summary>
    Private Function LoadLotSizes() As LotSizes
        Return New LotSizes() With _
        {
            .Currency = LoadCurrencyLotSize(),
            .Gold = LoadGoldLotSize(),
            .SIlver = LoadSilverLotSize()
        }
    End Function

    Private Function LoadCurrencyLotSize() As Integer?
        Return LoadLotSize(PropertySpec.LotSize)
    End Function

    Private Function LoadSilverLotSize() As Integer?
        Return LoadLotSize(PropertySpec.LotSizeSilver)
    End Function

    Private Function LoadGoldLotSize() As Integer?
        Return LoadLotSize(PropertySpec.LotSizeGold)
    End Function

    ''' <summary>
    ''' A Nothing key leaves value as Nothing, which Integer.TryParse rejects, so a missing key and
    ''' unparsable text both give Nothing rather than an exception; e.g. "100" gives 100 and "1.5"
    ''' gives Nothing.
    ''' </summary>
    Private Shared Function LoadLotSize(ByVal item As WhiteLabelSupport.WhiteLabelItem?) As Integer?
        Dim value As String = If(item Is Nothing, Nothing, WhiteLabelString(item.Value, String.Empty))
        Dim lotSize As Integer

        If Integer.TryParse(value, lotSize) Then Return lotSize
        Return Nothing
    End Function

#End Region

#Region "Misc Methods"

    ''' <summary>
    ''' An empty string gives an empty dictionary. Empty segments from trailing or doubled
    ''' semicolons are removed, and each remaining segment must hold an account and an amount
    ''' separated by '='. A repeated account makes ToDictionary throw ArgumentException.
    ''' </summary>
    Private Shared Function CreateAllocationDictionary(ByVal allocations As String) As Dictionary(Of String, Decimal)
        Dim dictionary As New Dictionary(Of String, Decimal)

        If allocations = String.Empty Then Return dictionary

        Dim arr() As String = allocations.Split({";"c}, StringSplitOptions.RemoveEmptyEntries)

        Return arr.ToDictionary(Function(alloc As String) RetrieveAccountFromAllocation(alloc),
                                Function(alloc As String) RetrieveAmountFromAllocation(alloc))
    End Function

    Private Shared Function RetrieveAccountFromAllocation(ByVal allocation As String) As String
        Return allocation.Split({"="c}, StringSplitOptions.RemoveEmptyEntries)(0)
    End Function

    ''' <summary>
    ''' Accepts only digits and a decimal point, invariant first and then the current culture's, and anything else, including
    ''' a minus sign, yields 0. In a culture using '.', "1.5" gives 1.5 and "-2" gives 0.
    ''' </summary>
    Private Shared Function RetrieveAmountFromAllocation(ByVal allocation As String) As Decimal
        Dim value As Decimal
        Dim amount As String = allocation.Split({"="c}, StringSplitOptions.RemoveEmptyEntries)(1)

        If Not Decimal.TryParse(amount, NumberStyles.AllowDecimalPoint, NumberFormatInfo.InvariantInfo, value) AndAlso
           Not Decimal.TryParse(amount, NumberStyles.AllowDecimalPoint, NumberFormatInfo.CurrentInfo, value) Then
            Return 0D
        End If

        Return value
    End Function

#End Region
#End Region

#Region " IEquatable "

    ''' <summary>
    ''' Compares the cheapest fields first. Reading Type, LotSizes and Allocations on both groups
    ''' loads any value not yet cached. With equal counts, finding every key of this group in the
    ''' other with the same amount means the key sets are identical.
    ''' </summary>
    Public Overloads Function Equals(other As AllocationGroup) As Boolean Implements IEquatable(Of AllocationGroup).Equals
        If Name <> other.Name Then Return False
        If Type <> other.Type Then Return False
        If Not LotSizes.Equals(other.LotSizes) Then Return False
        If Allocations.Count <> other.Allocations.Count Then Return False
        If Not Allocations.All(Function(kvp) other.Allocations.ContainsKey(kvp.Key) AndAlso other.Allocations(kvp.Key) = kvp.Value) Then Return False

        Return True
    End Function

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Uses only Name, which equal groups always share, so hashing stays consistent with Equals
    ''' because the name is read-only.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return Name.GetHashCode()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Delegates to the typed Equals after the cast; a Nothing argument returns False.
        Dim item As AllocationGroup = CType(obj, AllocationGroup)

        If item Is Nothing Then Return False
        Return Equals(item)
    End Function

#End Region

End Class
End Namespace
