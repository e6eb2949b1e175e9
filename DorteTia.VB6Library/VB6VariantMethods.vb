''' <summary>
''' VB6 Variant values and functions: Empty is Nothing, Null is DBNull.Value.
''' </summary>
Public Module VB6VariantMethods

    Public ReadOnly Property Empty6 As Object
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Null6 As Object
        Get
            Return DBNull.Value
        End Get
    End Property

    Public Function Chr6(ByVal charCode As Integer) As String
        Return Chr(charCode).ToString
    End Function

    ''' <summary>
    ''' VarType, with Nothing (Empty) giving VariantType.Empty as in VB6.
    ''' </summary>
    Public Function VarType6(ByVal value As Object) As VariantType
        If value Is Nothing Then Return VariantType.Empty
        Return VarType(value)
    End Function

End Module
