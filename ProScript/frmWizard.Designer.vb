<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWizard
    Inherits DorteTia.VB6Library.VB6Form

    Shared Sub New()
        VisualBasic6_Support.EnsureVB6LibraryInitialization()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Public WithEvents lblDataField As DorteTia.VB6Library.VB6Label
    Public WithEvents lblValue As DorteTia.VB6Library.VB6Label
    Public WithEvents lblStatus As DorteTia.VB6Library.VB6Label
    Public WithEvents lblList As DorteTia.VB6Library.VB6Label
    Public WithEvents Label1 As DorteTia.VB6Library.VB6Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim TableViewDefinition1 As Telerik.WinControls.UI.TableViewDefinition = New Telerik.WinControls.UI.TableViewDefinition()
        Dim TableViewDefinition2 As Telerik.WinControls.UI.TableViewDefinition = New Telerik.WinControls.UI.TableViewDefinition()
        Dim TableViewDefinition3 As Telerik.WinControls.UI.TableViewDefinition = New Telerik.WinControls.UI.TableViewDefinition()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWizard))
        Me.lblDataField = New DorteTia.VB6Library.VB6Label()
        Me.lblValue = New DorteTia.VB6Library.VB6Label()
        Me.lblStatus = New DorteTia.VB6Library.VB6Label()
        Me.lblList = New DorteTia.VB6Library.VB6Label()
        Me.Label1 = New DorteTia.VB6Library.VB6Label()
        Me.dgUse = New System.Windows.Forms.DataGridView()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.hlpProvider = New System.Windows.Forms.HelpProvider()
        Me.radOldDataField = New Telerik.WinControls.UI.RadMultiColumnComboBox()
        Me.radOldStatus = New Telerik.WinControls.UI.RadMultiColumnComboBox()
        Me.radOldValue = New Telerik.WinControls.UI.RadMultiColumnComboBox()
        CType(Me.dgUse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.radOldDataField, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.radOldStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.radOldValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDataField
        '
        Me.lblDataField.BackColor = System.Drawing.SystemColors.Control
        Me.lblDataField.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDataField.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataField.Location = New System.Drawing.Point(8, 19)
        Me.lblDataField.Name = "lblDataField"
        Me.lblDataField.Size = New System.Drawing.Size(136, 17)
        Me.lblDataField.TabIndex = 8
        Me.lblDataField.Text = "Data column to be set"
        '
        'lblValue
        '
        Me.lblValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValue.Location = New System.Drawing.Point(8, 81)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(136, 17)
        Me.lblValue.TabIndex = 7
        Me.lblValue.Text = "Value from status bar"
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(8, 51)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(136, 17)
        Me.lblStatus.TabIndex = 6
        Me.lblStatus.Text = "Status bar to read from"
        '
        'lblList
        '
        Me.lblList.BackColor = System.Drawing.SystemColors.Control
        Me.lblList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblList.Location = New System.Drawing.Point(8, 128)
        Me.lblList.Name = "lblList"
        Me.lblList.Size = New System.Drawing.Size(345, 17)
        Me.lblList.TabIndex = 5
        Me.lblList.Text = "Data column (field) summary"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 384)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(305, 17)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "*Note: automatically saves"
        '
        'dgUse
        '
        Me.dgUse.AllowUserToAddRows = False
        Me.dgUse.AllowUserToDeleteRows = False
        Me.dgUse.AllowUserToResizeRows = False
        Me.dgUse.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        Me.dgUse.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgUse.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.dgUse.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgUse.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgUse.Location = New System.Drawing.Point(12, 155)
        Me.dgUse.MultiSelect = False
        Me.dgUse.Name = "dgUse"
        Me.dgUse.ReadOnly = True
        Me.dgUse.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.dgUse.RowHeadersVisible = False
        Me.dgUse.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgUse.Size = New System.Drawing.Size(593, 182)
        Me.dgUse.TabIndex = 5
        '
        'cmdCancel
        '
        Me.cmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(526, 95)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(81, 37)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "Exit"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.Location = New System.Drawing.Point(526, 9)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(81, 37)
        Me.cmdExit.TabIndex = 12
        Me.cmdExit.Text = "Save and Exit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.Location = New System.Drawing.Point(526, 52)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(81, 37)
        Me.cmdSave.TabIndex = 13
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.Location = New System.Drawing.Point(12, 343)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(163, 37)
        Me.cmdReset.TabIndex = 6
        Me.cmdReset.Text = "Reset fields"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'radOldDataField
        '
        Me.radOldDataField.EditorControl.BackColor = System.Drawing.SystemColors.Window
        Me.radOldDataField.EditorControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radOldDataField.EditorControl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radOldDataField.EditorControl.Location = New System.Drawing.Point(0, 0)
        '
        '
        '
        Me.radOldDataField.EditorControl.MasterTemplate.AllowAddNewRow = False
        Me.radOldDataField.EditorControl.MasterTemplate.AllowCellContextMenu = False
        Me.radOldDataField.EditorControl.MasterTemplate.AllowColumnChooser = False
        Me.radOldDataField.EditorControl.MasterTemplate.EnableGrouping = False
        Me.radOldDataField.EditorControl.MasterTemplate.ShowFilteringRow = False
        Me.radOldDataField.EditorControl.MasterTemplate.ViewDefinition = TableViewDefinition1
        Me.radOldDataField.EditorControl.Name = "NestedRadGridView"
        Me.radOldDataField.EditorControl.ReadOnly = True
        Me.radOldDataField.EditorControl.ShowGroupPanel = False
        Me.radOldDataField.EditorControl.Size = New System.Drawing.Size(240, 150)
        Me.radOldDataField.EditorControl.TabIndex = 0
        Me.radOldDataField.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.radOldDataField.Location = New System.Drawing.Point(150, 16)
        Me.radOldDataField.Name = "radOldDataField"
        Me.radOldDataField.Size = New System.Drawing.Size(339, 20)
        Me.radOldDataField.TabIndex = 0
        Me.radOldDataField.TabStop = False
        '
        'radOldStatus
        '
        Me.radOldStatus.EditorControl.BackColor = System.Drawing.SystemColors.Window
        Me.radOldStatus.EditorControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radOldStatus.EditorControl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radOldStatus.EditorControl.Location = New System.Drawing.Point(0, 0)
        '
        '
        '
        Me.radOldStatus.EditorControl.MasterTemplate.AllowAddNewRow = False
        Me.radOldStatus.EditorControl.MasterTemplate.AllowCellContextMenu = False
        Me.radOldStatus.EditorControl.MasterTemplate.AllowColumnChooser = False
        Me.radOldStatus.EditorControl.MasterTemplate.EnableGrouping = False
        Me.radOldStatus.EditorControl.MasterTemplate.ShowFilteringRow = False
        Me.radOldStatus.EditorControl.MasterTemplate.ViewDefinition = TableViewDefinition2
        Me.radOldStatus.EditorControl.Name = "NestedRadGridView"
        Me.radOldStatus.EditorControl.ReadOnly = True
        Me.radOldStatus.EditorControl.ShowGroupPanel = False
        Me.radOldStatus.EditorControl.Size = New System.Drawing.Size(240, 150)
        Me.radOldStatus.EditorControl.TabIndex = 0
        Me.radOldStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.radOldStatus.Location = New System.Drawing.Point(150, 48)
        Me.radOldStatus.Name = "radOldStatus"
        Me.radOldStatus.Size = New System.Drawing.Size(339, 20)
        Me.radOldStatus.TabIndex = 1
        Me.radOldStatus.TabStop = False
        '
        'radOldValue
        '
        Me.radOldValue.EditorControl.BackColor = System.Drawing.SystemColors.Window
        Me.radOldValue.EditorControl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.radOldValue.EditorControl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.radOldValue.EditorControl.Location = New System.Drawing.Point(0, 0)
        '
        '
        '
        Me.radOldValue.EditorControl.MasterTemplate.AllowAddNewRow = False
        Me.radOldValue.EditorControl.MasterTemplate.AllowCellContextMenu = False
        Me.radOldValue.EditorControl.MasterTemplate.AllowColumnChooser = False
        Me.radOldValue.EditorControl.MasterTemplate.EnableGrouping = False
        Me.radOldValue.EditorControl.MasterTemplate.ShowFilteringRow = False
        Me.radOldValue.EditorControl.MasterTemplate.ViewDefinition = TableViewDefinition3
        Me.radOldValue.EditorControl.Name = "NestedRadGridView"
        Me.radOldValue.EditorControl.ReadOnly = True
        Me.radOldValue.EditorControl.ShowGroupPanel = False
        Me.radOldValue.EditorControl.Size = New System.Drawing.Size(240, 150)
        Me.radOldValue.EditorControl.TabIndex = 0
        Me.radOldValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.radOldValue.Location = New System.Drawing.Point(150, 78)
        Me.radOldValue.Name = "radOldValue"
        Me.radOldValue.Size = New System.Drawing.Size(339, 20)
        Me.radOldValue.TabIndex = 2
        Me.radOldValue.TabStop = False
        '
        'frmWizard
        '
        Me.BorderStyle = DorteTia.VB6Library.VBRUN.FormBorderStyleConstants.vbFixedSingle
        Me.ClientSize = New System.Drawing.Size(617, 407)
        Me.Controls.Add(Me.radOldValue)
        Me.Controls.Add(Me.radOldStatus)
        Me.Controls.Add(Me.radOldDataField)
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.dgUse)
        Me.Controls.Add(Me.lblDataField)
        Me.Controls.Add(Me.lblValue)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblList)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpContextID = 300
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaxButton = False
        Me.MinButton = False
        Me.MinimizeBox = False
        Me.Name = "frmWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Wizard"
        CType(Me.dgUse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.radOldDataField, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.radOldStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.radOldValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgUse As System.Windows.Forms.DataGridView
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents hlpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents radOldDataField As Telerik.WinControls.UI.RadMultiColumnComboBox
    Friend WithEvents radOldStatus As Telerik.WinControls.UI.RadMultiColumnComboBox
    Friend WithEvents radOldValue As Telerik.WinControls.UI.RadMultiColumnComboBox
End Class
