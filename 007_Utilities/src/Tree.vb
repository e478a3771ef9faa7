' Tree is a container class used to hold the Root node.
' All methods interact with the root as it holds a pointer to its children.
Public Class Tree(Of data_type)
    ' m_Root : Root node of the tree.
    Private m_Root As TreeNode(Of data_type) = Nothing

    ' Constructor to create an empty tree.
    Public Sub New()
        Me.m_Root = Nothing
    End Sub

    ' Access to the root node.
    Public Property Root() As TreeNode(Of data_type)
        Get
            Return Me.m_Root
        End Get
        Set(ByVal Value As TreeNode(Of data_type))
            Me.m_Root = Value
        End Set
    End Property

    ' Removes all nodes in the tree.
    Public Sub Clear()
        Me.m_Root = Nothing
    End Sub

    ' Creates a root node for the tree.
    Public Function MakeRoot(ByVal node_item As data_type) As TreeNode(Of data_type)
        ' Make the root node.
        Me.m_Root = New TreeNode(Of data_type)(node_item)

        Return Me.m_Root
    End Function

    ' Return the string representation of the tree.
    Public Overrides Function ToString() As String
        If Me.m_Root Is Nothing Then Return String.Empty
        Return Me.m_Root.ToString(0)
    End Function
End Class

' TreeNode is a container class used to hold an instance of 
' the data_type class that the user creates.
' data_type NodeObject : stores a single instance of the data_type class.
Public Class TreeNode(Of data_type)
    ' NodeObject : the object that the node holds.
    ' Children : holds the children of the node, children<> Nothing.
    Public NodeObject As data_type
    Public Children As List(Of TreeNode(Of data_type))

    ' Constructor to add a single node to the tree, with an empty list of children.
    Public Sub New(ByVal node_object As data_type)
        ' Create the list of children.
        Children = New List(Of TreeNode(Of data_type))
        ' Store the new object with this node.
        Me.NodeObject = node_object
    End Sub

    ' Returns a string representation of the node and its children.
    Public Function ToString(Optional ByVal indent As Integer = 0) As String
        ' Create an indent of the appropriate length.
        Dim result As String = New String(" "c, indent)

        ' Append this node's value.
        result &= Me.NodeObject.ToString() & vbCrLf

        ' Append the children.
        For Each child As TreeNode(Of data_type) In Me.Children
            ' Make the children indent themselves.
            result &= child.ToString(indent + 2)
        Next child

        Return result
    End Function


    ' Adds a new node as a child of this node and returns
    '  a reference to the child.
    Public Function AddChild(ByVal node_item As data_type) As TreeNode(Of data_type)
        ' Make the new node.
        Dim child_node As New TreeNode(Of data_type)(node_item)

        ' Add the node to the list of children.
        Me.Children.Add(child_node)

        Return child_node
    End Function

End Class
