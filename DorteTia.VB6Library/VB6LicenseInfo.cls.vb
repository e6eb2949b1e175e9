''' <summary>
''' Holds one license entry, a key and a ProgID that are fixed once the library creates it, and
''' converts to and from VB6Variant like the other wrapped objects.
''' </summary>
<VB6Object("VBRUN.LicenseInfo")> _
Public Class VB6LicenseInfo

    ''' <summary>
    ''' Only library code can create entries; VB6Licenses.Add is the path shown.
    ''' </summary>
    Friend Sub New(key As String, progId As String)
        m_LicenseKey = key
        m_ProgId = progId
    End Sub

    Private m_LicenseKey As String

    Public ReadOnly Property LicenseKey As String
        Get
            Return m_LicenseKey
        End Get
    End Property

    Private m_ProgId As String

    Public ReadOnly Property ProgId As String
        Get
            Return m_ProgId
        End Get
    End Property

    Public Shared Widening Operator CType(ByVal var As VB6Variant) As VB6LicenseInfo
        Return VB6Variant.ConvertToType(Of VB6LicenseInfo)(var)
    End Operator

    Public Shared Widening Operator CType(ByVal obj As VB6LicenseInfo) As VB6Variant
        Return VB6Variant.ConvertFromType(Of VB6LicenseInfo)(obj)
    End Operator
End Class
