namespace DbData
{
    partial class DbCtrl
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        private void InitializeComponent()
        {
            this.btnOK = new Nevron.UI.WinForm.Controls.NButton();
            this.Panel1 = new Nevron.UI.WinForm.Controls.NUIPanel();
            this.PanelCredentials = new Nevron.UI.WinForm.Controls.NUIPanel();
            this.TextBoxPassword = new Nevron.UI.WinForm.Controls.NRichTextBox();
            this.Label6 = new Nevron.UI.WinForm.Controls.NRichTextLabel();
            this.TextBoxUserName = new Nevron.UI.WinForm.Controls.NRichTextBox();
            this.Label5 = new Nevron.UI.WinForm.Controls.NRichTextLabel();
            this.CheckBoxWindowsCredentials = new Nevron.UI.WinForm.Controls.NCheckBox();
            this.Label10 = new Nevron.UI.WinForm.Controls.NRichTextLabel();
            this.TextBoxDatabase = new Nevron.UI.WinForm.Controls.NRichTextBox();
            this.Label7 = new Nevron.UI.WinForm.Controls.NRichTextLabel();
            this.TextBoxServer = new Nevron.UI.WinForm.Controls.NRichTextBox();
            this.Label2 = new Nevron.UI.WinForm.Controls.NRichTextLabel();
            this.cbxDataBase = new Nevron.UI.WinForm.Controls.NComboBox();
            this.Panel1.SuspendLayout();
            this.PanelCredentials.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.Label6)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label5)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label10)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label7)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label2)).BeginInit();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Location = new System.Drawing.Point(47, 197);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(122, 23);
            this.btnOK.TabIndex = 32;
            this.btnOK.Text = "Connect";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // Panel1
            // 
            this.Panel1.Controls.Add(this.PanelCredentials);
            this.Panel1.Controls.Add(this.CheckBoxWindowsCredentials);
            this.Panel1.Controls.Add(this.Label10);
            this.Panel1.Controls.Add(this.TextBoxDatabase);
            this.Panel1.Controls.Add(this.Label7);
            this.Panel1.Controls.Add(this.TextBoxServer);
            this.Panel1.Location = new System.Drawing.Point(8, 47);
            this.Panel1.Name = "Panel1";
            this.Panel1.Size = new System.Drawing.Size(200, 144);
            this.Panel1.TabIndex = 33;
            // 
            // PanelCredentials
            // 
            this.PanelCredentials.Controls.Add(this.TextBoxPassword);
            this.PanelCredentials.Controls.Add(this.Label6);
            this.PanelCredentials.Controls.Add(this.TextBoxUserName);
            this.PanelCredentials.Controls.Add(this.Label5);
            this.PanelCredentials.Enabled = false;
            this.PanelCredentials.Location = new System.Drawing.Point(3, 85);
            this.PanelCredentials.Name = "PanelCredentials";
            this.PanelCredentials.Size = new System.Drawing.Size(197, 54);
            this.PanelCredentials.TabIndex = 27;
            // 
            // TextBoxPassword
            // 
            this.TextBoxPassword.Location = new System.Drawing.Point(67, 28);
            this.TextBoxPassword.Name = "TextBoxPassword";
            this.TextBoxPassword.Size = new System.Drawing.Size(125, 20);
            this.TextBoxPassword.TabIndex = 16;
            // 
            // Label6
            // 
            this.Label6.Location = new System.Drawing.Point(5, 31);
            this.Label6.Name = "Label6";
            this.Label6.ShadowInfo.Draw = false;
            this.Label6.Size = new System.Drawing.Size(56, 13);
            this.Label6.StrokeInfo.Draw = false;
            this.Label6.TabIndex = 19;
            this.Label6.Text = "Password:";
            // 
            // TextBoxUserName
            // 
            this.TextBoxUserName.Location = new System.Drawing.Point(67, 7);
            this.TextBoxUserName.Name = "TextBoxUserName";
            this.TextBoxUserName.Size = new System.Drawing.Size(125, 20);
            this.TextBoxUserName.TabIndex = 15;
            // 
            // Label5
            // 
            this.Label5.Location = new System.Drawing.Point(5, 14);
            this.Label5.Name = "Label5";
            this.Label5.ShadowInfo.Draw = false;
            this.Label5.Size = new System.Drawing.Size(58, 13);
            this.Label5.StrokeInfo.Draw = false;
            this.Label5.TabIndex = 18;
            this.Label5.Text = "Username:";
            // 
            // CheckBoxWindowsCredentials
            // 
            this.CheckBoxWindowsCredentials.AutoSize = true;
            this.CheckBoxWindowsCredentials.ButtonProperties.BorderOffset = 2;
            this.CheckBoxWindowsCredentials.Checked = true;
            this.CheckBoxWindowsCredentials.CheckState = System.Windows.Forms.CheckState.Checked;
            this.CheckBoxWindowsCredentials.Location = new System.Drawing.Point(3, 65);
            this.CheckBoxWindowsCredentials.Name = "CheckBoxWindowsCredentials";
            this.CheckBoxWindowsCredentials.Size = new System.Drawing.Size(146, 17);
            this.CheckBoxWindowsCredentials.TabIndex = 26;
            this.CheckBoxWindowsCredentials.Text = "Use Windows credentials";
            this.CheckBoxWindowsCredentials.UseVisualStyleBackColor = true;
            this.CheckBoxWindowsCredentials.CheckedChanged += new System.EventHandler(this.CheckBoxWindowsCredentials_CheckedChanged);
            // 
            // Label10
            // 
            this.Label10.Location = new System.Drawing.Point(8, 37);
            this.Label10.Name = "Label10";
            this.Label10.ShadowInfo.Draw = false;
            this.Label10.Size = new System.Drawing.Size(56, 13);
            this.Label10.StrokeInfo.Draw = false;
            this.Label10.TabIndex = 25;
            this.Label10.Text = "Database:";
            // 
            // TextBoxDatabase
            // 
            this.TextBoxDatabase.Location = new System.Drawing.Point(70, 34);
            this.TextBoxDatabase.Name = "TextBoxDatabase";
            this.TextBoxDatabase.Size = new System.Drawing.Size(125, 20);
            this.TextBoxDatabase.TabIndex = 24;
            // 
            // Label7
            // 
            this.Label7.Location = new System.Drawing.Point(8, 15);
            this.Label7.Name = "Label7";
            this.Label7.ShadowInfo.Draw = false;
            this.Label7.Size = new System.Drawing.Size(41, 13);
            this.Label7.StrokeInfo.Draw = false;
            this.Label7.TabIndex = 20;
            this.Label7.Text = "Server:";
            // 
            // TextBoxServer
            // 
            this.TextBoxServer.Location = new System.Drawing.Point(70, 12);
            this.TextBoxServer.Name = "TextBoxServer";
            this.TextBoxServer.Size = new System.Drawing.Size(125, 20);
            this.TextBoxServer.TabIndex = 21;
            this.TextBoxServer.Text = "localhost";
            // 
            // Label2
            // 
            this.Label2.Location = new System.Drawing.Point(5, 4);
            this.Label2.Name = "Label2";
            this.Label2.ShadowInfo.Draw = false;
            this.Label2.Size = new System.Drawing.Size(93, 13);
            this.Label2.StrokeInfo.Draw = false;
            this.Label2.TabIndex = 31;
            this.Label2.Text = "Database Product";
            // 
            // cbxDataBase
            // 
            this.cbxDataBase.Items.AddRange(new object[] {
            new Nevron.UI.WinForm.Controls.NListBoxItem("SQLLite", -1, false, 0, new System.Drawing.Size(0, 0)),
            new Nevron.UI.WinForm.Controls.NListBoxItem("SQL", -1, false, 0, new System.Drawing.Size(0, 0)),
            new Nevron.UI.WinForm.Controls.NListBoxItem("SQL(Express)", -1, false, 0, new System.Drawing.Size(0, 0))});
            this.cbxDataBase.Location = new System.Drawing.Point(8, 20);
            this.cbxDataBase.Name = "cbxDataBase";
            this.cbxDataBase.Size = new System.Drawing.Size(174, 21);
            this.cbxDataBase.TabIndex = 30;
            this.cbxDataBase.Text = "SQLLite";
            this.cbxDataBase.SelectedIndexChanged += new System.EventHandler(this.cbxDataBase_SelectedIndexChanged);
            // 
            // DbCtrl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.Panel1);
            this.Controls.Add(this.Label2);
            this.Controls.Add(this.cbxDataBase);
            this.Name = "DbCtrl";
            this.Size = new System.Drawing.Size(212, 224);
            this.Load += new System.EventHandler(this.DbCtrl_Load);
            this.Panel1.ResumeLayout(false);
            this.Panel1.PerformLayout();
            this.PanelCredentials.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.Label6)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label5)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label10)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label7)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.Label2)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        internal Nevron.UI.WinForm.Controls.NButton btnOK;
        internal Nevron.UI.WinForm.Controls.NUIPanel Panel1;
        internal Nevron.UI.WinForm.Controls.NUIPanel PanelCredentials;
        internal Nevron.UI.WinForm.Controls.NRichTextBox TextBoxPassword;
        internal Nevron.UI.WinForm.Controls.NRichTextLabel Label6;
        internal Nevron.UI.WinForm.Controls.NRichTextBox TextBoxUserName;
        internal Nevron.UI.WinForm.Controls.NRichTextLabel Label5;
        internal Nevron.UI.WinForm.Controls.NCheckBox CheckBoxWindowsCredentials;
        internal Nevron.UI.WinForm.Controls.NRichTextLabel Label10;
        internal Nevron.UI.WinForm.Controls.NRichTextBox TextBoxDatabase;
        internal Nevron.UI.WinForm.Controls.NRichTextLabel Label7;
        internal Nevron.UI.WinForm.Controls.NRichTextBox TextBoxServer;
        internal Nevron.UI.WinForm.Controls.NRichTextLabel Label2;
        internal Nevron.UI.WinForm.Controls.NComboBox cbxDataBase;
    }
}
