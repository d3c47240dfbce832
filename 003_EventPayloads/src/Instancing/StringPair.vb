Namespace Instancing
''' <summary>
''' Two strings kept together, as CreateMapping returns them.
''' </summary>
Friend Interface IStringPair
    ReadOnly Property First As String
    ReadOnly Property Second As String
End Interface

''' <summary>
''' Built once through the constructor, and both properties are read-only auto-properties, so a pair
''' keeps the strings it was given for as long as it lives.
''' </summary>
Friend Class StringPair
    Implements IStringPair

    Public Sub New(ByVal first As String, ByVal second As String)
        Me.First = first
        Me.Second = second
    End Sub

    Public ReadOnly Property First As String Implements IStringPair.First
    Public ReadOnly Property Second As String Implements IStringPair.Second
End Class
End Namespace
