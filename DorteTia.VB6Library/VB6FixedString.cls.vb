''' <summary>
''' A VB6 fixed-length string (String * n). A new one holds n null characters; an assigned value is
''' padded with spaces or cut to n characters. A Structure, so copying the holder copies the text.
''' </summary>
Public Structure VB6FixedString

    Private ReadOnly m_Length As Integer
    Private m_Value As String

    Public Sub New(ByVal length As Integer)
        m_Length = length
        m_Value = New String(ChrW(0), length)
    End Sub

    Public Property Value As String
        Get
            Return If(m_Value, "")
        End Get
        Set(value As String)
            m_Value = If(value, "").PadRight(m_Length).Substring(0, m_Length)
        End Set
    End Property

End Structure
