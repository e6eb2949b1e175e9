''' <summary>
''' A list of license entries that layers the classic Add and Remove signatures over List(Of
''' VB6LicenseInfo) and converts to and from VB6Variant.
''' </summary>
<VB6Object("VBRUN.Licenses")> _
Public Class VB6Licenses
    Inherits System.Collections.Generic.List(Of VB6LicenseInfo)

    ''' <summary>
    ''' Duplicates are not checked, and the key passed in is returned unchanged.
    ''' </summary>
    Public Overloads Function Add(licenseKey As String, Optional progID As String = "") As String
        MyBase.Add(New VB6LicenseInfo(licenseKey, progID))
        Return licenseKey
    End Function

    ''' <summary>
    ''' The index is zero-based, as RemoveAt expects.
    ''' </summary>
    Public Overloads Sub Remove(index As Integer)
        RemoveAt(index)
    End Sub

    Public Shared Widening Operator CType(ByVal var As VB6Variant) As VB6Licenses
        Return VB6Variant.ConvertToType(Of VB6Licenses)(var)
    End Operator

    Public Shared Widening Operator CType(ByVal obj As VB6Licenses) As VB6Variant
        Return VB6Variant.ConvertFromType(Of VB6Licenses)(obj)
    End Operator

End Class
