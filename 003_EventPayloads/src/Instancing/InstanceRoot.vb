' Hands out one shared InstanceRoot, typed as ContextBase, which a nested holder builds in its
' shared constructor, and creates string pairs from two strings.
#Disable Warning
Namespace Instancing
Friend Class InstanceRoot
    Inherits ContextBase

    Public Sub New()
    End Sub

    Friend Shared Function Instance() As ContextBase
        Return DirectCast(InstanceRoot.InstanceHolder.GetInstance(), ContextBase)
    End Function

    Public Function CreateMapping(ByVal first As String, ByVal second As String) As IStringPair
        Return New StringPair(first, second)
    End Function

    Private Class InstanceHolder
        Private Shared instance As InstanceRoot

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Runs once, before GetInstance first reads the field, so every Instance call returns the
        ''' same object.
        ''' </summary>
        Shared Sub New()
            instance = New InstanceRoot()
        End Sub

        Friend Shared Function GetInstance() As Object
            Return instance
        End Function
    End Class
End Class
End Namespace
#Enable Warning
