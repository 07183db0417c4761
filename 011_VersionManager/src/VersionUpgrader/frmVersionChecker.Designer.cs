using VersionManager.WelvarixService;

namespace VersionUpgrader
{
    partial class frmVersionChecker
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
            if (disposing && (components != null))
            {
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
            this.btnUpdateVersions = new System.Windows.Forms.Button();
            this.pgBarDownload = new System.Windows.Forms.ProgressBar();
            this.lblProgress = new System.Windows.Forms.Label();
            this.lblCurrentVersion = new System.Windows.Forms.Label();
            this.lblUpdated = new System.Windows.Forms.Label();
            this.tabReleaseInfo = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.gvReleaseInfo = new System.Windows.Forms.DataGridView();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.txtChangeLog = new System.Windows.Forms.TextBox();
            this.tabReleaseInfo.SuspendLayout();
            this.tabPage1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gvReleaseInfo)).BeginInit();
            this.tabPage2.SuspendLayout();
            this.SuspendLayout();
            // 
            // btnUpdateVersions
            // 
            this.btnUpdateVersions.Location = new System.Drawing.Point(13, 324);
            this.btnUpdateVersions.Name = "btnUpdateVersions";
            this.btnUpdateVersions.Size = new System.Drawing.Size(292, 31);
            this.btnUpdateVersions.TabIndex = 1;
            this.btnUpdateVersions.Text = "Download";
            this.btnUpdateVersions.UseVisualStyleBackColor = true;
            this.btnUpdateVersions.Click += new System.EventHandler(this.btnUpdateVersions_Click);
            // 
            // pgBarDownload
            // 
            this.pgBarDownload.Location = new System.Drawing.Point(13, 361);
            this.pgBarDownload.Name = "pgBarDownload";
            this.pgBarDownload.Size = new System.Drawing.Size(292, 31);
            this.pgBarDownload.TabIndex = 2;
            // 
            // lblProgress
            // 
            this.lblProgress.AutoSize = true;
            this.lblProgress.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblProgress.Location = new System.Drawing.Point(269, 398);
            this.lblProgress.Name = "lblProgress";
            this.lblProgress.Size = new System.Drawing.Size(34, 13);
            this.lblProgress.TabIndex = 3;
            this.lblProgress.Text = "label";
            this.lblProgress.Visible = false;
            // 
            // lblCurrentVersion
            // 
            this.lblCurrentVersion.AutoSize = true;
            this.lblCurrentVersion.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblCurrentVersion.Location = new System.Drawing.Point(352, 19);
            this.lblCurrentVersion.Name = "lblCurrentVersion";
            this.lblCurrentVersion.Size = new System.Drawing.Size(0, 13);
            this.lblCurrentVersion.TabIndex = 6;
            // 
            // lblUpdated
            // 
            this.lblUpdated.AutoSize = true;
            this.lblUpdated.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.lblUpdated.Location = new System.Drawing.Point(179, 398);
            this.lblUpdated.Name = "lblUpdated";
            this.lblUpdated.Size = new System.Drawing.Size(92, 13);
            this.lblUpdated.TabIndex = 7;
            this.lblUpdated.Text = "Downloading  :";
            // 
            // tabReleaseInfo
            // 
            this.tabReleaseInfo.Controls.Add(this.tabPage1);
            this.tabReleaseInfo.Controls.Add(this.tabPage2);
            this.tabReleaseInfo.Location = new System.Drawing.Point(13, 13);
            this.tabReleaseInfo.Name = "tabReleaseInfo";
            this.tabReleaseInfo.SelectedIndex = 0;
            this.tabReleaseInfo.Size = new System.Drawing.Size(292, 309);
            this.tabReleaseInfo.TabIndex = 8;
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.gvReleaseInfo);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(284, 283);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "New Version Info";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // gvReleaseInfo
            // 
            this.gvReleaseInfo.AllowUserToAddRows = false;
            this.gvReleaseInfo.AllowUserToDeleteRows = false;
            this.gvReleaseInfo.AllowUserToResizeColumns = false;
            this.gvReleaseInfo.AllowUserToResizeRows = false;
            this.gvReleaseInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
            this.gvReleaseInfo.Location = new System.Drawing.Point(6, 6);
            this.gvReleaseInfo.Name = "gvReleaseInfo";
            this.gvReleaseInfo.ReadOnly = true;
            this.gvReleaseInfo.RowHeadersVisible = false;
            this.gvReleaseInfo.Size = new System.Drawing.Size(270, 260);
            this.gvReleaseInfo.TabIndex = 1;
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.txtChangeLog);
            this.tabPage2.Location = new System.Drawing.Point(4, 22);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(284, 283);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "Change Log";
            this.tabPage2.UseVisualStyleBackColor = true;
            // 
            // txtChangeLog
            // 
            this.txtChangeLog.Location = new System.Drawing.Point(6, 6);
            this.txtChangeLog.Multiline = true;
            this.txtChangeLog.Name = "txtChangeLog";
            this.txtChangeLog.ReadOnly = true;
            this.txtChangeLog.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.txtChangeLog.Size = new System.Drawing.Size(272, 274);
            this.txtChangeLog.TabIndex = 0;
            // 
            // frmVersionChecker
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(321, 421);
            this.Controls.Add(this.tabReleaseInfo);
            this.Controls.Add(this.lblUpdated);
            this.Controls.Add(this.lblCurrentVersion);
            this.Controls.Add(this.btnUpdateVersions);
            this.Controls.Add(this.pgBarDownload);
            this.Controls.Add(this.lblProgress);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmVersionChecker";
            this.ShowIcon = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "WelvarixFX : Version Manager";
            this.Load += new System.EventHandler(this.Form1_Load);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmVersionChecker_FormClosing);
            this.tabReleaseInfo.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.gvReleaseInfo)).EndInit();
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.Windows.Forms.TabControl tabReleaseInfo;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.DataGridView gvReleaseInfo;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.TextBox txtChangeLog;


    }
}
