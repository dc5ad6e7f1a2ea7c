namespace Belmeren.dss.Forms2
{
    public sealed partial class WeekControl
    {
        private System.ComponentModel.IContainer components;
        private Belmeren.Tools.Controls2.ExCheckBox chkSat;
        private Belmeren.Tools.Controls2.ExCheckBox chkFri;
        private Belmeren.Tools.Controls2.ExCheckBox chkWed;
        private Belmeren.Tools.Controls2.ExCheckBox chkSun;
        private Belmeren.Tools.Controls2.ExCheckBox chkThu;
        private Belmeren.Tools.Controls2.ExCheckBox chkTue;
        private Belmeren.Tools.Controls2.ExCheckBox chkMon;
        private System.Windows.Forms.GroupBox grpWeek;
        internal System.Windows.Forms.TableLayoutPanel TableLayoutPanel1;
        internal System.Windows.Forms.ToolTip ToolTip1;

        [System.Diagnostics.DebuggerNonUserCode]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components != null)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [System.Diagnostics.DebuggerNonUserCode]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.chkSat = new Belmeren.Tools.Controls2.ExCheckBox(this.components);
            this.chkSat.CheckedChanged += new System.EventHandler(this.CheckedChanged);
            this.chkFri = new Belmeren.Tools.Controls2.ExCheckBox(this.components);
            this.chkFri.CheckedChanged += new System.EventHandler(this.CheckedChanged);
            this.chkWed = new Belmeren.Tools.Controls2.ExCheckBox(this.components);
            this.chkWed.CheckedChanged += new System.EventHandler(this.CheckedChanged);
            this.chkSun = new Belmeren.Tools.Controls2.ExCheckBox(this.components);
            this.chkSun.CheckedChanged += new System.EventHandler(this.CheckedChanged);
            this.chkThu = new Belmeren.Tools.Controls2.ExCheckBox(this.components);
            this.chkThu.CheckedChanged += new System.EventHandler(this.CheckedChanged);
            this.chkTue = new Belmeren.Tools.Controls2.ExCheckBox(this.components);
            this.chkTue.CheckedChanged += new System.EventHandler(this.CheckedChanged);
            this.chkMon = new Belmeren.Tools.Controls2.ExCheckBox(this.components);
            this.chkMon.CheckedChanged += new System.EventHandler(this.CheckedChanged);
            this.grpWeek = new System.Windows.Forms.GroupBox();
            this.TableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.ToolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.grpWeek.SuspendLayout();
            this.TableLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // chkSat
            // 
            this.chkSat.AutoSize = true;
            this.chkSat.DisabledBackColor = System.Drawing.Color.FromArgb(172, 168, 153);
            this.chkSat.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkSat.Location = new System.Drawing.Point(311, 3);
            this.chkSat.Name = "chkSat";
            this.chkSat.Size = new System.Drawing.Size(38, 17);
            this.chkSat.TabIndex = 6;
            this.chkSat.Text = "土";
            this.chkSat.UseVisualStyleBackColor = true;
            // 
            // chkFri
            // 
            this.chkFri.AutoSize = true;
            this.chkFri.DisabledBackColor = System.Drawing.Color.FromArgb(172, 168, 153);
            this.chkFri.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkFri.Location = new System.Drawing.Point(267, 3);
            this.chkFri.Name = "chkFri";
            this.chkFri.Size = new System.Drawing.Size(38, 17);
            this.chkFri.TabIndex = 5;
            this.chkFri.Text = "金";
            this.chkFri.UseVisualStyleBackColor = true;
            // 
            // chkWed
            // 
            this.chkWed.AutoSize = true;
            this.chkWed.DisabledBackColor = System.Drawing.Color.FromArgb(172, 168, 153);
            this.chkWed.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkWed.Location = new System.Drawing.Point(179, 3);
            this.chkWed.Name = "chkWed";
            this.chkWed.Size = new System.Drawing.Size(38, 17);
            this.chkWed.TabIndex = 3;
            this.chkWed.Text = "水";
            this.chkWed.UseVisualStyleBackColor = true;
            // 
            // chkSun
            // 
            this.chkSun.AutoSize = true;
            this.chkSun.DisabledBackColor = System.Drawing.Color.FromArgb(172, 168, 153);
            this.chkSun.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkSun.Location = new System.Drawing.Point(47, 3);
            this.chkSun.Name = "chkSun";
            this.chkSun.Size = new System.Drawing.Size(38, 17);
            this.chkSun.TabIndex = 0;
            this.chkSun.Text = "日";
            this.chkSun.UseVisualStyleBackColor = true;
            // 
            // chkThu
            // 
            this.chkThu.AutoSize = true;
            this.chkThu.DisabledBackColor = System.Drawing.Color.FromArgb(172, 168, 153);
            this.chkThu.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkThu.Location = new System.Drawing.Point(223, 3);
            this.chkThu.Name = "chkThu";
            this.chkThu.Size = new System.Drawing.Size(38, 17);
            this.chkThu.TabIndex = 4;
            this.chkThu.Text = "木";
            this.chkThu.UseVisualStyleBackColor = true;
            // 
            // chkTue
            // 
            this.chkTue.AutoSize = true;
            this.chkTue.DisabledBackColor = System.Drawing.Color.FromArgb(172, 168, 153);
            this.chkTue.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkTue.Location = new System.Drawing.Point(135, 3);
            this.chkTue.Name = "chkTue";
            this.chkTue.Size = new System.Drawing.Size(38, 17);
            this.chkTue.TabIndex = 2;
            this.chkTue.Text = "火";
            this.chkTue.UseVisualStyleBackColor = true;
            // 
            // chkMon
            // 
            this.chkMon.AutoSize = true;
            this.chkMon.DisabledBackColor = System.Drawing.Color.FromArgb(172, 168, 153);
            this.chkMon.Dock = System.Windows.Forms.DockStyle.Fill;
            this.chkMon.Location = new System.Drawing.Point(91, 3);
            this.chkMon.Name = "chkMon";
            this.chkMon.Size = new System.Drawing.Size(38, 17);
            this.chkMon.TabIndex = 1;
            this.chkMon.Text = "月";
            this.chkMon.UseVisualStyleBackColor = true;
            // 
            // grpWeek
            // 
            this.grpWeek.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom |
                                  System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            this.grpWeek.BackColor = System.Drawing.Color.Transparent;
            this.grpWeek.Controls.Add(this.TableLayoutPanel1);
            this.grpWeek.Location = new System.Drawing.Point(0, 0);
            this.grpWeek.Margin = new System.Windows.Forms.Padding(0);
            this.grpWeek.Name = "grpWeek";
            this.grpWeek.Size = new System.Drawing.Size(551, 45);
            this.grpWeek.TabIndex = 0;
            this.grpWeek.TabStop = false;
            this.grpWeek.Text = "曜日";
            // 
            // TableLayoutPanel1
            // 
            this.TableLayoutPanel1.ColumnCount = 9;
            this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 44F));
            this.TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.TableLayoutPanel1.Controls.Add(this.chkSun, 1, 0);
            this.TableLayoutPanel1.Controls.Add(this.chkSat, 7, 0);
            this.TableLayoutPanel1.Controls.Add(this.chkMon, 2, 0);
            this.TableLayoutPanel1.Controls.Add(this.chkFri, 6, 0);
            this.TableLayoutPanel1.Controls.Add(this.chkTue, 3, 0);
            this.TableLayoutPanel1.Controls.Add(this.chkThu, 5, 0);
            this.TableLayoutPanel1.Controls.Add(this.chkWed, 4, 0);
            this.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.TableLayoutPanel1.Location = new System.Drawing.Point(3, 15);
            this.TableLayoutPanel1.Name = "TableLayoutPanel1";
            this.TableLayoutPanel1.Padding = new System.Windows.Forms.Padding(0, 0, 0, 4);
            this.TableLayoutPanel1.RowCount = 1;
            this.TableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.TableLayoutPanel1.Size = new System.Drawing.Size(545, 27);
            this.TableLayoutPanel1.TabIndex = 7;
            // 
            // WeekControl
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.grpWeek);
            this.Name = "WeekControl";
            this.Size = new System.Drawing.Size(551, 45);
            this.grpWeek.ResumeLayout(false);
            this.TableLayoutPanel1.ResumeLayout(false);
            this.TableLayoutPanel1.PerformLayout();
            this.ResumeLayout(false);
        }
    }
}
