''' <summary>
''' A VB6 Variant: holds any value. The library's classes convert to and from it in their CType
''' operators through ConvertToType and ConvertFromType.
''' </summary>
Public Class VB6Variant

    Public Value As Object

    Public Sub New(Optional value As Object = Nothing)
        Me.Value = value
    End Sub

    ''' <summary>
    ''' Nothing, or a Variant holding Nothing, gives Nothing; a value of another type fails the cast.
    ''' </summary>
    Public Shared Function ConvertToType(Of T)(ByVal var As VB6Variant) As T
        If var Is Nothing OrElse var.Value Is Nothing Then Return Nothing
        Return CType(var.Value, T)
    End Function

    Public Shared Function ConvertFromType(Of T)(ByVal obj As T) As VB6Variant
        Return New VB6Variant(obj)
    End Function

End Class
