Imports Telerik.WinControls.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class adxTaskPane
    Inherits AddinExpress.XL.ADXExcelTaskPane

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TableViewDefinition1 As Telerik.WinControls.UI.TableViewDefinition = New Telerik.WinControls.UI.TableViewDefinition()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(adxTaskPane))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblChecks = New System.Windows.Forms.Label()
        Me.lblPassed = New System.Windows.Forms.Label()
        Me.lblFailed = New System.Windows.Forms.Label()
        Me.txtFailed = New System.Windows.Forms.TextBox()
        Me.txtPassed = New System.Windows.Forms.TextBox()
        Me.txtChecks = New System.Windows.Forms.TextBox()
        Me.lblTableHead = New System.Windows.Forms.Label()
        Me.radUse = New Telerik.WinControls.UI.RadGridView()
        CType(Me.radUse, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(249, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 0
        '
        'lblChecks
        '
        Me.lblChecks.AutoSize = True
        Me.lblChecks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblChecks.Location = New System.Drawing.Point(12, 30)
        Me.lblChecks.Name = "lblChecks"
        Me.lblChecks.Size = New System.Drawing.Size(86, 13)
        Me.lblChecks.TabIndex = 2
        Me.lblChecks.Text = "NO OF CHECKS"
        '
        'lblPassed
        '
        Me.lblPassed.AutoSize = True
        Me.lblPassed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPassed.Location = New System.Drawing.Point(12, 56)
        Me.lblPassed.Name = "lblPassed"
        Me.lblPassed.Size = New System.Drawing.Size(50, 13)
        Me.lblPassed.TabIndex = 3
        Me.lblPassed.Text = "PASSED"
        '
        'lblFailed
        '
        Me.lblFailed.AutoSize = True
        Me.lblFailed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFailed.Location = New System.Drawing.Point(12, 82)
        Me.lblFailed.Name = "lblFailed"
        Me.lblFailed.Size = New System.Drawing.Size(44, 13)
        Me.lblFailed.TabIndex = 4
        Me.lblFailed.Text = "FAILED"
        '
        'txtFailed
        '
        Me.txtFailed.Location = New System.Drawing.Point(118, 79)
        Me.txtFailed.Name = "txtFailed"
        Me.txtFailed.ReadOnly = True
        Me.txtFailed.Size = New System.Drawing.Size(100, 20)
        Me.txtFailed.TabIndex = 7
        '
        'txtPassed
        '
        Me.txtPassed.Location = New System.Drawing.Point(118, 53)
        Me.txtPassed.Name = "txtPassed"
        Me.txtPassed.ReadOnly = True
        Me.txtPassed.Size = New System.Drawing.Size(100, 20)
        Me.txtPassed.TabIndex = 6
        '
        'txtChecks
        '
        Me.txtChecks.Location = New System.Drawing.Point(118, 27)
        Me.txtChecks.Name = "txtChecks"
        Me.txtChecks.ReadOnly = True
        Me.txtChecks.Size = New System.Drawing.Size(100, 20)
        Me.txtChecks.TabIndex = 5
        '
        'lblTableHead
        '
        Me.lblTableHead.AutoSize = True
        Me.lblTableHead.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblTableHead.Location = New System.Drawing.Point(9, 125)
        Me.lblTableHead.Name = "lblTableHead"
        Me.lblTableHead.Size = New System.Drawing.Size(361, 13)
        Me.lblTableHead.TabIndex = 10
        Me.lblTableHead.Text = "TABLE OF FAILED CHECKS (double-click a value to navigate)"
        '
        'radUse
        '
        Me.radUse.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.radUse.EnableGestures = False
        Me.radUse.EnableHotTracking = False
        Me.radUse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.radUse.Location = New System.Drawing.Point(12, 141)
        '
        '
        '
        Me.radUse.MasterTemplate.AllowAddNewRow = False
        Me.radUse.MasterTemplate.AllowColumnChooser = False
        Me.radUse.MasterTemplate.AllowColumnHeaderContextMenu = False
        Me.radUse.MasterTemplate.AllowColumnReorder = False
        Me.radUse.MasterTemplate.AllowDeleteRow = False
        Me.radUse.MasterTemplate.AllowDragToGroup = False
        Me.radUse.MasterTemplate.AllowEditRow = False
        Me.radUse.MasterTemplate.AllowRowResize = False
        Me.radUse.MasterTemplate.EnableGrouping = False
        Me.radUse.MasterTemplate.ShowRowHeaderColumn = False
        Me.radUse.MasterTemplate.ViewDefinition = TableViewDefinition1
        Me.radUse.Name = "radUse"
        Me.radUse.ShowGroupPanel = False
        Me.radUse.Size = New System.Drawing.Size(487, 283)
        Me.radUse.TabIndex = 12
        '
        'adxTaskPane
        '
        Me.ClientSize = New System.Drawing.Size(511, 431)
        Me.Controls.Add(Me.radUse)
        Me.Controls.Add(Me.lblTableHead)
        Me.Controls.Add(Me.txtFailed)
        Me.Controls.Add(Me.txtPassed)
        Me.Controls.Add(Me.txtChecks)
        Me.Controls.Add(Me.lblFailed)
        Me.Controls.Add(Me.lblPassed)
        Me.Controls.Add(Me.lblChecks)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "adxTaskPane"
        Me.Text = "PROSCRIPT Results Summary"
        CType(Me.radUse, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblChecks As System.Windows.Forms.Label
    Friend WithEvents lblPassed As System.Windows.Forms.Label
    Friend WithEvents lblFailed As System.Windows.Forms.Label
    Friend WithEvents txtFailed As System.Windows.Forms.TextBox
    Friend WithEvents txtPassed As System.Windows.Forms.TextBox
    Friend WithEvents txtChecks As System.Windows.Forms.TextBox
    Friend WithEvents lblTableHead As System.Windows.Forms.Label
    Friend WithEvents radUse As Telerik.WinControls.UI.RadGridView
End Class
