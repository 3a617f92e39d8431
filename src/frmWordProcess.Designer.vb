<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWordProcess
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblWordFile = New System.Windows.Forms.Label()
        Me.txtWordFile = New System.Windows.Forms.TextBox()
        Me.lblTemplateFile = New System.Windows.Forms.Label()
        Me.txtTemplateFile = New System.Windows.Forms.TextBox()
        Me.lblExcelFile = New System.Windows.Forms.Label()
        Me.txtExcelFile = New System.Windows.Forms.TextBox()
        Me.lblExcelSheet = New System.Windows.Forms.Label()
        Me.txtExcelSheet = New System.Windows.Forms.TextBox()
        Me.btnProcess = New System.Windows.Forms.Button()
        Me.lblUnFoundStyle = New System.Windows.Forms.Label()
        Me.txtUnFoundStyle = New System.Windows.Forms.TextBox()
        Me.dgvErrors = New System.Windows.Forms.DataGridView()
        Me.lblMessage = New System.Windows.Forms.Label()
        CType(Me.dgvErrors, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblWordFile
        '
        Me.lblWordFile.Location = New System.Drawing.Point(12, 15)
        Me.lblWordFile.Name = "lblWordFile"
        Me.lblWordFile.Size = New System.Drawing.Size(110, 20)
        Me.lblWordFile.Text = "Word document"
        '
        'txtWordFile
        '
        Me.txtWordFile.Location = New System.Drawing.Point(130, 12)
        Me.txtWordFile.Name = "txtWordFile"
        Me.txtWordFile.Size = New System.Drawing.Size(440, 20)
        Me.txtWordFile.TabIndex = 0
        '
        'lblTemplateFile
        '
        Me.lblTemplateFile.Location = New System.Drawing.Point(12, 41)
        Me.lblTemplateFile.Name = "lblTemplateFile"
        Me.lblTemplateFile.Size = New System.Drawing.Size(110, 20)
        Me.lblTemplateFile.Text = "Word template"
        '
        'txtTemplateFile
        '
        Me.txtTemplateFile.Location = New System.Drawing.Point(130, 38)
        Me.txtTemplateFile.Name = "txtTemplateFile"
        Me.txtTemplateFile.Size = New System.Drawing.Size(440, 20)
        Me.txtTemplateFile.TabIndex = 1
        '
        'lblExcelFile
        '
        Me.lblExcelFile.Location = New System.Drawing.Point(12, 67)
        Me.lblExcelFile.Name = "lblExcelFile"
        Me.lblExcelFile.Size = New System.Drawing.Size(110, 20)
        Me.lblExcelFile.Text = "Excel workbook"
        '
        'txtExcelFile
        '
        Me.txtExcelFile.Location = New System.Drawing.Point(130, 64)
        Me.txtExcelFile.Name = "txtExcelFile"
        Me.txtExcelFile.Size = New System.Drawing.Size(440, 20)
        Me.txtExcelFile.TabIndex = 2
        '
        'lblExcelSheet
        '
        Me.lblExcelSheet.Location = New System.Drawing.Point(12, 93)
        Me.lblExcelSheet.Name = "lblExcelSheet"
        Me.lblExcelSheet.Size = New System.Drawing.Size(110, 20)
        Me.lblExcelSheet.Text = "Sheet"
        '
        'txtExcelSheet
        '
        Me.txtExcelSheet.Location = New System.Drawing.Point(130, 90)
        Me.txtExcelSheet.Name = "txtExcelSheet"
        Me.txtExcelSheet.Size = New System.Drawing.Size(200, 20)
        Me.txtExcelSheet.TabIndex = 3
        '
        'btnProcess
        '
        Me.btnProcess.Location = New System.Drawing.Point(130, 116)
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Size = New System.Drawing.Size(100, 25)
        Me.btnProcess.TabIndex = 4
        Me.btnProcess.Text = "Process"
        '
        'lblUnFoundStyle
        '
        Me.lblUnFoundStyle.Location = New System.Drawing.Point(12, 150)
        Me.lblUnFoundStyle.Name = "lblUnFoundStyle"
        Me.lblUnFoundStyle.Size = New System.Drawing.Size(110, 20)
        Me.lblUnFoundStyle.Text = "Styles not found"
        '
        'txtUnFoundStyle
        '
        Me.txtUnFoundStyle.Location = New System.Drawing.Point(130, 150)
        Me.txtUnFoundStyle.Multiline = True
        Me.txtUnFoundStyle.Name = "txtUnFoundStyle"
        Me.txtUnFoundStyle.ReadOnly = True
        Me.txtUnFoundStyle.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtUnFoundStyle.Size = New System.Drawing.Size(440, 80)
        Me.txtUnFoundStyle.TabIndex = 5
        '
        'dgvErrors
        '
        Me.dgvErrors.AllowUserToAddRows = False
        Me.dgvErrors.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvErrors.Location = New System.Drawing.Point(12, 240)
        Me.dgvErrors.Name = "dgvErrors"
        Me.dgvErrors.ReadOnly = True
        Me.dgvErrors.Size = New System.Drawing.Size(558, 150)
        Me.dgvErrors.TabIndex = 6
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(12, 400)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(558, 20)
        '
        'frmWordProcess
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(584, 431)
        Me.Controls.Add(Me.lblWordFile)
        Me.Controls.Add(Me.txtWordFile)
        Me.Controls.Add(Me.lblTemplateFile)
        Me.Controls.Add(Me.txtTemplateFile)
        Me.Controls.Add(Me.lblExcelFile)
        Me.Controls.Add(Me.txtExcelFile)
        Me.Controls.Add(Me.lblExcelSheet)
        Me.Controls.Add(Me.txtExcelSheet)
        Me.Controls.Add(Me.btnProcess)
        Me.Controls.Add(Me.lblUnFoundStyle)
        Me.Controls.Add(Me.txtUnFoundStyle)
        Me.Controls.Add(Me.dgvErrors)
        Me.Controls.Add(Me.lblMessage)
        Me.Name = "frmWordProcess"
        Me.Text = "Word Document Automation Style"
        CType(Me.dgvErrors, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblWordFile As System.Windows.Forms.Label
    Friend WithEvents txtWordFile As System.Windows.Forms.TextBox
    Friend WithEvents lblTemplateFile As System.Windows.Forms.Label
    Friend WithEvents txtTemplateFile As System.Windows.Forms.TextBox
    Friend WithEvents lblExcelFile As System.Windows.Forms.Label
    Friend WithEvents txtExcelFile As System.Windows.Forms.TextBox
    Friend WithEvents lblExcelSheet As System.Windows.Forms.Label
    Friend WithEvents txtExcelSheet As System.Windows.Forms.TextBox
    Friend WithEvents btnProcess As System.Windows.Forms.Button
    Friend WithEvents lblUnFoundStyle As System.Windows.Forms.Label
    Friend WithEvents txtUnFoundStyle As System.Windows.Forms.TextBox
    Friend WithEvents dgvErrors As System.Windows.Forms.DataGridView
    Friend WithEvents lblMessage As System.Windows.Forms.Label
End Class
