' Stand-in for Excel's part in hosting the add-in, which can't be had here: opens the workbook named on the
' command line in the Excel stand-in, creates the add-in by its ProgId as Excel does, connects and starts
' it, shows one button per visible ribbon and command-bar button, and saves the workbook when closed.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports AddinExpress.MSO
Imports Microsoft.Office.Interop

Public Module Host
    ''' <summary>The ProgId under which Excel finds the ProScript add-in.</summary>
    Public Const AddinProgId As String = "ProScript.AutomationAddIn"

    ''' <summary>
    ''' Opens the .xlsx at path in a new Excel application (a missing file gives a new workbook saved
    ''' there), creates the add-in by its ProgId, hands it the application and raises its
    ''' AddinStartupComplete. hwnd is the handle of the host's window, if it has one.
    ''' </summary>
    Public Function Start(path As String, Optional hwnd As Integer = 0) As ADXAddinModule
        Dim app As New Excel.Application With {.Hwnd = hwnd}
        app.Workbooks.Open(path)
        Dim addin As ADXAddinModule = CreateObject(AddinProgId)
        addin.OnConnection(app)
        addin.OnStartupComplete()
        Return addin
    End Function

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

    ''' <summary>ExcelHost book.xlsx: the host's window with the add-in's buttons.</summary>
    <STAThread>
    Public Sub Main(args() As String)
        If args.Length <> 1 Then
            MessageBox.Show("Usage: ExcelHost book.xlsx", "ExcelHost")
            Return
        End If
        Application.EnableVisualStyles()
        Dim form As New Form With {.Text = IO.Path.GetFileName(args(0)) & " - Excel", .Width = 640, .Height = 200}
        Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(6)}
        form.Controls.Add(panel)
        Dim addin = Start(args(0), CInt(form.Handle.ToInt64()))
        Dim tips As New ToolTip
        Dim last As Type = Nothing
        For Each b In Buttons(addin).Where(Function(x) x.Visible)
            Dim btn As New Button With {.Text = b.Caption, .Enabled = b.Enabled, .AutoSize = True}
            If last IsNot Nothing AndAlso last IsNot b.GetType() Then panel.SetFlowBreak(panel.Controls(panel.Controls.Count - 1), True)
            last = b.GetType()
            tips.SetToolTip(btn, If(TypeOf b Is ADXRibbonButton, CType(b, ADXRibbonButton).ScreenTip, CType(b, ADXCommandBarButton).TooltipText))
            AddHandler btn.Click, Sub() Click(b)
            panel.Controls.Add(btn)
        Next
        AddHandler form.FormClosed, Sub() SaveAll(addin)
        Application.Run(form)
    End Sub
End Module
