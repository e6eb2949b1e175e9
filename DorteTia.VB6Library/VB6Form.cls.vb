Imports System.Windows.Forms
Imports DorteTia.VB6Library.VBRUN

''' <summary>
''' Base of the migrated forms: a Windows Forms form with the VB6 form members. A form is listed in
''' Forms6 from its Load until it is unloaded; Unload6, and closing it, raise Unload(Cancel), and a
''' non-zero Cancel keeps it loaded. Height is in twips. ToolTip1 holds the tips that the designers
''' and the controls' ToolTipText set.
''' </summary>
<VB6Object("VB.Form")> _
Public Class VB6Form
    Inherits Form

    Private Shared ReadOnly BorderStyles() As FormBorderStyle = {FormBorderStyle.None, FormBorderStyle.FixedSingle, FormBorderStyle.Sizable, FormBorderStyle.FixedDialog, FormBorderStyle.FixedToolWindow, FormBorderStyle.SizableToolWindow}
    Private Shared ReadOnly StartPositions() As FormStartPosition = {FormStartPosition.Manual, FormStartPosition.CenterParent, FormStartPosition.CenterScreen, FormStartPosition.WindowsDefaultLocation}

    Private ReadOnly m_ToolTip As New ToolTip
    Private m_Initializing As Boolean
    Private m_LoadRaised As Boolean
    Private m_Unloaded As Boolean
    Private m_ScaleMode As ScaleModeConstants = ScaleModeConstants.vbTwips
    Private m_ScaleWidth As Single
    Private m_ScaleHeight As Single

    Public Event Unload(ByRef Cancel As Short)

    Public ReadOnly Property ToolTip1 As ToolTip
        Get
            Return m_ToolTip
        End Get
    End Property

    ''' <summary>
    ''' Set while InitializeComponents builds the form; setting it back to False runs
    ''' Form_Initialize_VB6.
    ''' </summary>
    Protected Property ObjectIsInitializing As Boolean
        Get
            Return m_Initializing
        End Get
        Set(value As Boolean)
            Dim finished As Boolean = m_Initializing AndAlso Not value
            m_Initializing = value
            If finished Then Form_Initialize_VB6()
        End Set
    End Property

    ''' <summary>
    ''' Called by the form's constructor; the form overrides it to run its designer code.
    ''' </summary>
    Protected Overridable Sub InitializeComponents()
    End Sub

    ''' <summary>
    ''' VB6's Form_Initialize: runs once the form is built, before it loads.
    ''' </summary>
    Protected Overridable Sub Form_Initialize_VB6()
    End Sub

    Public Property Caption As String
        Get
            Return Text
        End Get
        Set(value As String)
            Text = value
        End Set
    End Property

    ''' <summary>
    ''' Modal shows the form as a dialog and returns when it is hidden or unloaded; Modeless shows
    ''' it (owned when an owner is given) or activates it when it is already visible.
    ''' </summary>
    Public Overloads Sub Show(ByVal style As FormShowConstants, Optional ByVal ownerForm As Object = Nothing)
        If style = FormShowConstants.Modal Then
            ShowDialog(TryCast(ownerForm, IWin32Window))
        ElseIf Visible Then
            Activate()
        ElseIf ownerForm Is Nothing Then
            MyBase.Show()
        Else
            MyBase.Show(CType(ownerForm, IWin32Window))
        End If
    End Sub

    Public Shadows Function ShowDialog() As DialogResult
        Return ShowDialog(Nothing)
    End Function

    ''' <summary>
    ''' A form unloaded while shown as a dialog is disposed when the dialog returns, so the next use
    ''' of its default instance makes and loads a new one, as VB6 does.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal owner As IWin32Window) As DialogResult
        Dim result As DialogResult = MyBase.ShowDialog(owner)
        If m_Unloaded AndAlso Not IsDisposed Then Dispose()
        Return result
    End Function

    Public ReadOnly Property hWnd As Integer
        Get
            Return CInt(Handle.ToInt64())
        End Get
    End Property

    Public Sub SetFocus()
        Activate()
    End Sub

    Public Property HelpContextID As Integer

    Public Property BorderStyle As FormBorderStyleConstants
        Get
            Return CType(Math.Max(0, Array.IndexOf(BorderStyles, FormBorderStyle)), FormBorderStyleConstants)
        End Get
        Set(value As FormBorderStyleConstants)
            FormBorderStyle = BorderStyles(value)
        End Set
    End Property

    Public Property MaxButton As Boolean
        Get
            Return MaximizeBox
        End Get
        Set(value As Boolean)
            MaximizeBox = value
        End Set
    End Property

    Public Property MinButton As Boolean
        Get
            Return MinimizeBox
        End Get
        Set(value As Boolean)
            MinimizeBox = value
        End Set
    End Property

    Public Property StartUpPosition As StartUpPositionConstants
        Get
            Return CType(Math.Max(0, Array.IndexOf(StartPositions, StartPosition)), StartUpPositionConstants)
        End Get
        Set(value As StartUpPositionConstants)
            StartPosition = StartPositions(value)
        End Set
    End Property

    ''' <summary>
    ''' The outer height in twips.
    ''' </summary>
    Public Shadows Property Height As Single
        Get
            Return ToTwips(MyBase.Height)
        End Get
        Set(value As Single)
            MyBase.Height = ToPixels(value)
        End Set
    End Property

    Public Property ScaleMode As ScaleModeConstants
        Get
            Return m_ScaleMode
        End Get
        Set(value As ScaleModeConstants)
            m_ScaleMode = value
        End Set
    End Property

    ''' <summary>
    ''' The client width in ScaleMode units; setting it makes the scale user-defined.
    ''' </summary>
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

    ''' <summary>
    ''' Load6: raises Load without showing the form.
    ''' </summary>
    Friend Sub LoadForm()
        OnLoad(EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Unload6. A dialog is disposed when its ShowDialog returns; a form never shown has no window
    ''' for Close to end, so it is disposed here.
    ''' </summary>
    Friend Sub UnloadForm()
        If IsDisposed OrElse m_Unloaded OrElse UnloadCancelled() Then Return
        Close()
        If Not Modal AndAlso Not IsDisposed AndAlso Not IsHandleCreated Then Dispose()
    End Sub

    Private Function UnloadCancelled() As Boolean
        Dim cancel As Short = 0
        RaiseEvent Unload(cancel)
        If cancel <> 0 Then Return True
        m_Unloaded = True
        VB6Forms.RemoveLoadedForm(Me)
        Return False
    End Function

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' Load is raised once, whether by Load6 or by the first Show.
        VB6Forms.AddLoadedForm(Me)
        If m_LoadRaised Then Return
        m_LoadRaised = True
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' Closing the window unloads the form, as in VB6; Unload6 has already asked.
        If Not m_Unloaded AndAlso UnloadCancelled() Then e.Cancel = True
        MyBase.OnFormClosing(e)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            VB6Forms.RemoveLoadedForm(Me)
            m_ToolTip.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
