<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PickTableForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PickTableForm))
        Me.TablesListBox = New System.Windows.Forms.ListBox
        Me.OKButton = New System.Windows.Forms.Button
        Me.CnclButton = New System.Windows.Forms.Button
        Me.SortOrderGroupBox = New System.Windows.Forms.GroupBox
        Me.ByNumberRadioButton = New System.Windows.Forms.RadioButton
        Me.ByNameRadioButton = New System.Windows.Forms.RadioButton
        Me.CountryComboBox = New System.Windows.Forms.ComboBox
        Me.CountryLabel = New System.Windows.Forms.Label
        Me.UsageGroupBox = New System.Windows.Forms.GroupBox
        Me.MiscRadioButton = New System.Windows.Forms.RadioButton
        Me.LapseRadioButton = New System.Windows.Forms.RadioButton
        Me.ProjectionRadioButton = New System.Windows.Forms.RadioButton
        Me.SelectionRadioButton = New System.Windows.Forms.RadioButton
        Me.PopultationRadioButton = New System.Windows.Forms.RadioButton
        Me.AnnuitantRadioButton = New System.Windows.Forms.RadioButton
        Me.InsuredRadioButton = New System.Windows.Forms.RadioButton
        Me.AllTablesRadioButton = New System.Windows.Forms.RadioButton
        Me.SortOrderGroupBox.SuspendLayout()
        Me.UsageGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'TablesListBox
        '
        Me.TablesListBox.FormattingEnabled = True
        Me.TablesListBox.Location = New System.Drawing.Point(12, 6)
        Me.TablesListBox.Name = "TablesListBox"
        Me.TablesListBox.Size = New System.Drawing.Size(362, 394)
        Me.TablesListBox.TabIndex = 0
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(380, 6)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(153, 23)
        Me.OKButton.TabIndex = 1
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CnclButton
        '
        Me.CnclButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CnclButton.Location = New System.Drawing.Point(380, 35)
        Me.CnclButton.Name = "CnclButton"
        Me.CnclButton.Size = New System.Drawing.Size(153, 23)
        Me.CnclButton.TabIndex = 2
        Me.CnclButton.Text = "Cancel"
        Me.CnclButton.UseVisualStyleBackColor = True
        '
        'SortOrderGroupBox
        '
        Me.SortOrderGroupBox.Controls.Add(Me.ByNumberRadioButton)
        Me.SortOrderGroupBox.Controls.Add(Me.ByNameRadioButton)
        Me.SortOrderGroupBox.Location = New System.Drawing.Point(380, 64)
        Me.SortOrderGroupBox.Name = "SortOrderGroupBox"
        Me.SortOrderGroupBox.Size = New System.Drawing.Size(152, 68)
        Me.SortOrderGroupBox.TabIndex = 3
        Me.SortOrderGroupBox.TabStop = False
        Me.SortOrderGroupBox.Text = "Sort order"
        '
        'ByNumberRadioButton
        '
        Me.ByNumberRadioButton.AutoSize = True
        Me.ByNumberRadioButton.Location = New System.Drawing.Point(36, 42)
        Me.ByNumberRadioButton.Name = "ByNumberRadioButton"
        Me.ByNumberRadioButton.Size = New System.Drawing.Size(75, 17)
        Me.ByNumberRadioButton.TabIndex = 1
        Me.ByNumberRadioButton.Text = "By number"
        Me.ByNumberRadioButton.UseVisualStyleBackColor = True
        '
        'ByNameRadioButton
        '
        Me.ByNameRadioButton.AutoSize = True
        Me.ByNameRadioButton.Checked = True
        Me.ByNameRadioButton.Location = New System.Drawing.Point(36, 19)
        Me.ByNameRadioButton.Name = "ByNameRadioButton"
        Me.ByNameRadioButton.Size = New System.Drawing.Size(66, 17)
        Me.ByNameRadioButton.TabIndex = 0
        Me.ByNameRadioButton.TabStop = True
        Me.ByNameRadioButton.Text = "By name"
        Me.ByNameRadioButton.UseVisualStyleBackColor = True
        '
        'CountryComboBox
        '
        Me.CountryComboBox.FormattingEnabled = True
        Me.CountryComboBox.Location = New System.Drawing.Point(380, 166)
        Me.CountryComboBox.Name = "CountryComboBox"
        Me.CountryComboBox.Size = New System.Drawing.Size(152, 21)
        Me.CountryComboBox.Sorted = True
        Me.CountryComboBox.TabIndex = 4
        '
        'CountryLabel
        '
        Me.CountryLabel.AutoSize = True
        Me.CountryLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CountryLabel.Location = New System.Drawing.Point(424, 150)
        Me.CountryLabel.Name = "CountryLabel"
        Me.CountryLabel.Size = New System.Drawing.Size(54, 13)
        Me.CountryLabel.TabIndex = 5
        Me.CountryLabel.Text = "Country:"
        '
        'UsageGroupBox
        '
        Me.UsageGroupBox.Controls.Add(Me.MiscRadioButton)
        Me.UsageGroupBox.Controls.Add(Me.LapseRadioButton)
        Me.UsageGroupBox.Controls.Add(Me.ProjectionRadioButton)
        Me.UsageGroupBox.Controls.Add(Me.SelectionRadioButton)
        Me.UsageGroupBox.Controls.Add(Me.PopultationRadioButton)
        Me.UsageGroupBox.Controls.Add(Me.AnnuitantRadioButton)
        Me.UsageGroupBox.Controls.Add(Me.InsuredRadioButton)
        Me.UsageGroupBox.Controls.Add(Me.AllTablesRadioButton)
        Me.UsageGroupBox.Location = New System.Drawing.Point(382, 193)
        Me.UsageGroupBox.Name = "UsageGroupBox"
        Me.UsageGroupBox.Size = New System.Drawing.Size(151, 205)
        Me.UsageGroupBox.TabIndex = 6
        Me.UsageGroupBox.TabStop = False
        Me.UsageGroupBox.Text = "Table usage:"
        '
        'MiscRadioButton
        '
        Me.MiscRadioButton.AutoSize = True
        Me.MiscRadioButton.Location = New System.Drawing.Point(6, 180)
        Me.MiscRadioButton.Name = "MiscRadioButton"
        Me.MiscRadioButton.Size = New System.Drawing.Size(92, 17)
        Me.MiscRadioButton.TabIndex = 7
        Me.MiscRadioButton.Text = "Miscellaneous"
        Me.MiscRadioButton.UseVisualStyleBackColor = True
        '
        'LapseRadioButton
        '
        Me.LapseRadioButton.AutoSize = True
        Me.LapseRadioButton.Location = New System.Drawing.Point(6, 157)
        Me.LapseRadioButton.Name = "LapseRadioButton"
        Me.LapseRadioButton.Size = New System.Drawing.Size(80, 17)
        Me.LapseRadioButton.TabIndex = 6
        Me.LapseRadioButton.Text = "Lapse rates"
        Me.LapseRadioButton.UseVisualStyleBackColor = True
        '
        'ProjectionRadioButton
        '
        Me.ProjectionRadioButton.AutoSize = True
        Me.ProjectionRadioButton.Location = New System.Drawing.Point(6, 134)
        Me.ProjectionRadioButton.Name = "ProjectionRadioButton"
        Me.ProjectionRadioButton.Size = New System.Drawing.Size(105, 17)
        Me.ProjectionRadioButton.TabIndex = 5
        Me.ProjectionRadioButton.Text = "Projection scales"
        Me.ProjectionRadioButton.UseVisualStyleBackColor = True
        '
        'SelectionRadioButton
        '
        Me.SelectionRadioButton.AutoSize = True
        Me.SelectionRadioButton.Location = New System.Drawing.Point(6, 111)
        Me.SelectionRadioButton.Name = "SelectionRadioButton"
        Me.SelectionRadioButton.Size = New System.Drawing.Size(104, 17)
        Me.SelectionRadioButton.TabIndex = 4
        Me.SelectionRadioButton.Text = "Selection factors"
        Me.SelectionRadioButton.UseVisualStyleBackColor = True
        '
        'PopultationRadioButton
        '
        Me.PopultationRadioButton.AutoSize = True
        Me.PopultationRadioButton.Location = New System.Drawing.Point(6, 88)
        Me.PopultationRadioButton.Name = "PopultationRadioButton"
        Me.PopultationRadioButton.Size = New System.Drawing.Size(116, 17)
        Me.PopultationRadioButton.TabIndex = 3
        Me.PopultationRadioButton.Text = "Population mortality"
        Me.PopultationRadioButton.UseVisualStyleBackColor = True
        '
        'AnnuitantRadioButton
        '
        Me.AnnuitantRadioButton.AutoSize = True
        Me.AnnuitantRadioButton.Location = New System.Drawing.Point(6, 65)
        Me.AnnuitantRadioButton.Name = "AnnuitantRadioButton"
        Me.AnnuitantRadioButton.Size = New System.Drawing.Size(111, 17)
        Me.AnnuitantRadioButton.TabIndex = 2
        Me.AnnuitantRadioButton.Text = "Annuitant mortality"
        Me.AnnuitantRadioButton.UseVisualStyleBackColor = True
        '
        'InsuredRadioButton
        '
        Me.InsuredRadioButton.AutoSize = True
        Me.InsuredRadioButton.Location = New System.Drawing.Point(6, 42)
        Me.InsuredRadioButton.Name = "InsuredRadioButton"
        Me.InsuredRadioButton.Size = New System.Drawing.Size(101, 17)
        Me.InsuredRadioButton.TabIndex = 1
        Me.InsuredRadioButton.Text = "Insured mortality"
        Me.InsuredRadioButton.UseVisualStyleBackColor = True
        '
        'AllTablesRadioButton
        '
        Me.AllTablesRadioButton.AutoSize = True
        Me.AllTablesRadioButton.Checked = True
        Me.AllTablesRadioButton.Location = New System.Drawing.Point(6, 19)
        Me.AllTablesRadioButton.Name = "AllTablesRadioButton"
        Me.AllTablesRadioButton.Size = New System.Drawing.Size(67, 17)
        Me.AllTablesRadioButton.TabIndex = 0
        Me.AllTablesRadioButton.TabStop = True
        Me.AllTablesRadioButton.Text = "All tables"
        Me.AllTablesRadioButton.UseVisualStyleBackColor = True
        '
        'PickTableForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(546, 411)
        Me.Controls.Add(Me.UsageGroupBox)
        Me.Controls.Add(Me.CountryLabel)
        Me.Controls.Add(Me.CountryComboBox)
        Me.Controls.Add(Me.SortOrderGroupBox)
        Me.Controls.Add(Me.CnclButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.TablesListBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "PickTableForm"
        Me.Text = "Select a table"
        Me.SortOrderGroupBox.ResumeLayout(False)
        Me.SortOrderGroupBox.PerformLayout()
        Me.UsageGroupBox.ResumeLayout(False)
        Me.UsageGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TablesListBox As System.Windows.Forms.ListBox
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CnclButton As System.Windows.Forms.Button
    Friend WithEvents SortOrderGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ByNumberRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ByNameRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents CountryComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CountryLabel As System.Windows.Forms.Label
    Friend WithEvents UsageGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MiscRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents LapseRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ProjectionRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SelectionRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents PopultationRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AnnuitantRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents InsuredRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AllTablesRadioButton As System.Windows.Forms.RadioButton
End Class
