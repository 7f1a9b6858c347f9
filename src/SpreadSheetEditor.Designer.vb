<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpreadSheetEditor
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SpreadSheetEditor))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.FontToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.TextBoxHeight = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.ComboBoxFont = New System.Windows.Forms.ToolStripComboBox()
        Me.MyDataGridView = New System.Windows.Forms.DataGridView()
        Me.MainToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ButtonAddRow = New System.Windows.Forms.ToolStripButton()
        Me.ButtonRemoveRow = New System.Windows.Forms.ToolStripButton()
        Me.ButtonAddColumn = New System.Windows.Forms.ToolStripButton()
        Me.ButtonRemoveColumn = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.TextBoxTitle = New System.Windows.Forms.ToolStripTextBox()
        Me.ComboBoxTitleMode = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ButtonExport = New System.Windows.Forms.ToolStripButton()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.FontToolStrip.SuspendLayout()
        CType(Me.MyDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.MyDataGridView)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(998, 353)
        Me.ToolStripContainer1.Location = New System.Drawing.Point(1, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(998, 378)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.FontToolStrip)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MainToolStrip)
        '
        'FontToolStrip
        '
        Me.FontToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.FontToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.TextBoxHeight, Me.ToolStripSeparator3, Me.ToolStripLabel3, Me.ComboBoxFont})
        Me.FontToolStrip.Location = New System.Drawing.Point(580, 0)
        Me.FontToolStrip.Name = "FontToolStrip"
        Me.FontToolStrip.Size = New System.Drawing.Size(307, 25)
        Me.FontToolStrip.TabIndex = 1
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(70, 22)
        Me.ToolStripLabel2.Text = "Text Height:"
        '
        'TextBoxHeight
        '
        Me.TextBoxHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxHeight.Name = "TextBoxHeight"
        Me.TextBoxHeight.Size = New System.Drawing.Size(60, 25)
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(34, 22)
        Me.ToolStripLabel3.Text = "Font:"
        '
        'ComboBoxFont
        '
        Me.ComboBoxFont.Name = "ComboBoxFont"
        Me.ComboBoxFont.Size = New System.Drawing.Size(121, 25)
        '
        'MyDataGridView
        '
        Me.MyDataGridView.AllowUserToOrderColumns = True
        Me.MyDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.MyDataGridView.ColumnHeadersVisible = False
        Me.MyDataGridView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MyDataGridView.Location = New System.Drawing.Point(0, 0)
        Me.MyDataGridView.MultiSelect = False
        Me.MyDataGridView.Name = "MyDataGridView"
        Me.MyDataGridView.RowHeadersVisible = False
        Me.MyDataGridView.Size = New System.Drawing.Size(998, 353)
        Me.MyDataGridView.TabIndex = 2
        '
        'MainToolStrip
        '
        Me.MainToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.MainToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.TextBoxTitle, Me.ComboBoxTitleMode, Me.ToolStripSeparator1, Me.ButtonRemoveRow, Me.ButtonAddRow, Me.ButtonRemoveColumn, Me.ButtonAddColumn, Me.ToolStripSeparator2, Me.ButtonExport})
        Me.MainToolStrip.Location = New System.Drawing.Point(3, 0)
        Me.MainToolStrip.Name = "MainToolStrip"
        Me.MainToolStrip.Size = New System.Drawing.Size(577, 25)
        Me.MainToolStrip.TabIndex = 0
        '
        'ButtonAddRow
        '
        Me.ButtonAddRow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonAddRow.Image = CType(resources.GetObject("ButtonAddRow.Image"), System.Drawing.Image)
        Me.ButtonAddRow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonAddRow.Name = "ButtonAddRow"
        Me.ButtonAddRow.Size = New System.Drawing.Size(23, 22)
        Me.ButtonAddRow.Text = "ToolStripButton1"
        Me.ButtonAddRow.ToolTipText = "Add Row"
        '
        'ButtonRemoveRow
        '
        Me.ButtonRemoveRow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonRemoveRow.Image = CType(resources.GetObject("ButtonRemoveRow.Image"), System.Drawing.Image)
        Me.ButtonRemoveRow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonRemoveRow.Name = "ButtonRemoveRow"
        Me.ButtonRemoveRow.Size = New System.Drawing.Size(23, 22)
        Me.ButtonRemoveRow.Text = "ToolStripButton2"
        Me.ButtonRemoveRow.ToolTipText = "Remove Row"
        '
        'ButtonAddColumn
        '
        Me.ButtonAddColumn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonAddColumn.Image = CType(resources.GetObject("ButtonAddColumn.Image"), System.Drawing.Image)
        Me.ButtonAddColumn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonAddColumn.Name = "ButtonAddColumn"
        Me.ButtonAddColumn.Size = New System.Drawing.Size(23, 22)
        Me.ButtonAddColumn.Text = "ToolStripButton3"
        Me.ButtonAddColumn.ToolTipText = "Add Column"
        '
        'ButtonRemoveColumn
        '
        Me.ButtonRemoveColumn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ButtonRemoveColumn.Image = CType(resources.GetObject("ButtonRemoveColumn.Image"), System.Drawing.Image)
        Me.ButtonRemoveColumn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonRemoveColumn.Name = "ButtonRemoveColumn"
        Me.ButtonRemoveColumn.Size = New System.Drawing.Size(23, 22)
        Me.ButtonRemoveColumn.Text = "ToolStripButton4"
        Me.ButtonRemoveColumn.ToolTipText = "Remove Column"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(32, 22)
        Me.ToolStripLabel1.Text = "Title:"
        '
        'TextBoxTitle
        '
        Me.TextBoxTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxTitle.Name = "TextBoxTitle"
        Me.TextBoxTitle.Size = New System.Drawing.Size(300, 25)
        Me.TextBoxTitle.ToolTipText = "If not empty a title cell will be added to your table"
        '
        'ComboBoxTitleMode
        '
        Me.ComboBoxTitleMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTitleMode.Items.AddRange(New Object() {"Hidden", "Below", "Above"})
        Me.ComboBoxTitleMode.Name = "ComboBoxTitleMode"
        Me.ComboBoxTitleMode.Size = New System.Drawing.Size(80, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ButtonExport
        '
        Me.ButtonExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ButtonExport.Image = CType(resources.GetObject("ButtonExport.Image"), System.Drawing.Image)
        Me.ButtonExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ButtonExport.Name = "ButtonExport"
        Me.ButtonExport.Size = New System.Drawing.Size(45, 22)
        Me.ButtonExport.Text = "Export"
        Me.ButtonExport.ToolTipText = "Export"
        '
        'ButtonOK
        '
        Me.ButtonOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonOK.Location = New System.Drawing.Point(912, 384)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 1
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(831, 384)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 1
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'SpreadSheetEditor
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(999, 413)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SpreadSheetEditor"
        Me.Text = "SpreadSheetEditor"
        Me.TopMost = True
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.FontToolStrip.ResumeLayout(False)
        Me.FontToolStrip.PerformLayout()
        CType(Me.MyDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainToolStrip.ResumeLayout(False)
        Me.MainToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents MyDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents MainToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ButtonAddRow As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonRemoveRow As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonAddColumn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ButtonRemoveColumn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TextBoxTitle As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents FontToolStrip As ToolStrip
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents TextBoxHeight As ToolStripTextBox
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents ComboBoxFont As ToolStripComboBox
    Friend WithEvents ComboBoxTitleMode As ToolStripComboBox
End Class
