''' <summary>
''' Foundation and Utilities both hold a class named Utils, and most files here import both
''' namespaces; in this project the unqualified name Utils stands for Utilities.Utils.
''' </summary>
Namespace Global
    Friend NotInheritable Class Utils
        Inherits Utilities.Utils
    End Class
End Namespace
