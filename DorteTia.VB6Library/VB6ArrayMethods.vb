''' <summary>
''' VB6 array functions. Split6 of an empty string gives an empty array (UBound6 = -1), as VB6's
''' Split does, where .NET gives one empty element.
''' </summary>
Public Module VB6ArrayMethods

    Public Function UBound6(ByVal arr As Array, Optional ByVal rank As Integer = 1) As Integer
        Return UBound(arr, rank)
    End Function

    Public Function LBound6(ByVal arr As Array, Optional ByVal rank As Integer = 1) As Integer
        Return LBound(arr, rank)
    End Function

    Public Function Split6(ByVal expression As String, Optional ByVal delimiter As String = " ", Optional ByVal limit As Integer = -1, Optional ByVal compare As CompareMethod = CompareMethod.Binary) As String()
        If String.IsNullOrEmpty(expression) Then Return New String() {}
        Return Split(expression, delimiter, limit, compare)
    End Function

End Module
