''' <summary>
''' Offers one shared entry point for creating allocation groups by name and for checking that every
''' account in a group is a known, enabled managed client of the active client. Groups are created
''' fresh on each call, so their values load from storage on first use rather than being cached
''' here.
''' </summary>
Public Class MoneyManagerService

#Region " Properties "

    ''' <summary>
    ''' Gets the singleton instance.
    ''' </summary>
    Public Shared ReadOnly Property Instance() As MoneyManagerService
        Get

            ' Created on first access and reused afterwards.
            If IsNothing(_instance) Then
                _instance = New MoneyManagerService()
            End If

            Return _instance

        End Get
    End Property

    Private Shared _instance As MoneyManagerService

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Returns a new instance on every call; nothing loads until a property is read, so an unknown
    ''' name throws only at that point.
    ''' </summary>
    Public Function GetAllocationGroup(ByVal name As String) As MoneyManager.AllocationGroup
        Return New MoneyManager.AllocationGroup(name)
    End Function

    ''' <summary>
    ''' Checks if all users within the group are still in the client list and are enabled.
    ''' If one or more users from the group aren't in the client list the group probably
    ''' contains one or more account numbers or a removed user. If one or more users from
    ''' the group aren't enabled in the client list the group probably contains one or more
    ''' disabled clients.
    ''' </summary>
    ''' <param name="name">Name of the current group</param>
    ''' <returns></returns>
    Public Function AreAllUsersInGroupValid(ByVal name As String) As Boolean
        Return AreAllUsersInGroupValid(New MoneyManager.AllocationGroup(name))
    End Function

    ''' <summary>
    ''' Checks if all users within the group are still in the client list and are enabled.
    ''' If one or more users from the group aren't in the client list the group probably
    ''' contains one or more account numbers or a removed user. If one or more users from
    ''' the group aren't enabled in the client list the group probably contains one or more
    ''' disabled clients.
    ''' </summary>
    ''' <param name="group">The current group</param>
    ''' <returns></returns>
    Public Function AreAllUsersInGroupValid(ByVal group As MoneyManager.AllocationGroup) As Boolean
        ' Reading group.Allocations loads it from storage if needed and throws for an unknown
        ' group name.
        Dim managedClients = ClsGlobalConfig.ClientManager.ActiveClient.ManagedClients
        Dim userInClientList As Boolean = group.Allocations.Keys.All(Function(userId) managedClients.ContainsKey(userId))
        ' The enabled check runs only after every key was found, so the managedClients indexer
        ' never meets a missing key. An empty group passes both checks because All returns True on
        ' an empty sequence.
        Dim allUsersEnabled As Boolean = userInClientList AndAlso group.Allocations.Keys.All(Function(userId) DirectCast(managedClients(userId), Client).Enabled)
        Return If(userInClientList AndAlso allUsersEnabled, True, False)
    End Function

#End Region

End Class
