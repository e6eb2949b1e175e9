Imports System.Windows.Forms
Imports System.Drawing
Imports DorteTia.VB6Library.VBRUN

' The VB6 intrinsic controls as Windows Forms controls with the VB6 members that the designers and
' the programs use. ToolTipText sets the tip in ToolTip1 of the VB6Form the control is on, so it
' works once the control is on its form.

<VB6Object("VB.CommandButton")> _
Public Class VB6CommandButton
    Inherits Button

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Public Property Picture As Image
        Get
            Return Image
        End Get
        Set(value As Image)
            Image = value
        End Set
    End Property

    Public Property ToolTipText As String
        Get
            Return GetTip(Me)
        End Get
        Set(value As String)
            SetTip(Me, value)
        End Set
    End Property

End Class

''' <summary>
''' Top is in twips. A transparent BackStyle shows the form through the label.
''' </summary>
<VB6Object("VB.Label")> _
Public Class VB6Label
    Inherits Label

    Private m_BackStyle As VB6BackStyleConstants = VB6BackStyleConstants.vb6Opaque

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Public Property FontUnderline As Boolean
        Get
            Return Font.Underline
        End Get
        Set(value As Boolean)
            Font = New Font(Font, If(value, Font.Style Or FontStyle.Underline, Font.Style And Not FontStyle.Underline))
        End Set
    End Property

    Public Shadows Property Top As Single
        Get
            Return ToTwips(MyBase.Top)
        End Get
        Set(value As Single)
            MyBase.Top = ToPixels(value)
        End Set
    End Property

    Public Property BackStyle As VB6BackStyleConstants
        Get
            Return m_BackStyle
        End Get
        Set(value As VB6BackStyleConstants)
            m_BackStyle = value
            If value = VB6BackStyleConstants.vb6Transparent Then
                BackColor = Color.Transparent
            ElseIf BackColor = Color.Transparent Then
                BackColor = SystemColors.Control
            End If
        End Set
    End Property

    ''' <summary>
    ''' vbDefault gives the default cursor; vbCustom keeps the Cursor set.
    ''' </summary>
    Public Property MousePointer As MousePointerConstants
        Get
            Return If(Cursor Is Cursors.Default, MousePointerConstants.vbDefault, MousePointerConstants.vbCustom)
        End Get
        Set(value As MousePointerConstants)
            If value = MousePointerConstants.vbDefault Then Cursor = Cursors.Default
        End Set
    End Property

    Public Property ToolTipText As String
        Get
            Return GetTip(Me)
        End Get
        Set(value As String)
            SetTip(Me, value)
        End Set
    End Property

End Class

''' <summary>
''' Locked is ReadOnly. BorderStyle and Appearance together give the border.
''' </summary>
<VB6Object("VB.TextBox")> _
Public Class VB6TextBox
    Inherits TextBox

    Private m_Border As VB6BorderStyleConstants = VB6BorderStyleConstants.FixedSingle
    Private m_Appearance As VB6AppearanceConstants = VB6AppearanceConstants.ThreeD

    Public Property Locked As Boolean
        Get
            Return [ReadOnly]
        End Get
        Set(value As Boolean)
            [ReadOnly] = value
        End Set
    End Property

    Public Property Appearance As VB6AppearanceConstants
        Get
            Return m_Appearance
        End Get
        Set(value As VB6AppearanceConstants)
            m_Appearance = value
            MyBase.BorderStyle = NetBorder(m_Border, m_Appearance)
        End Set
    End Property

    Public Shadows Property BorderStyle As VB6BorderStyleConstants
        Get
            Return m_Border
        End Get
        Set(value As VB6BorderStyleConstants)
            m_Border = value
            MyBase.BorderStyle = NetBorder(m_Border, m_Appearance)
        End Set
    End Property

    Public Sub SetFocus()
        Focus()
    End Sub

    Public Property ToolTipText As String
        Get
            Return GetTip(Me)
        End Get
        Set(value As String)
            SetTip(Me, value)
        End Set
    End Property

End Class

''' <summary>
''' The VB6 combo box events: Click when an item is chosen (by the user or through ListIndex),
''' Change when the text changes otherwise (typing, Clear, setting Text), and the base DropDown
''' before the list opens.
''' </summary>
<VB6Object("VB.ComboBox")> _
Public Class VB6ComboBox
    Inherits ComboBox

    Public Shadows Event Click As EventHandler
    Public Event Change As EventHandler

    Public Sub AddItem(ByVal item As String, Optional ByVal index As Object = Nothing)
        If index Is Nothing Then
            Items.Add(item)
        Else
            Items.Insert(CInt(index), item)
        End If
    End Sub

    ''' <summary>
    ''' Empties the list and the text.
    ''' </summary>
    Public Sub Clear()
        Items.Clear()
        Text = ""
    End Sub

    ''' <summary>
    ''' The chosen item's index; -1 when none.
    ''' </summary>
    Public Property ListIndex As Integer
        Get
            Return SelectedIndex
        End Get
        Set(value As Integer)
            SelectedIndex = value
        End Set
    End Property

    Public Sub SetFocus()
        Focus()
    End Sub

    Public Property ToolTipText As String
        Get
            Return GetTip(Me)
        End Get
        Set(value As String)
            SetTip(Me, value)
        End Set
    End Property

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        MyBase.OnSelectedIndexChanged(e)
        If SelectedIndex >= 0 Then RaiseEvent Click(Me, e)
    End Sub

    ''' <summary>
    ''' In VB6 the items a DropDown handler adds are in the list it opens; here an empty list
    ''' opens before the handler runs, so it is opened again once it has items.
    ''' </summary>
    Protected Overrides Sub OnDropDown(e As EventArgs)
        Dim wasEmpty As Boolean = Items.Count = 0
        MyBase.OnDropDown(e)
        If wasEmpty AndAlso Items.Count > 0 AndAlso IsHandleCreated Then BeginInvoke(Sub() DroppedDown = True)
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        If SelectedIndex < 0 OrElse Text <> GetItemText(SelectedItem) Then RaiseEvent Change(Me, e)
    End Sub

End Class

''' <summary>
''' Value is 0 (unchecked), 1 (checked) or 2 (grayed). Click follows VB6: raised when the user
''' clicks and when code sets Value to a new value. Width is in twips.
''' </summary>
<VB6Object("VB.CheckBox")> _
Public Class VB6CheckBox
    Inherits CheckBox

    Public Shadows Event Click As EventHandler

    Public Property Value As Short
        Get
            Return CShort(CheckState)
        End Get
        Set(value As Short)
            If value = CShort(CheckState) Then Return
            CheckState = CType(value, CheckState)
            RaiseEvent Click(Me, EventArgs.Empty)
        End Set
    End Property

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    Public Property HelpContextID As Integer

    Public Shadows Property Width As Single
        Get
            Return ToTwips(MyBase.Width)
        End Get
        Set(value As Single)
            MyBase.Width = ToPixels(value)
        End Set
    End Property

    Public Property ToolTipText As String
        Get
            Return GetTip(Me)
        End Get
        Set(value As String)
            SetTip(Me, value)
        End Set
    End Property

    Protected Overrides Sub OnClick(e As EventArgs)
        ' The base toggles the state first.
        MyBase.OnClick(e)
        RaiseEvent Click(Me, e)
    End Sub

End Class

''' <summary>
''' Picture is the BackgroundImage. BorderStyle and Appearance together give the border. The scale
''' members keep VB6's coordinate system: ScaleWidth and ScaleHeight are the client size in
''' ScaleMode units, or the user's values once set.
''' </summary>
<VB6Object("VB.PictureBox")> _
Public Class VB6PictureBox
    Inherits PictureBox

    Private m_Border As VB6BorderStyleConstants = VB6BorderStyleConstants.FixedSingle
    Private m_Appearance As VB6AppearanceConstants = VB6AppearanceConstants.ThreeD
    Private m_ScaleMode As ScaleModeConstants = ScaleModeConstants.vbTwips
    Private m_ScaleWidth As Single
    Private m_ScaleHeight As Single

    Public Sub New()
        MyBase.BorderStyle = NetBorder(m_Border, m_Appearance)
    End Sub

    ''' <summary>
    ''' The mouse is let go before Click runs, as in VB6, so a Click handler that keeps working
    ''' (pumping messages) does not take every later click of the user.
    ''' </summary>
    Protected Overrides Sub OnClick(e As EventArgs)
        Capture = False
        MyBase.OnClick(e)
    End Sub

    Public Property Picture As Image
        Get
            Return BackgroundImage
        End Get
        Set(value As Image)
            BackgroundImage = value
        End Set
    End Property

    Public Property Appearance As VB6AppearanceConstants
        Get
            Return m_Appearance
        End Get
        Set(value As VB6AppearanceConstants)
            m_Appearance = value
            MyBase.BorderStyle = NetBorder(m_Border, m_Appearance)
        End Set
    End Property

    Public Shadows Property BorderStyle As VB6BorderStyleConstants
        Get
            Return m_Border
        End Get
        Set(value As VB6BorderStyleConstants)
            m_Border = value
            MyBase.BorderStyle = NetBorder(m_Border, m_Appearance)
        End Set
    End Property

    ''' <summary>
    ''' The pen style of the VB6 drawing methods; kept for them.
    ''' </summary>
    Public Property DrawStyle As DrawStyleConstants = DrawStyleConstants.vbSolid

    ''' <summary>
    ''' The fill colour of the VB6 drawing methods; kept for them.
    ''' </summary>
    Public Property FillColor As Color = Color.Black

    ''' <summary>
    ''' The designers set it as on a container; kept, a picture box does not scale its content.
    ''' </summary>
    Public Property AutoScaleMode As AutoScaleMode = AutoScaleMode.None

    Public Property ScaleMode As ScaleModeConstants
        Get
            Return m_ScaleMode
        End Get
        Set(value As ScaleModeConstants)
            m_ScaleMode = value
        End Set
    End Property

    Public Property ScaleWidth As Single
        Get
            Return ScaleSize(m_ScaleMode, m_ScaleWidth, ClientSize.Width)
        End Get
        Set(value As Single)
            m_ScaleWidth = value
            m_ScaleMode = ScaleModeConstants.vbUser
        End Set
    End Property

    Public Property ScaleHeight As Single
        Get
            Return ScaleSize(m_ScaleMode, m_ScaleHeight, ClientSize.Height)
        End Get
        Set(value As Single)
            m_ScaleHeight = value
            m_ScaleMode = ScaleModeConstants.vbUser
        End Set
    End Property

    Public Property ToolTipText As String
        Get
            Return GetTip(Me)
        End Get
        Set(value As String)
            SetTip(Me, value)
        End Set
    End Property

End Class

''' <summary>
''' The VB6 Image control: a picture box showing Image, borderless.
''' </summary>
<VB6Object("VB.Image")> _
Public Class VB6Image
    Inherits PictureBox

    ''' <summary>
    ''' Kept; without a border the look does not show.
    ''' </summary>
    Public Property Appearance As VB6AppearanceConstants = VB6AppearanceConstants.ThreeD

    Public Property ToolTipText As String
        Get
            Return GetTip(Me)
        End Get
        Set(value As String)
            SetTip(Me, value)
        End Set
    End Property

End Class
