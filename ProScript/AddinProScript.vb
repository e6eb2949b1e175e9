' Excel add-in module built on Add-in Express that offers five commands (record, wizard, expert,
' play, results) both as a ribbon group and as a command bar. When Excel finishes loading the
' add-in, MyStartup loads constants, fills every caption and tooltip from the numbered string
' table, and shows or hides the expert command based on a machine registry value. Each click
' handler sets the shared globals oXL and gApplication to the host Excel before calling a module
' routine such as DoRun or DoRecord, so those routines can rely on them. The results commands
' create their task pane on first use, and the flag bAllowCreate together with the before-create
' event controls when that can happen.
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports DorteTia.VB6Library

''' <summary>
''' ProgId and Guid are the COM identity Office uses to find this add-in, so changing either makes
''' it a different add-in to Office.
''' </summary>
<ProgId("ProScript.AutomationAddIn"), _
Guid("868A0B07-21B4-4F32-92F3-63E2AB84EB20")> _
Public Class AddinProScript

#Region " AddinExpress MSO Module Component"

#Region " AddinExpress MSO Designer generated code"
    Inherits AddinExpress.MSO.ADXAddinModule

    ''' <summary>
    ''' Image indexes on the buttons below follow the SetKeyName order in InitializeComponent, which
    ''' is why barExpert and barResults use this 32x32 list while the other bar buttons use
    ''' ImageList2.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents AdxRibbonTab As AddinExpress.MSO.ADXRibbonTab
    Friend WithEvents AdxRibbonGroup1 As AddinExpress.MSO.ADXRibbonGroup
    Friend WithEvents ribRecord As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents ribPlay As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents AdxCommandBar As AddinExpress.MSO.ADXCommandBar
    Friend WithEvents barRecord As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents barPlay As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents ribWizard As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents barWizard As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents adxExcelEvents As AddinExpress.MSO.ADXExcelAppEvents
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents ribExpert As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents barExpert As AddinExpress.MSO.ADXCommandBarButton
    Friend WithEvents ribResults As AddinExpress.MSO.ADXRibbonButton
    Friend WithEvents barResults As AddinExpress.MSO.ADXCommandBarButton
    ''' <summary>
    ''' Manages the single Excel task pane of type ProScript.adxTaskPane, which has a close button
    ''' and does not allow hidden or minimized states.
    ''' </summary>
    Friend WithEvents AdxExcelTaskPanesManager As AddinExpress.XL.ADXExcelTaskPanesManager
    Friend WithEvents AdxExcelTaskPanesCollectionItem1 As AddinExpress.XL.ADXExcelTaskPanesCollectionItem

    ''' <summary>
    ''' Container that owns every designer component, so all of them are disposed together with the
    ''' module.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddinProScript))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.AdxRibbonTab = New AddinExpress.MSO.ADXRibbonTab(Me.components)
        Me.AdxRibbonGroup1 = New AddinExpress.MSO.ADXRibbonGroup(Me.components)
        Me.ribRecord = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.ribWizard = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.ribExpert = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.ribPlay = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.ribResults = New AddinExpress.MSO.ADXRibbonButton(Me.components)
        Me.AdxCommandBar = New AddinExpress.MSO.ADXCommandBar(Me.components)
        Me.barRecord = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.barWizard = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.barExpert = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.barPlay = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.barResults = New AddinExpress.MSO.ADXCommandBarButton(Me.components)
        Me.adxExcelEvents = New AddinExpress.MSO.ADXExcelAppEvents(Me.components)
        Me.AdxExcelTaskPanesManager = New AddinExpress.XL.ADXExcelTaskPanesManager(Me.components)
        Me.AdxExcelTaskPanesCollectionItem1 = New AddinExpress.XL.ADXExcelTaskPanesCollectionItem(Me.components)
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "play32x32.ico")
        Me.ImageList1.Images.SetKeyName(1, "wizard.ico")
        Me.ImageList1.Images.SetKeyName(2, "record32x32.ico")
        Me.ImageList1.Images.SetKeyName(3, "results32.ico")
        Me.ImageList1.Images.SetKeyName(4, "show32.ico")
        '
        'AdxRibbonTab
        '
        Me.AdxRibbonTab.Caption = "ProScript"
        Me.AdxRibbonTab.Controls.Add(Me.AdxRibbonGroup1)
        Me.AdxRibbonTab.Id = "adxRibbonTab_ac2652b15e5348cf9292942f2ccdc377"
        Me.AdxRibbonTab.Ribbons = CType(524288L, AddinExpress.MSO.ADXRibbons)
        '
        'AdxRibbonGroup1
        '
        Me.AdxRibbonGroup1.Caption = "ProScript"
        Me.AdxRibbonGroup1.Controls.Add(Me.ribRecord)
        Me.AdxRibbonGroup1.Controls.Add(Me.ribWizard)
        Me.AdxRibbonGroup1.Controls.Add(Me.ribExpert)
        Me.AdxRibbonGroup1.Controls.Add(Me.ribPlay)
        Me.AdxRibbonGroup1.Controls.Add(Me.ribResults)
        Me.AdxRibbonGroup1.Id = "adxRibbonGroup_1fe1e89619524f3aa34b71be503909f2"
        Me.AdxRibbonGroup1.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.AdxRibbonGroup1.Ribbons = CType(524288L, AddinExpress.MSO.ADXRibbons)
        '
        'ribRecord
        '
        Me.ribRecord.Id = "adxRibbonButton_f19ffb8f674b4b13a96d3fc832fc315d"
        Me.ribRecord.Image = 2
        Me.ribRecord.ImageList = Me.ImageList1
        Me.ribRecord.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ribRecord.Ribbons = CType(524288L, AddinExpress.MSO.ADXRibbons)
        Me.ribRecord.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'ribWizard
        '
        Me.ribWizard.Id = "adxRibbonButton_689491fa459c433dabfae459ccad51e4"
        Me.ribWizard.Image = 1
        Me.ribWizard.ImageList = Me.ImageList1
        Me.ribWizard.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ribWizard.Ribbons = CType(524288L, AddinExpress.MSO.ADXRibbons)
        Me.ribWizard.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'ribExpert
        '
        Me.ribExpert.Enabled = False
        Me.ribExpert.Id = "adxRibbonButton_4371cb56844242b6a51cddf1de2db762"
        Me.ribExpert.Image = 4
        Me.ribExpert.ImageList = Me.ImageList1
        Me.ribExpert.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ribExpert.Ribbons = CType(524288L, AddinExpress.MSO.ADXRibbons)
        Me.ribExpert.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        Me.ribExpert.Visible = False
        '
        'ribPlay
        '
        Me.ribPlay.Id = "adxRibbonButton_eb3bd0a6a28f4fcba658fa6cc4b5a95c"
        Me.ribPlay.Image = 0
        Me.ribPlay.ImageList = Me.ImageList1
        Me.ribPlay.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ribPlay.Ribbons = CType(524288L, AddinExpress.MSO.ADXRibbons)
        Me.ribPlay.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'ribResults
        '
        Me.ribResults.Id = "adxRibbonButton_a921bd5234dd4a8b8219e1dfb3d27a5b"
        Me.ribResults.Image = 3
        Me.ribResults.ImageList = Me.ImageList1
        Me.ribResults.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ribResults.Ribbons = CType(524288L, AddinExpress.MSO.ADXRibbons)
        Me.ribResults.Size = AddinExpress.MSO.ADXRibbonXControlSize.Large
        '
        'AdxCommandBar
        '
        Me.AdxCommandBar.CommandBarName = "ProScript"
        Me.AdxCommandBar.CommandBarTag = "740b6e15-d5b4-40e2-8af3-2f00d2fd26c8"
        Me.AdxCommandBar.Controls.Add(Me.barRecord)
        Me.AdxCommandBar.Controls.Add(Me.barWizard)
        Me.AdxCommandBar.Controls.Add(Me.barExpert)
        Me.AdxCommandBar.Controls.Add(Me.barPlay)
        Me.AdxCommandBar.Controls.Add(Me.barResults)
        Me.AdxCommandBar.UpdateCounter = 17
        '
        'barRecord
        '
        Me.barRecord.ControlTag = "f421c006-3624-4363-9bb3-87cf6e639965"
        Me.barRecord.Image = 0
        Me.barRecord.ImageList = Me.ImageList2
        Me.barRecord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.barRecord.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.barRecord.UpdateCounter = 24
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList2.Images.SetKeyName(0, "record_16x16.bmp")
        Me.ImageList2.Images.SetKeyName(1, "wizard_16x16.bmp")
        Me.ImageList2.Images.SetKeyName(2, "play_16x16.bmp")
        Me.ImageList2.Images.SetKeyName(3, "wizard16x16.bmp")
        '
        'barWizard
        '
        Me.barWizard.ControlTag = "23f8ff05-3f31-4e27-bf0c-5564b20e795e"
        Me.barWizard.Image = 3
        Me.barWizard.ImageList = Me.ImageList2
        Me.barWizard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.barWizard.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.barWizard.UpdateCounter = 23
        '
        'barExpert
        '
        Me.barExpert.ControlTag = "491b2e6b-7789-4db5-95fe-abff5f7517f5"
        Me.barExpert.Enabled = False
        Me.barExpert.Image = 4
        Me.barExpert.ImageList = Me.ImageList1
        Me.barExpert.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.barExpert.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.barExpert.UpdateCounter = 13
        Me.barExpert.Visible = False
        '
        'barPlay
        '
        Me.barPlay.ControlTag = "c2ca87e2-158a-4a18-b78b-6c66c5680678"
        Me.barPlay.Image = 2
        Me.barPlay.ImageList = Me.ImageList2
        Me.barPlay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.barPlay.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.barPlay.UpdateCounter = 31
        '
        'barResults
        '
        Me.barResults.ControlTag = "ec8575dd-0373-4fb3-bf77-349d7db6c49d"
        Me.barResults.Image = 3
        Me.barResults.ImageList = Me.ImageList1
        Me.barResults.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.barResults.Style = AddinExpress.MSO.ADXMsoButtonStyle.adxMsoButtonIconAndCaption
        Me.barResults.UpdateCounter = 20
        '
        'AdxExcelTaskPanesManager
        '
        Me.AdxExcelTaskPanesManager.Items.Add(Me.AdxExcelTaskPanesCollectionItem1)
        Me.AdxExcelTaskPanesManager.SetOwner(Me)
        '
        'AdxExcelTaskPanesCollectionItem1
        '
        Me.AdxExcelTaskPanesCollectionItem1.AlwaysShowHeader = True
        Me.AdxExcelTaskPanesCollectionItem1.CloseButton = True
        Me.AdxExcelTaskPanesCollectionItem1.IsHiddenStateAllowed = False
        Me.AdxExcelTaskPanesCollectionItem1.IsMinimizedStateAllowed = False
        Me.AdxExcelTaskPanesCollectionItem1.Position = CType(3, AddinExpress.XL.ADXExcelTaskPanePosition)
        Me.AdxExcelTaskPanesCollectionItem1.TaskPaneClassName = "ProScript.adxTaskPane"
        Me.AdxExcelTaskPanesCollectionItem1.UseOfficeThemeForBackground = True
        '
        'AddinProScript
        '
        Me.AddinName = "ProScriptAddIn"
        Me.RegisterForAllUsers = True
        Me.SupportedApps = AddinExpress.MSO.ADXOfficeHostApp.ohaExcel

    End Sub

    ''' <summary>
    ''' Returns the same container that InitializeComponent fills, and creates one if the base class
    ''' asks for it before the constructor has run.
    ''' </summary>
    Public Overrides Function GetContainer() As System.ComponentModel.IContainer
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        Return components
    End Function

    ''' <summary>
    ''' COM registration hook that passes the type to Add-in Express, which registers the add-in for
    ''' the supported host.
    ''' </summary>
    <ComRegisterFunction()> _
    Public Shared Sub AddinRegister(ByVal t As System.Type)
        AddinExpress.MSO.ADXAddinModule.ADXRegister(t)
    End Sub

    <ComUnregisterFunction()> _
    Public Shared Sub AddinUnregister(ByVal t As System.Type)
        AddinExpress.MSO.ADXAddinModule.ADXUnregister(t)
    End Sub

    Public Overrides Sub UninstallControls()
        MyBase.UninstallControls()
    End Sub
#End Region

    Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Shadows the base property so callers get the typed module; DirectCast throws if the running
    ''' instance is of another type.
    ''' </summary>
    Public Shared Shadows ReadOnly Property CurrentInstance() As AddinProScript
        Get
            Return DirectCast(AddinExpress.MSO.ADXAddinModule.CurrentInstance, AddinProScript)
        End Get
    End Property

    ''' <summary>
    ''' The host can be cast to Excel because SupportedApps is limited to Excel.
    ''' </summary>
    Public ReadOnly Property ExcelApp() As Excel._Application
        Get
            Return CType(Me.HostApplication, Excel._Application)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Numeric string ids are shared between bar and ribbon, so 109 gives the record caption in
    ''' both places and the two stay the same; an error before the resume point shows its text and
    ''' skips the remaining setup.
    ''' </summary>
    Private Sub MyStartup()
        Dim sStartup As String
        Dim iAutorun As Short
        On Error GoTo err_

        modMyConstants.LoadConstants()

        ' *** CONTROL CAPTIONS ***
        barRecord.Caption = modGeneral.LoadString(109)
        barWizard.Caption = modGeneral.LoadString(110)
        barPlay.Caption = modGeneral.LoadString(111)
        barExpert.Caption = modGeneral.LoadString(632)
        barResults.Caption = modGeneral.LoadString(634)

        ' *** TOOLTIP TEXT ***
        barRecord.TooltipText = modGeneral.LoadString(106)
        barWizard.TooltipText = modGeneral.LoadString(108)
        barPlay.TooltipText = modGeneral.LoadString(107)
        barExpert.TooltipText = modGeneral.LoadString(633)
        barResults.TooltipText = modGeneral.LoadString(635)

        '*** RIBBON ***
        AdxRibbonGroup1.Caption = modGeneral.LoadString(112)
        ribRecord.Caption = modGeneral.LoadString(109)
        ribWizard.Caption = modGeneral.LoadString(110)
        ribPlay.Caption = modGeneral.LoadString(111)
        ribExpert.Caption = modGeneral.LoadString(632)
        ribResults.Caption = modGeneral.LoadString(634)

        ribRecord.ScreenTip = modGeneral.LoadString(106)
        ribWizard.ScreenTip = modGeneral.LoadString(108)
        ribPlay.ScreenTip = modGeneral.LoadString(107)
        ribExpert.ScreenTip = modGeneral.LoadString(633)
        ribResults.ScreenTip = modGeneral.LoadString(635)

        ' *** Make the expert toolbutton visible under the Registry 'AllowExpert' setting ***
        sStartup = modRegistryTools.ReadFromMachine("AllowExpert")
        If sStartup = "1" Then
            Me.barExpert.Enabled = True
            Me.barExpert.Visible = True

            Me.ribExpert.Enabled = True
            Me.ribExpert.Visible = True
        Else
            Me.barExpert.Enabled = False
            Me.barExpert.Visible = False

            Me.ribExpert.Enabled = False
            Me.ribExpert.Visible = False

        End If

        ' From here on errors are ignored, so the message box only reports failures in the caption
        ' and registry steps.
        On Error Resume Next
        System.Windows.Forms.Application.EnableVisualStyles()

        iAutorun = 0
        If iAutorun = 1 Then
            Run_PS_Recording()
            Exit Sub
        End If

        Exit Sub
err_:
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Sets bScriptRunning, starts DoRun and waits until something else clears the flag. Errors
    ''' jump to the same cleanup. Cleanup resets the AutoRun setting, and unless Status is
    ''' "NoScript" it closes gWorkBook with saving when other workbooks are open, or else saves it
    ''' and quits Excel. A missing Status reads as "Null", so it also closes.
    ''' </summary>
    Private Sub Run_PS_Recording()
        Dim sStatus As String

        sStatus = ""
        On Error GoTo ErrOut
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp
        VB6Methods.MsgBox6("AutoRun called !", MsgBoxStyle.OkOnly, Nothing)
        bScriptRunning = True
        DoRun()
        ' DoEvents6 keeps Excel responsive; the loop ends only when code reached through those
        ' events sets bScriptRunning to False.
        While bScriptRunning
            VB6Methods.DoEvents6()
        End While
ErrOut:
        bScriptRunning = False
        SaveSetting(cProduct, "Results", "AutoRun", "0")
        sStatus = GetSetting(cProduct, "Results", "Status", "Null")
        If sStatus <> "NoScript" Then
            If gApplication.Workbooks.Count > 1 Then
                gWorkBook.Close(True)
            Else
                gWorkBook.Save()
                oXL.Quit()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Like every command handler here, it refreshes oXL and gApplication first because the called
    ''' routine works through those globals.
    ''' </summary>
    Private Sub ribWizard_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribWizard.OnClick
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp
        DoWizard()
    End Sub

    Private Sub ribRecord_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribRecord.OnClick
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp
        DoRecord()
    End Sub

    Private Sub ribPlay_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribPlay.OnClick
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp
        DoRun()
    End Sub

    Private Sub ribExpert_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribExpert.OnClick
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp
        DoExpert()
    End Sub

    Private Sub barPlay_Click(ByVal sender As Object) Handles barPlay.Click
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp
        DoRun()
    End Sub

    Private Sub barRecord_Click(ByVal sender As Object) Handles barRecord.Click
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp
        DoRecord()
    End Sub

    Private Sub barWizard_Click(ByVal sender As Object) Handles barWizard.Click
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp
        DoWizard()
    End Sub

    Private Sub barExpert_Click(ByVal sender As Object) Handles barExpert.Click
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp
        DoExpert()
    End Sub

    ''' <summary>
    ''' Captions are set only after startup is complete, when the host and string resources are
    ''' ready.
    ''' </summary>
    Private Sub AddinProScript_AddinStartupComplete(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.AddinStartupComplete
        MyStartup()
    End Sub

    ''' <summary>
    ''' Stays False until the first results click, so the manager cancels any task pane instance
    ''' that Excel tries to create before then; it is never reset.
    ''' </summary>
    Private bAllowCreate As Boolean = False

    Private Sub barResults_Click(ByVal sender As Object) Handles barResults.Click
        On Error GoTo err_
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp

        ' On the first click there is no instance yet. The flag is set and ShowTaskPane creates
        ' one, which is then hidden at once so that DoResults alone decides whether it is shown. A
        ' pane that is already visible is left as it is.
        Dim taskpane As adxTaskPane = DirectCast(AdxExcelTaskPanesCollectionItem1.TaskPaneInstance, adxTaskPane)
        If taskpane Is Nothing Then
            bAllowCreate = True
            AdxExcelTaskPanesCollectionItem1.ShowTaskPane()
            taskpane = DirectCast(AdxExcelTaskPanesCollectionItem1.TaskPaneInstance, adxTaskPane)
            taskpane.Visible = False
        End If
        If Not taskpane.Visible Then
            If taskpane.DoResults() Then
                taskpane.Visible = True
            End If
        End If
        Exit Sub
err_:
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Same logic as barResults_Click; change both handlers together.
    ''' </summary>
    Private Sub ribResults_OnClick(ByVal sender As Object, ByVal control As AddinExpress.MSO.IRibbonControl, ByVal pressed As Boolean) Handles ribResults.OnClick
        On Error GoTo err_
        oXL = Me.ExcelApp
        gApplication = Me.ExcelApp
        Dim taskpane As adxTaskPane = DirectCast(AdxExcelTaskPanesCollectionItem1.TaskPaneInstance, adxTaskPane)
        If taskpane Is Nothing Then
            bAllowCreate = True
            AdxExcelTaskPanesCollectionItem1.ShowTaskPane()
            taskpane = DirectCast(AdxExcelTaskPanesCollectionItem1.TaskPaneInstance, adxTaskPane)
            taskpane.Visible = False
        End If
        If Not taskpane.Visible Then
            If taskpane.DoResults() Then
                taskpane.Visible = True
            End If
        End If
        Exit Sub
err_:
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' Cancels creation unless a results click has set bAllowCreate.
    ''' </summary>
    Private Sub AdxExcelTaskPanesManager_ADXBeforeTaskPaneInstanceCreate(ByVal sender As Object, ByVal e As AddinExpress.XL.ADXBeforeTaskPaneInstanceCreateEventArgs) Handles AdxExcelTaskPanesManager.ADXBeforeTaskPaneInstanceCreate
        e.Cancel = Not bAllowCreate
    End Sub


End Class
