Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

''' <summary>
''' Holds the outcome of one finished cancel-hub-order call. The reply slots live here, while
''' the error, the cancelled flag and the caller's state live in the base class. Every other
''' class in this namespace repeats this shape and differs only in the type Result casts to.
''' DebuggerStepThrough makes the debugger step over these members rather than into them.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class CancelHubOrderCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    ''' <summary>
    ''' Reply slots as they were handed in. Only element 0 is ever read, so any further elements
    ''' are ignored. The field keeps the caller's array reference, so later writes to that array
    ''' show through Result.
    ''' </summary>
    Private results() As Object
    
    ''' <summary>
    ''' Friend scope means only code in this assembly can build one; other code receives it from
    ''' a completion event. No argument is checked here, so a Nothing or zero-length array is
    ''' accepted and fails only when Result is read.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        ' The error and the cancelled flag must reach the base class, because
        ' RaiseExceptionIfNecessary reads them from there and not from this class.
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' Reading Result checks first and casts second. With exception Nothing, cancelled False
    ''' and results = {reply}, it returns that reply. With results Nothing it throws
    ''' NullReferenceException, and with a zero-length array it throws IndexOutOfRangeException.
    ''' </summary>
    Public ReadOnly Property Result() As cancelHubOrderResponse
        Get
            ' If an error was stored, this throws TargetInvocationException with that error as
            ' InnerException. Otherwise, if the call was cancelled, it throws
            ' InvalidOperationException. Either way, a failed call never reaches the cast
            ' below.
            Me.RaiseExceptionIfNecessary
            ' If slot 0 holds some other type, CType throws InvalidCastException. A Nothing
            ' slot passes through as Nothing, so a call that reported no error can still yield
            ' Nothing.
            Return CType(Me.results(0),cancelHubOrderResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply of a settlement-account creation call as createSettAccountResponse. Nothing
''' is cached, so every read of Result repeats the error check and the cast.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class CreateSettAccountCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        ' The array is kept as given, and its shape is not checked until Result indexes it.
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As createSettAccountResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),createSettAccountResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a margin upload reply. A handler that reads Result without a Try block lets a failed
''' upload escape the event handler as TargetInvocationException.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class MarginUploadCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As marginUploadResponse
        Get
            ' The check runs before indexing, so a faulted upload surfaces as its real error
            ' wrapped in TargetInvocationException, not as a cast or index error on a missing
            ' slot.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),marginUploadResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to a margin-rates upload, exposed as marginRatesUploadResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class MarginRatesUploadCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' Each read re-runs the check, so reading Result twice after a failure throws twice. To
    ''' branch without catching, a caller can test the inherited Error and Cancelled properties
    ''' first.
    ''' </summary>
    Public ReadOnly Property Result() As marginRatesUploadResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),marginRatesUploadResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a commission upload reply as commissionUploadResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class CommissionUploadCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        ' Stored without copying or validation. A zero-length array is detected only when
        ' Result reads element 0.
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As commissionUploadResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),commissionUploadResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a hub margin-balance query. Unlike the single-reply wrappers above, its payload is a
''' whole array of BalanceInformation.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetHubMarginBalancesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' The cast is a reference conversion. An Object holding BalanceInformation() comes back as
    ''' the same array instance, so one handler's changes to elements are seen by any other code
    ''' reading Result.
    ''' </summary>
    Public ReadOnly Property Result() As BalanceInformation()
        Get
            Me.RaiseExceptionIfNecessary
            ' A Nothing slot yields Nothing, not a zero-length array, so a For Each over
            ' Result must test for Nothing first.
            Return CType(Me.results(0),BalanceInformation())
        End Get
    End Property
End Class

''' <summary>
''' Wraps an account-equity report request for the hub, typed as
''' getHubAccountEquityReportResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetHubAccountEquityReportCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As getHubAccountEquityReportResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' The whole report arrives as one object in slot 0. Nothing here splits it by
            ' account.
            Return CType(Me.results(0),getHubAccountEquityReportResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to an account creation as createAccountResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class CreateAccountCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As createAccountResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' A wrong reply type in slot 0 throws InvalidCastException here, after the error
            ' check has already passed.
            Return CType(Me.results(0),createAccountResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to an account edit. Its layout matches the creation wrapper, but its Result
''' type is editAccountResponse, so the two are not interchangeable.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class EditAccountCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As editAccountResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),editAccountResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to adding a login to an account, as addAccountLoginResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class AddAccountLoginCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As addAccountLoginResponse
        Get
            ' A cancelled call throws InvalidOperationException here, even if the reply slot
            ' was filled.
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),addAccountLoginResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps an account-list query whose payload is an array of getAccountListResponseAccount
''' entries.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetAccountListCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    ''' <summary>
    ''' The result is an array. Read it into a local once, because each property read repeats
    ''' the check and returns the same array reference.
    ''' </summary>
    Public ReadOnly Property Result() As getAccountListResponseAccount()
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),getAccountListResponseAccount())
        End Get
    End Property
End Class

''' <summary>
''' Wraps an account query that yields Account objects directly, unlike the list wrapper above,
''' whose element type is getAccountListResponseAccount.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetAccountsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As Account()
        Get
            Me.RaiseExceptionIfNecessary
            ' An array of a different element type in slot 0 throws InvalidCastException, not
            ' a partial conversion.
            Return CType(Me.results(0),Account())
        End Get
    End Property
End Class

''' <summary>
''' Wraps a roll-rate query. Its Result type, RollRate(), is the same one the edit wrapper below
''' returns.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetRollRatesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As RollRate()
        Get
            Me.RaiseExceptionIfNecessary
            ' Slot 0 must already hold a RollRate array. With three rates, Result.Length is 3,
            ' and Nothing gives Nothing.
            Return CType(Me.results(0),RollRate())
        End Get
    End Property
End Class

''' <summary>
''' Wraps a roll-rate edit. Because it returns RollRate() like the query, a single handler shape
''' can display either reply.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class EditRollRatesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As RollRate()
        Get
            Me.RaiseExceptionIfNecessary
            ' Element order is whatever order the array in slot 0 already has. Nothing here
            ' sorts or filters it.
            Return CType(Me.results(0),RollRate())
        End Get
    End Property
End Class

''' <summary>
''' Wraps an interest-rate query, which yields an InterestRate array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetInterestRatesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As InterestRate()
        Get
            Me.RaiseExceptionIfNecessary
            ' The cast does not copy, so editing an element in place changes the array held by
            ' this object too.
            Return CType(Me.results(0),InterestRate())
        End Get
    End Property
End Class

''' <summary>
''' Wraps an interest-rate edit. Its Result type is InterestRate(), the same type the query
''' returns.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class EditInterestRatesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As InterestRate()
        Get
            Me.RaiseExceptionIfNecessary
            ' Error and cancellation are checked before this cast, so a rejected edit never
            ' returns a stale array.
            Return CType(Me.results(0),InterestRate())
        End Get
    End Property
End Class

''' <summary>
''' Wraps a roll-group query, which yields a RollGroup array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetRollGroupsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As RollGroup()
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),RollGroup())
        End Get
    End Property
End Class

''' <summary>
''' Wraps a roll-group edit. Like the query above, it yields RollGroup() through the same
''' check-then-cast path.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class EditRollGroupsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As RollGroup()
        Get
            Me.RaiseExceptionIfNecessary
            ' A zero-length RollGroup array in slot 0 is returned as is. Only a zero-length
            ' results array throws here.
            Return CType(Me.results(0),RollGroup())
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply asking whether EOD is complete, typed as isEODCompleteResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class IsEODCompleteCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As isEODCompleteResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' The reply object is returned whole. Any completion flag it carries is read from
            ' that object, not from this class.
            Return CType(Me.results(0),isEODCompleteResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a sold-out account query. Each element of the returned array is a
''' getSoldOutAccountsResponseAccount.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetSoldOutAccountsCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As getSoldOutAccountsResponseAccount()
        Get
            Me.RaiseExceptionIfNecessary
            ' A Nothing slot here returns Nothing instead of an empty list, so test for
            ' Nothing before counting accounts.
            Return CType(Me.results(0),getSoldOutAccountsResponseAccount())
        End Get
    End Property
End Class

''' <summary>
''' Wraps a WL journal request, typed as getWLJournalResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetWLJournalCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As getWLJournalResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),getWLJournalResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a conversion-rate request. The rates come back inside one getConversionRatesResponse
''' object, not as a bare array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetConversionRatesCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As getConversionRatesResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),getConversionRatesResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to adding routed users. It and the remove and list wrappers below each use
''' their own reply type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class AddRoutedUsersCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As addRoutedUsersResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),addRoutedUsersResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to removing routed users, as removeRoutedUsersResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class RemoveRoutedUsersCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As removeRoutedUsersResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' A failed removal raises its stored error before this cast runs, so a returned
            ' object means the call itself did not fault.
            Return CType(Me.results(0),removeRoutedUsersResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a routed-user listing, typed as listRoutedUsersResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class ListRoutedUsersCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As listRoutedUsersResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),listRoutedUsersResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a Digipass report request. The class is named DigipassReport, but the reply type it
''' casts to is getDigipassReportResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DigipassReportCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As getDigipassReportResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),getDigipassReportResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a Digipass summary request as digipassSummaryResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DigipassSummaryCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As digipassSummaryResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),digipassSummaryResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to a Digipass admin call, typed as digipassAdminResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class DigipassAdminCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As digipassAdminResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' As in every wrapper here, only element 0 of the results array matters.
            Return CType(Me.results(0),digipassAdminResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to creating staged orders, exposed as createStagedOrdersResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class CreateStagedOrdersCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As createStagedOrdersResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),createStagedOrdersResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to a staged-order cancellation. It is a normal completed reply. Its
''' cancelled flag reports only whether the call itself was cancelled, and when that flag is
''' True, reading Result throws InvalidOperationException.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class CancelStagedOrderCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As cancelStagedOrderResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),cancelStagedOrderResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a staged-order listing, typed as getStagedOrdersResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class GetStagedOrdersCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As getStagedOrdersResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),getStagedOrdersResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to creating a trade, as createTradeResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class CreateTradeCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As createTradeResponse
        Get
            Me.RaiseExceptionIfNecessary
            ' The trade reply is returned by reference. Nothing here checks its contents.
            Return CType(Me.results(0),createTradeResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the reply to a trade cancellation, as cancelTradeResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class CancelTradeCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As cancelTradeResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),cancelTradeResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a trade summary request. TradeSummaryFollowNy below returns the same
''' tradeSummaryResponse type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class TradeSummaryCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As tradeSummaryResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),tradeSummaryResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a trade download, typed as tradeDownloadResponse.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class TradeDownloadCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As tradeDownloadResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),tradeDownloadResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a trade commission request. MmTradeCommission below returns the same
''' tradeCommissionResponse type.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class TradeCommissionCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As tradeCommissionResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),tradeCommissionResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the MmTradeCommission call. Its Result type, tradeCommissionResponse, is shared with
''' TradeCommission, so code that handles the reply object can serve both.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class MmTradeCommissionCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As tradeCommissionResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),tradeCommissionResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps the TradeSummaryFollowNy call. It yields the same tradeSummaryResponse type as
''' TradeSummary, through the same check-then-cast path.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class TradeSummaryFollowNyCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As tradeSummaryResponse
        Get
            Me.RaiseExceptionIfNecessary
            Return CType(Me.results(0),tradeSummaryResponse)
        End Get
    End Property
End Class

''' <summary>
''' Wraps a security-information request, whose payload is an array of CurrencyPairInformation,
''' one element for each entry the reply carries.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class SecurityInformationCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As CurrencyPairInformation()
        Get
            Me.RaiseExceptionIfNecessary
            ' Slot 0 must hold a CurrencyPairInformation array. Any other array type throws
            ' InvalidCastException.
            Return CType(Me.results(0),CurrencyPairInformation())
        End Get
    End Property
End Class

''' <summary>
''' Wraps a hub-information request, whose payload is a plain string array.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class HubInformationCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As String()
        Get
            Me.RaiseExceptionIfNecessary
            ' A string array in slot 0 comes back as the same instance. Any other array type,
            ' even Object(), throws InvalidCastException rather than converting element by
            ' element.
            Return CType(Me.results(0),String())
        End Get
    End Property
End Class

''' <summary>
''' Wraps a resource-name request, which yields one string.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038"),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Diagnostics.DebuggerStepThroughAttribute()>  _
Public Class ResourceNameCompletedEventArgs
    Inherits System.ComponentModel.AsyncCompletedEventArgs
    
    Private results() As Object
    
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub
    
    Public ReadOnly Property Result() As String
        Get
            Me.RaiseExceptionIfNecessary
            ' Unlike the array casts above, CType to String goes through the Visual Basic
            ' runtime conversion, so a boxed number in slot 0 becomes its text instead of
            ' throwing: a boxed 42 returns "42". Nothing still returns Nothing.
            Return CType(Me.results(0),String)
        End Get
    End Property
End Class
