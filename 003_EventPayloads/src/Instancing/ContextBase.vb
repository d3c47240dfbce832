Namespace Instancing
''' <summary>
''' The type that InstanceRoot.Instance() hands out.
''' </summary>
Friend MustInherit Class ContextBase
End Class
End Namespace
