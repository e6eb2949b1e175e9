''' <summary>
''' Names the VB6 class that a library class stands for (for example "VB.Forms") and, when it has
''' one, its default member.
''' </summary>
<AttributeUsage(AttributeTargets.Class)> _
Public Class VB6ObjectAttribute
    Inherits Attribute

    Public Sub New(progId As String)
        m_ProgId = progId
    End Sub

    Private m_ProgId As String

    Public ReadOnly Property ProgId As String
        Get
            Return m_ProgId
        End Get
    End Property

    Public Property DefaultMember As String = ""

End Class
