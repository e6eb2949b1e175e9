' Stand-in for Add-in Express (AddinExpress.MSO and AddinExpress.XL), which can't be had here: the add-in
' module that the host connects and starts, the ribbon and command-bar controls with their click events,
' the Excel task-pane manager and the registration of the add-in with Office.
Imports System.ComponentModel

Namespace AddinExpress.MSO

    <Flags>
    Public Enum ADXRibbons As Long
        ExcelWorkbook = 524288
    End Enum

    Public Enum ADXRibbonXControlSize
        Regular = 0
        Large = 1
    End Enum

    Public Enum ADXMsoButtonStyle
        adxMsoButtonAutomatic = 0
        adxMsoButtonIconAndCaption = 3
    End Enum

    <Flags>
    Public Enum ADXOfficeHostApp
        ohaExcel = 1
    End Enum

    Public Interface IRibbonControl
        ReadOnly Property Id As String
    End Interface

    ''' <summary>
    ''' The add-in module. The host creates it by its ProgId, hands it the application with
    ''' OnConnection and raises AddinStartupComplete with OnStartupComplete.
    ''' </summary>
    Public Class ADXAddinModule
        Inherits Component
        Private Shared Current As ADXAddinModule
        Private Host As Object

        Public Property AddinName As String
        Public Property RegisterForAllUsers As Boolean
        Public Property SupportedApps As ADXOfficeHostApp

        Public Event AddinStartupComplete As EventHandler

        ''' <summary>The module the host connected last.</summary>
        Public Shared ReadOnly Property CurrentInstance As ADXAddinModule
            Get
                Return Current
            End Get
        End Property

        Public ReadOnly Property HostApplication As Object
            Get
                Return Host
            End Get
        End Property

        ''' <summary>The container holding the module's ribbon, command-bar and task-pane components.</summary>
        Public Overridable Function GetContainer() As IContainer
            Return Nothing
        End Function

        ''' <summary>Nothing to remove: the controls live only while the host runs.</summary>
        Public Overridable Sub UninstallControls()
        End Sub

        ''' <summary>Called by the host when it loads the add-in, with its application object.</summary>
        Public Sub OnConnection(Application As Object)
            Host = Application
            Current = Me
        End Sub

        ''' <summary>Called by the host once it has started: raises AddinStartupComplete.</summary>
        Public Sub OnStartupComplete()
            RaiseEvent AddinStartupComplete(Me, EventArgs.Empty)
        End Sub

        ''' <summary>The add-in's key under HKEY_CURRENT_USER, named by the type's ProgId.</summary>
        Private Shared Function KeyName(t As Type) As String
            Dim p = CType(Attribute.GetCustomAttribute(t, GetType(Runtime.InteropServices.ProgIdAttribute)), Runtime.InteropServices.ProgIdAttribute)
            Return "Software\Microsoft\Office\Excel\Addins\" & If(p Is Nothing, t.FullName, p.Value)
        End Function

        ''' <summary>Registers the add-in with Excel: its key with FriendlyName, Description and LoadBehavior 3 (load at start).</summary>
        Public Shared Sub ADXRegister(t As Type)
            Using m = CType(Activator.CreateInstance(t), ADXAddinModule), k = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(KeyName(t))
                k.SetValue("FriendlyName", If(m.AddinName, t.Name))
                k.SetValue("Description", If(m.AddinName, t.Name))
                k.SetValue("LoadBehavior", 3, Microsoft.Win32.RegistryValueKind.DWord)
            End Using
        End Sub

        Public Shared Sub ADXUnregister(t As Type)
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(KeyName(t), False)
        End Sub
    End Class

    ''' <summary>Base of the ribbon and command-bar components: joins the designer's container and keeps the common settings.</summary>
    Public MustInherit Class ADXControl
        Inherits Component

        Protected Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property Caption As String
        Public Property Enabled As Boolean = True
        Public Property Visible As Boolean = True
        Public Property Image As Integer = -1
        Public Property ImageList As System.Windows.Forms.ImageList
        Public Property ImageTransparentColor As System.Drawing.Color
        ''' <summary>The controls inside this one (a tab's groups, a group's or a bar's buttons).</summary>
        Public ReadOnly Property Controls As New List(Of ADXControl)
        Public Property Id As String
        Public Property Ribbons As ADXRibbons
        Public Property UpdateCounter As Integer
    End Class

    Public Class ADXRibbonTab
        Inherits ADXControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonGroup
        Inherits ADXControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Public Class ADXRibbonButton
        Inherits ADXControl
        Implements IRibbonControl

        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property ScreenTip As String
        Public Property Size As ADXRibbonXControlSize

        Public Event OnClick(sender As Object, control As IRibbonControl, pressed As Boolean)

        Private ReadOnly Property RibbonId As String Implements IRibbonControl.Id
            Get
                Return Id
            End Get
        End Property

        ''' <summary>A click on the button: raises OnClick.</summary>
        Public Sub PerformClick()
            RaiseEvent OnClick(Me, Me, False)
        End Sub
    End Class

    Public Class ADXCommandBar
        Inherits ADXControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property CommandBarName As String
        Public Property CommandBarTag As String
    End Class

    Public Class ADXCommandBarButton
        Inherits ADXControl
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub

        Public Property TooltipText As String
        Public Property Style As ADXMsoButtonStyle
        Public Property ControlTag As String

        Public Event Click(sender As Object)

        ''' <summary>A click on the button: raises Click.</summary>
        Public Sub PerformClick()
            RaiseEvent Click(Me)
        End Sub
    End Class

    ''' <summary>Excel's application events; ProScript handles none of them.</summary>
    Public Class ADXExcelAppEvents
        Inherits Component
        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class
End Namespace

Namespace AddinExpress.XL

    Public Enum ADXExcelTaskPanePosition
        Left = 0
        Top = 1
        Right = 2
        Bottom = 3
    End Enum

    Public Class ADXBeforeTaskPaneInstanceCreateEventArgs
        Inherits EventArgs
        Public Property Cancel As Boolean
    End Class

    ''' <summary>The task pane: a form of its own here, hidden rather than closed by its close button.</summary>
    Public Class ADXExcelTaskPane
        Inherits System.Windows.Forms.Form

        Protected Overrides Sub OnFormClosing(e As System.Windows.Forms.FormClosingEventArgs)
            If e.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
                e.Cancel = True
                Hide()
            End If
            MyBase.OnFormClosing(e)
        End Sub
    End Class

    Public Class ADXExcelTaskPanesManager
        Inherits Component
        Friend Owner As MSO.ADXAddinModule

        Public Sub New(container As IContainer)
            container.Add(Me)
            Items = New ADXExcelTaskPanesCollection(Me)
        End Sub

        Public ReadOnly Property Items As ADXExcelTaskPanesCollection

        Public Event ADXBeforeTaskPaneInstanceCreate(sender As Object, e As ADXBeforeTaskPaneInstanceCreateEventArgs)

        ''' <summary>The add-in module whose assembly holds the task-pane classes.</summary>
        Public Sub SetOwner(owner As MSO.ADXAddinModule)
            Me.Owner = owner
        End Sub

        Friend Sub OnBeforeCreate(e As ADXBeforeTaskPaneInstanceCreateEventArgs)
            RaiseEvent ADXBeforeTaskPaneInstanceCreate(Me, e)
        End Sub
    End Class

    Public Class ADXExcelTaskPanesCollection
        Inherits ObjectModel.Collection(Of ADXExcelTaskPanesCollectionItem)
        Private ReadOnly Manager As ADXExcelTaskPanesManager

        Friend Sub New(manager As ADXExcelTaskPanesManager)
            Me.Manager = manager
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As ADXExcelTaskPanesCollectionItem)
            item.Manager = Manager
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class ADXExcelTaskPanesCollectionItem
        Inherits Component
        Friend Manager As ADXExcelTaskPanesManager
        Private Pane As ADXExcelTaskPane

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property AlwaysShowHeader As Boolean
        Public Property CloseButton As Boolean
        Public Property IsHiddenStateAllowed As Boolean
        Public Property IsMinimizedStateAllowed As Boolean
        Public Property Position As ADXExcelTaskPanePosition
        Public Property UseOfficeThemeForBackground As Boolean
        ''' <summary>Full name of the pane's class in the owner module's assembly.</summary>
        Public Property TaskPaneClassName As String

        ''' <summary>The pane, once created; Nothing before.</summary>
        Public ReadOnly Property TaskPaneInstance As ADXExcelTaskPane
            Get
                Return Pane
            End Get
        End Property

        ''' <summary>
        ''' Shows the pane. Without one yet, raises ADXBeforeTaskPaneInstanceCreate first and, unless
        ''' that cancels, creates the class named by TaskPaneClassName.
        ''' </summary>
        Public Sub ShowTaskPane()
            If Pane Is Nothing Then
                Dim e As New ADXBeforeTaskPaneInstanceCreateEventArgs
                Manager.OnBeforeCreate(e)
                If e.Cancel Then Return
                Pane = CType(Activator.CreateInstance(Manager.Owner.GetType().Assembly.GetType(TaskPaneClassName, True)), ADXExcelTaskPane)
            End If
            Pane.Show()
        End Sub
    End Class
End Namespace
