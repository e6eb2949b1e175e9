' Stand-in for Excel's part in hosting the add-in, which can't be had here: opens the workbook named on the
' command line in the Excel stand-in, creates each add-in registered to load at start by its ProgId as
' Excel does, connects and starts it, shows one button per visible ribbon and command-bar button, and
' saves the workbook when closed. With /register or /unregister it is the .NET registration tool instead.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop

Public Module Host
    ''' <summary>Excel's add-ins under HKEY_CURRENT_USER: one key per add-in, named by its ProgId.</summary>
    Public Const AddinsKey As String = "Software\Microsoft\Office\Excel\Addins"

    ''' <summary>
    ''' Opens the .xlsx at path in a new Excel application (a missing file gives a new workbook saved
    ''' there), then, for each add-in whose key has LoadBehavior 3, creates it by its ProgId, hands it
    ''' the application and raises its AddinStartupComplete. hwnd is the handle of the host's window, if it has one.
    ''' </summary>
    Public Function Start(path As String, Optional hwnd As Integer = 0) As List(Of ADXAddinModule)
        Dim app As New Excel.Application With {.Hwnd = hwnd}
        app.Workbooks.Open(path)
        Dim addins As New List(Of ADXAddinModule)
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(AddinsKey)
            For Each name In If(key Is Nothing, {}, key.GetSubKeyNames())
                If CInt(key.OpenSubKey(name).GetValue("LoadBehavior", 0)) <> 3 Then Continue For
                Dim addin As ADXAddinModule = CreateObject(name)
                addin.OnConnection(app)
                addin.OnStartupComplete()
                addins.Add(addin)
            Next
        End Using
        Return addins
    End Function

    ''' <summary>
    ''' What the registration tool does with an assembly: calls each class's ComRegisterFunction (or,
    ''' to unregister, ComUnregisterFunction) method with the class's Type.
    ''' </summary>
    Public Sub Register(assembly As String, unregister As Boolean)
        Dim attr = If(unregister, GetType(ComUnregisterFunctionAttribute), GetType(ComRegisterFunctionAttribute))
        For Each t In Reflection.Assembly.LoadFrom(assembly).GetTypes()
            For Each m In t.GetMethods(BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Where(Function(x) x.IsDefined(attr, False))
                m.Invoke(Nothing, {t})
            Next
        Next
    End Sub

    ''' <summary>The add-in's ribbon buttons, then its command-bar buttons, in the order the designer added them.</summary>
    Public Function Buttons(addin As ADXAddinModule) As List(Of ADXControl)
        Dim all As New List(Of ADXControl)
        For Each c In addin.GetContainer().Components.OfType(Of ADXControl)().Where(Function(x) TypeOf x Is ADXRibbonTab).
                      Concat(addin.GetContainer().Components.OfType(Of ADXCommandBar)())
            Collect(c, all)
        Next
        Return all
    End Function

    Private Sub Collect(c As ADXControl, all As List(Of ADXControl))
        For Each x In c.Controls
            If TypeOf x Is ADXRibbonButton OrElse TypeOf x Is ADXCommandBarButton Then all.Add(x) Else Collect(x, all)
        Next
    End Sub

    ''' <summary>Clicks the button: raises its OnClick (ribbon) or Click (command bar) event.</summary>
    Public Sub Click(button As ADXControl)
        If TypeOf button Is ADXRibbonButton Then
            CType(button, ADXRibbonButton).PerformClick()
        Else
            CType(button, ADXCommandBarButton).PerformClick()
        End If
    End Sub

    ''' <summary>Saves every workbook still open in the add-in's Excel application.</summary>
    Public Sub SaveAll(addin As ADXAddinModule)
        For Each wb As Excel.Workbook In CType(addin.HostApplication, Excel.Application).Workbooks
            wb.Save()
        Next
    End Sub

    ''' <summary>
    ''' ExcelHost book.xlsx: the host's window with the add-ins' buttons. ExcelHost /register (or
    ''' /unregister) assembly.dll: registers (or unregisters) the assembly's add-ins.
    ''' </summary>
    <STAThread>
    Public Sub Main(args() As String)
        If args.Length = 2 AndAlso (args(0) = "/register" OrElse args(0) = "/unregister") Then
            Register(args(1), args(0) = "/unregister")
            Return
        End If
        If args.Length <> 1 Then
            MessageBox.Show("Usage: ExcelHost book.xlsx | /register assembly.dll | /unregister assembly.dll", "ExcelHost")
            Return
        End If
        Application.EnableVisualStyles()
        ' Tall enough that the add-in's largest dialog, centred on it, opens fully on screen.
        Dim form As New Form With {.Text = IO.Path.GetFileName(args(0)) & " - Excel", .Width = 640, .Height = 560}
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(6)}
        form.Controls.Add(panel)
        Dim addins = Start(args(0), CInt(form.Handle.ToInt64()))
        Dim tips As New ToolTip
        Dim last As Type = Nothing
        For Each b In addins.SelectMany(Function(a) Buttons(a)).Where(Function(x) x.Visible)
            Dim btn As New Button With {.Text = b.Caption, .Enabled = b.Enabled, .AutoSize = True}
            If last IsNot Nothing AndAlso last IsNot b.GetType() Then panel.SetFlowBreak(panel.Controls(panel.Controls.Count - 1), True)
            last = b.GetType()
            tips.SetToolTip(btn, If(TypeOf b Is ADXRibbonButton, CType(b, ADXRibbonButton).ScreenTip, CType(b, ADXCommandBarButton).TooltipText))
            AddHandler btn.Click, Sub() Click(b)
            panel.Controls.Add(btn)
        Next
        AddHandler form.FormClosed, Sub() addins.ForEach(AddressOf SaveAll)
        Application.Run(form)
    End Sub
End Module
