namespace Welvarix.Analysis
{
    partial class SpeedLinesControl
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

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SpeedLinesControl));
            this.splitContainer1 = new System.Windows.Forms.SplitContainer();
            this.splitContainer2 = new System.Windows.Forms.SplitContainer();
            this.splitContainer3 = new System.Windows.Forms.SplitContainer();
            this.splitContainer4 = new System.Windows.Forms.SplitContainer();
            this.splitContainer5 = new System.Windows.Forms.SplitContainer();
            this.axStockChartX64 = new AxSTOCKCHARTXLib.AxStockChartX();
            this.axStockChartX32 = new AxSTOCKCHARTXLib.AxStockChartX();
            this.axStockChartX16 = new AxSTOCKCHARTXLib.AxStockChartX();
            this.axStockChartX8 = new AxSTOCKCHARTXLib.AxStockChartX();
            this.axStockChartX4 = new AxSTOCKCHARTXLib.AxStockChartX();
            this.splitContainer1.Panel1.SuspendLayout();
            this.splitContainer1.Panel2.SuspendLayout();
            this.splitContainer1.SuspendLayout();
            this.splitContainer2.Panel1.SuspendLayout();
            this.splitContainer2.Panel2.SuspendLayout();
            this.splitContainer2.SuspendLayout();
            this.splitContainer3.Panel1.SuspendLayout();
            this.splitContainer3.Panel2.SuspendLayout();
            this.splitContainer3.SuspendLayout();
            this.splitContainer4.Panel1.SuspendLayout();
            this.splitContainer4.Panel2.SuspendLayout();
            this.splitContainer4.SuspendLayout();
            this.splitContainer5.Panel1.SuspendLayout();
            this.splitContainer5.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.axStockChartX64)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.axStockChartX32)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.axStockChartX16)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.axStockChartX8)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.axStockChartX4)).BeginInit();
            this.SuspendLayout();
            // 
            // splitContainer1
            // 
            this.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer1.Location = new System.Drawing.Point(0, 0);
            this.splitContainer1.Name = "splitContainer1";
            this.splitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            this.splitContainer1.Panel1.Controls.Add(this.splitContainer5);
            this.splitContainer1.Panel2.Controls.Add(this.splitContainer2);
            this.splitContainer1.Size = new System.Drawing.Size(899, 532);
            this.splitContainer1.SplitterDistance = 247;
            this.splitContainer1.TabIndex = 0;
            this.splitContainer1.SplitterMoved += new System.Windows.Forms.SplitterEventHandler(this.splitContainer1_SplitterMoved);
            // 
            // splitContainer2
            // 
            this.splitContainer2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer2.Location = new System.Drawing.Point(0, 0);
            this.splitContainer2.Name = "splitContainer2";
            this.splitContainer2.Panel1.Controls.Add(this.axStockChartX32);
            this.splitContainer2.Panel2.Controls.Add(this.splitContainer3);
            this.splitContainer2.Size = new System.Drawing.Size(899, 281);
            this.splitContainer2.SplitterDistance = 299;
            this.splitContainer2.TabIndex = 0;
            // 
            // splitContainer3
            // 
            this.splitContainer3.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer3.Location = new System.Drawing.Point(0, 0);
            this.splitContainer3.Name = "splitContainer3";
            this.splitContainer3.Panel1.Controls.Add(this.axStockChartX16);
            this.splitContainer3.Panel2.Controls.Add(this.splitContainer4);
            this.splitContainer3.Size = new System.Drawing.Size(596, 281);
            this.splitContainer3.SplitterDistance = 198;
            this.splitContainer3.TabIndex = 0;
            // 
            // splitContainer4
            // 
            this.splitContainer4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer4.Location = new System.Drawing.Point(0, 0);
            this.splitContainer4.Name = "splitContainer4";
            this.splitContainer4.Panel1.Controls.Add(this.axStockChartX8);
            this.splitContainer4.Panel2.Controls.Add(this.axStockChartX4);
            this.splitContainer4.Size = new System.Drawing.Size(394, 281);
            this.splitContainer4.SplitterDistance = 188;
            this.splitContainer4.TabIndex = 0;
            // 
            // splitContainer5
            // 
            this.splitContainer5.Dock = System.Windows.Forms.DockStyle.Fill;
            this.splitContainer5.Location = new System.Drawing.Point(0, 0);
            this.splitContainer5.Name = "splitContainer5";
            this.splitContainer5.Panel1.Controls.Add(this.axStockChartX64);
            this.splitContainer5.Size = new System.Drawing.Size(899, 247);
            this.splitContainer5.SplitterDistance = 499;
            this.splitContainer5.TabIndex = 0;
            // 
            // axStockChartX64
            // 
            this.axStockChartX64.Dock = System.Windows.Forms.DockStyle.Fill;
            this.axStockChartX64.Enabled = true;
            this.axStockChartX64.Location = new System.Drawing.Point(0, 0);
            this.axStockChartX64.Name = "axStockChartX64";
            this.axStockChartX64.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axStockChartX64.OcxState")));
            this.axStockChartX64.Size = new System.Drawing.Size(499, 247);
            this.axStockChartX64.TabIndex = 0;
            // 
            // axStockChartX32
            // 
            this.axStockChartX32.Dock = System.Windows.Forms.DockStyle.Fill;
            this.axStockChartX32.Enabled = true;
            this.axStockChartX32.Location = new System.Drawing.Point(0, 0);
            this.axStockChartX32.Name = "axStockChartX32";
            this.axStockChartX32.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axStockChartX32.OcxState")));
            this.axStockChartX32.Size = new System.Drawing.Size(299, 281);
            this.axStockChartX32.TabIndex = 1;
            // 
            // axStockChartX16
            // 
            this.axStockChartX16.Dock = System.Windows.Forms.DockStyle.Fill;
            this.axStockChartX16.Enabled = true;
            this.axStockChartX16.Location = new System.Drawing.Point(0, 0);
            this.axStockChartX16.Name = "axStockChartX16";
            this.axStockChartX16.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axStockChartX16.OcxState")));
            this.axStockChartX16.Size = new System.Drawing.Size(198, 281);
            this.axStockChartX16.TabIndex = 1;
            // 
            // axStockChartX8
            // 
            this.axStockChartX8.Dock = System.Windows.Forms.DockStyle.Fill;
            this.axStockChartX8.Enabled = true;
            this.axStockChartX8.Location = new System.Drawing.Point(0, 0);
            this.axStockChartX8.Name = "axStockChartX8";
            this.axStockChartX8.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axStockChartX8.OcxState")));
            this.axStockChartX8.Size = new System.Drawing.Size(188, 281);
            this.axStockChartX8.TabIndex = 1;
            // 
            // axStockChartX4
            // 
            this.axStockChartX4.Dock = System.Windows.Forms.DockStyle.Fill;
            this.axStockChartX4.Enabled = true;
            this.axStockChartX4.Location = new System.Drawing.Point(0, 0);
            this.axStockChartX4.Name = "axStockChartX4";
            this.axStockChartX4.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("axStockChartX4.OcxState")));
            this.axStockChartX4.Size = new System.Drawing.Size(202, 281);
            this.axStockChartX4.TabIndex = 1;
            // 
            // SpeedLinesControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.splitContainer1);
            this.Name = "SpeedLinesControl";
            this.Size = new System.Drawing.Size(899, 532);
            this.splitContainer1.Panel1.ResumeLayout(false);
            this.splitContainer1.Panel2.ResumeLayout(false);
            this.splitContainer1.ResumeLayout(false);
            this.splitContainer2.Panel1.ResumeLayout(false);
            this.splitContainer2.Panel2.ResumeLayout(false);
            this.splitContainer2.ResumeLayout(false);
            this.splitContainer3.Panel1.ResumeLayout(false);
            this.splitContainer3.Panel2.ResumeLayout(false);
            this.splitContainer3.ResumeLayout(false);
            this.splitContainer4.Panel1.ResumeLayout(false);
            this.splitContainer4.Panel2.ResumeLayout(false);
            this.splitContainer4.ResumeLayout(false);
            this.splitContainer5.Panel1.ResumeLayout(false);
            this.splitContainer5.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.axStockChartX64)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.axStockChartX32)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.axStockChartX16)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.axStockChartX8)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.axStockChartX4)).EndInit();
            this.ResumeLayout(false);

        }

        private System.Windows.Forms.SplitContainer splitContainer1;
        private System.Windows.Forms.SplitContainer splitContainer2;
        private System.Windows.Forms.SplitContainer splitContainer3;
        private System.Windows.Forms.SplitContainer splitContainer4;
        private System.Windows.Forms.SplitContainer splitContainer5;
        private AxSTOCKCHARTXLib.AxStockChartX axStockChartX64;
        private AxSTOCKCHARTXLib.AxStockChartX axStockChartX32;
        private AxSTOCKCHARTXLib.AxStockChartX axStockChartX16;
        private AxSTOCKCHARTXLib.AxStockChartX axStockChartX8;
        private AxSTOCKCHARTXLib.AxStockChartX axStockChartX4;
    }
}
