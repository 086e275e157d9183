namespace XtbmlLib
{
    partial class PickTableForm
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
            this.TablesListView = new System.Windows.Forms.ListView();
            this.NumberColumnHeader = new System.Windows.Forms.ColumnHeader();
            this.NameColumnHeader = new System.Windows.Forms.ColumnHeader();
            this.OKButton = new System.Windows.Forms.Button();
            this.CnclButton = new System.Windows.Forms.Button();
            this.SuspendLayout();
            //
            // TablesListView
            //
            this.TablesListView.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
                this.NumberColumnHeader,
                this.NameColumnHeader});
            this.TablesListView.FullRowSelect = true;
            this.TablesListView.HideSelection = false;
            this.TablesListView.Location = new System.Drawing.Point(12, 12);
            this.TablesListView.Name = "TablesListView";
            this.TablesListView.Size = new System.Drawing.Size(362, 388);
            this.TablesListView.TabIndex = 0;
            this.TablesListView.View = System.Windows.Forms.View.Details;
            //
            // NumberColumnHeader
            //
            this.NumberColumnHeader.Text = "Number";
            this.NumberColumnHeader.Width = 70;
            //
            // NameColumnHeader
            //
            this.NameColumnHeader.Text = "Name";
            this.NameColumnHeader.Width = 270;
            //
            // OKButton
            //
            this.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.OKButton.Location = new System.Drawing.Point(380, 12);
            this.OKButton.Name = "OKButton";
            this.OKButton.Size = new System.Drawing.Size(100, 23);
            this.OKButton.TabIndex = 1;
            this.OKButton.Text = "OK";
            this.OKButton.UseVisualStyleBackColor = true;
            this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
            //
            // CnclButton
            //
            this.CnclButton.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.CnclButton.Location = new System.Drawing.Point(380, 41);
            this.CnclButton.Name = "CnclButton";
            this.CnclButton.Size = new System.Drawing.Size(100, 23);
            this.CnclButton.TabIndex = 2;
            this.CnclButton.Text = "Cancel";
            this.CnclButton.UseVisualStyleBackColor = true;
            //
            // PickTableForm
            //
            this.AcceptButton = this.OKButton;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.CnclButton;
            this.ClientSize = new System.Drawing.Size(492, 412);
            this.Controls.Add(this.CnclButton);
            this.Controls.Add(this.OKButton);
            this.Controls.Add(this.TablesListView);
            this.Name = "PickTableForm";
            this.Text = "Select a table";
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.ListView TablesListView;
        private System.Windows.Forms.ColumnHeader NumberColumnHeader;
        private System.Windows.Forms.ColumnHeader NameColumnHeader;
        private System.Windows.Forms.Button OKButton;
        private System.Windows.Forms.Button CnclButton;
    }
}
