namespace XtbmlLib
{
    partial class TableDefWizardForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.StructureLabel = new System.Windows.Forms.Label();
            this.StructureComboBox = new System.Windows.Forms.ComboBox();
            this.MinAgeLabel = new System.Windows.Forms.Label();
            this.MinAgeUpDown = new System.Windows.Forms.NumericUpDown();
            this.MaxAgeLabel = new System.Windows.Forms.Label();
            this.MaxAgeUpDown = new System.Windows.Forms.NumericUpDown();
            this.SelectPeriodLabel = new System.Windows.Forms.Label();
            this.SelectPeriodUpDown = new System.Windows.Forms.NumericUpDown();
            this.MaxSelectAgeLabel = new System.Windows.Forms.Label();
            this.MaxSelectAgeUpDown = new System.Windows.Forms.NumericUpDown();
            this.OKButton = new System.Windows.Forms.Button();
            this.CnclButton = new System.Windows.Forms.Button();
            ((System.ComponentModel.ISupportInitialize)(this.MinAgeUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.MaxAgeUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.SelectPeriodUpDown)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.MaxSelectAgeUpDown)).BeginInit();
            this.SuspendLayout();
            //
            // StructureLabel
            //
            this.StructureLabel.AutoSize = true;
            this.StructureLabel.Location = new System.Drawing.Point(12, 15);
            this.StructureLabel.Name = "StructureLabel";
            this.StructureLabel.Size = new System.Drawing.Size(53, 13);
            this.StructureLabel.TabIndex = 0;
            this.StructureLabel.Text = "Structure:";
            //
            // StructureComboBox
            //
            this.StructureComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.StructureComboBox.Items.AddRange(new object[] {
            "Aggregate",
            "Duration",
            "Select"});
            this.StructureComboBox.Location = new System.Drawing.Point(130, 12);
            this.StructureComboBox.Name = "StructureComboBox";
            this.StructureComboBox.Size = new System.Drawing.Size(120, 21);
            this.StructureComboBox.TabIndex = 1;
            this.StructureComboBox.SelectedIndexChanged += new System.EventHandler(this.StructureComboBox_SelectedIndexChanged);
            //
            // MinAgeLabel
            //
            this.MinAgeLabel.AutoSize = true;
            this.MinAgeLabel.Location = new System.Drawing.Point(12, 44);
            this.MinAgeLabel.Name = "MinAgeLabel";
            this.MinAgeLabel.Size = new System.Drawing.Size(100, 13);
            this.MinAgeLabel.TabIndex = 2;
            this.MinAgeLabel.Text = "Minimum age:";
            //
            // MinAgeUpDown
            //
            this.MinAgeUpDown.Location = new System.Drawing.Point(130, 41);
            this.MinAgeUpDown.Maximum = new decimal(new int[] {
            150,
            0,
            0,
            0});
            this.MinAgeUpDown.Name = "MinAgeUpDown";
            this.MinAgeUpDown.Size = new System.Drawing.Size(120, 20);
            this.MinAgeUpDown.TabIndex = 3;
            //
            // MaxAgeLabel
            //
            this.MaxAgeLabel.AutoSize = true;
            this.MaxAgeLabel.Location = new System.Drawing.Point(12, 70);
            this.MaxAgeLabel.Name = "MaxAgeLabel";
            this.MaxAgeLabel.Size = new System.Drawing.Size(100, 13);
            this.MaxAgeLabel.TabIndex = 4;
            this.MaxAgeLabel.Text = "Maximum age:";
            //
            // MaxAgeUpDown
            //
            this.MaxAgeUpDown.Location = new System.Drawing.Point(130, 67);
            this.MaxAgeUpDown.Maximum = new decimal(new int[] {
            150,
            0,
            0,
            0});
            this.MaxAgeUpDown.Name = "MaxAgeUpDown";
            this.MaxAgeUpDown.Size = new System.Drawing.Size(120, 20);
            this.MaxAgeUpDown.TabIndex = 5;
            this.MaxAgeUpDown.Value = new decimal(new int[] {
            100,
            0,
            0,
            0});
            //
            // SelectPeriodLabel
            //
            this.SelectPeriodLabel.AutoSize = true;
            this.SelectPeriodLabel.Location = new System.Drawing.Point(12, 96);
            this.SelectPeriodLabel.Name = "SelectPeriodLabel";
            this.SelectPeriodLabel.Size = new System.Drawing.Size(100, 13);
            this.SelectPeriodLabel.TabIndex = 6;
            this.SelectPeriodLabel.Text = "Select period:";
            //
            // SelectPeriodUpDown
            //
            this.SelectPeriodUpDown.Location = new System.Drawing.Point(130, 93);
            this.SelectPeriodUpDown.Maximum = new decimal(new int[] {
            150,
            0,
            0,
            0});
            this.SelectPeriodUpDown.Name = "SelectPeriodUpDown";
            this.SelectPeriodUpDown.Size = new System.Drawing.Size(120, 20);
            this.SelectPeriodUpDown.TabIndex = 7;
            this.SelectPeriodUpDown.Value = new decimal(new int[] {
            15,
            0,
            0,
            0});
            //
            // MaxSelectAgeLabel
            //
            this.MaxSelectAgeLabel.AutoSize = true;
            this.MaxSelectAgeLabel.Location = new System.Drawing.Point(12, 122);
            this.MaxSelectAgeLabel.Name = "MaxSelectAgeLabel";
            this.MaxSelectAgeLabel.Size = new System.Drawing.Size(100, 13);
            this.MaxSelectAgeLabel.TabIndex = 8;
            this.MaxSelectAgeLabel.Text = "Maximum select age:";
            //
            // MaxSelectAgeUpDown
            //
            this.MaxSelectAgeUpDown.Location = new System.Drawing.Point(130, 119);
            this.MaxSelectAgeUpDown.Maximum = new decimal(new int[] {
            150,
            0,
            0,
            0});
            this.MaxSelectAgeUpDown.Name = "MaxSelectAgeUpDown";
            this.MaxSelectAgeUpDown.Size = new System.Drawing.Size(120, 20);
            this.MaxSelectAgeUpDown.TabIndex = 9;
            this.MaxSelectAgeUpDown.Value = new decimal(new int[] {
            80,
            0,
            0,
            0});
            //
            // OKButton
            //
            this.OKButton.Location = new System.Drawing.Point(94, 153);
            this.OKButton.Name = "OKButton";
            this.OKButton.Size = new System.Drawing.Size(75, 23);
            this.OKButton.TabIndex = 10;
            this.OKButton.Text = "OK";
            this.OKButton.UseVisualStyleBackColor = true;
            this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
            //
            // CnclButton
            //
            this.CnclButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.CnclButton.Location = new System.Drawing.Point(175, 153);
            this.CnclButton.Name = "CnclButton";
            this.CnclButton.Size = new System.Drawing.Size(75, 23);
            this.CnclButton.TabIndex = 11;
            this.CnclButton.Text = "Cancel";
            this.CnclButton.UseVisualStyleBackColor = true;
            //
            // TableDefWizardForm
            //
            this.AcceptButton = this.OKButton;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.CnclButton;
            this.ClientSize = new System.Drawing.Size(264, 188);
            this.Controls.Add(this.CnclButton);
            this.Controls.Add(this.OKButton);
            this.Controls.Add(this.MaxSelectAgeUpDown);
            this.Controls.Add(this.MaxSelectAgeLabel);
            this.Controls.Add(this.SelectPeriodUpDown);
            this.Controls.Add(this.SelectPeriodLabel);
            this.Controls.Add(this.MaxAgeUpDown);
            this.Controls.Add(this.MaxAgeLabel);
            this.Controls.Add(this.MinAgeUpDown);
            this.Controls.Add(this.MinAgeLabel);
            this.Controls.Add(this.StructureComboBox);
            this.Controls.Add(this.StructureLabel);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "TableDefWizardForm";
            this.Text = "New table";
            ((System.ComponentModel.ISupportInitialize)(this.MinAgeUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.MaxAgeUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.SelectPeriodUpDown)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.MaxSelectAgeUpDown)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.Label StructureLabel;
        private System.Windows.Forms.ComboBox StructureComboBox;
        private System.Windows.Forms.Label MinAgeLabel;
        private System.Windows.Forms.NumericUpDown MinAgeUpDown;
        private System.Windows.Forms.Label MaxAgeLabel;
        private System.Windows.Forms.NumericUpDown MaxAgeUpDown;
        private System.Windows.Forms.Label SelectPeriodLabel;
        private System.Windows.Forms.NumericUpDown SelectPeriodUpDown;
        private System.Windows.Forms.Label MaxSelectAgeLabel;
        private System.Windows.Forms.NumericUpDown MaxSelectAgeUpDown;
        private System.Windows.Forms.Button OKButton;
        private System.Windows.Forms.Button CnclButton;
    }
}
