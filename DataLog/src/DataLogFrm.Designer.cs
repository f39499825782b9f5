namespace DataLog;

partial class DataLogFrm
{
    private System.ComponentModel.IContainer components;
    internal System.Windows.Forms.Panel Panel2;
    internal System.Windows.Forms.DataGridView dgvDisplayPV;
    internal System.Windows.Forms.DataGridView dgvDataLog;
    internal System.Windows.Forms.BindingSource BindingSource1;
    internal System.Drawing.Printing.PrintDocument PrintDocumentDataLog;
    internal System.Windows.Forms.ToolStripMenuItem DisplToolStripMenuItem;
    internal System.Windows.Forms.ToolStripMenuItem DisplayPVToolStripMenuItem;
    internal System.Windows.Forms.Panel Panel1;
    internal System.Windows.Forms.Panel Panel3;
    internal System.Windows.Forms.Button ButtonClose;
    internal System.Windows.Forms.StatusStrip StatusStrip1;
    internal System.Windows.Forms.ToolStripStatusLabel ToolStripStatusLabelEFT;
    internal System.Windows.Forms.Timer Timer1;
    internal System.Windows.Forms.ToolStripDropDownButton ToolStripDropDownButton1;
    internal System.Windows.Forms.ToolStripButton BindingNavigatorMoveFirstItem;
    internal System.Windows.Forms.ToolStripLabel BindingNavigatorCountItem;
    internal System.Windows.Forms.BindingNavigator BindingNavigator1;
    internal System.Windows.Forms.ToolStripButton BindingNavigatorMovePreviousItem;
    internal System.Windows.Forms.ToolStripSeparator BindingNavigatorSeparator;
    internal System.Windows.Forms.ToolStripTextBox BindingNavigatorPositionItem;
    internal System.Windows.Forms.ToolStripSeparator BindingNavigatorSeparator1;
    internal System.Windows.Forms.ToolStripButton BindingNavigatorMoveNextItem;
    internal System.Windows.Forms.ToolStripButton BindingNavigatorMoveLastItem;
    internal System.Windows.Forms.ToolStripSeparator BindingNavigatorSeparator2;
    internal System.Windows.Forms.Timer Timer2;
    private System.Windows.Forms.PrintDialog printDialogDataLog;
    private System.Windows.Forms.ToolStripButton toolStripButtonRefresh;
    private System.Windows.Forms.ToolStripButton toolStripButtonSettings;

    protected override void Dispose(bool disposing)
    {
        if (disposing && components != null)
        {
            components.Dispose();
        }
        base.Dispose(disposing);
    }

    private void InitializeComponent()
    {
        this.components = new System.ComponentModel.Container();
        System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DataLogFrm));
        this.Panel2 = new System.Windows.Forms.Panel();
        this.dgvDisplayPV = new System.Windows.Forms.DataGridView();
        this.dgvDataLog = new System.Windows.Forms.DataGridView();
        this.PrintDocumentDataLog = new System.Drawing.Printing.PrintDocument();
        this.Panel1 = new System.Windows.Forms.Panel();
        this.Panel3 = new System.Windows.Forms.Panel();
        this.ButtonClose = new System.Windows.Forms.Button();
        this.StatusStrip1 = new System.Windows.Forms.StatusStrip();
        this.ToolStripStatusLabelEFT = new System.Windows.Forms.ToolStripStatusLabel();
        this.Timer1 = new System.Windows.Forms.Timer(this.components);
        this.BindingNavigatorCountItem = new System.Windows.Forms.ToolStripLabel();
        this.BindingNavigator1 = new System.Windows.Forms.BindingNavigator(this.components);
        this.BindingNavigatorMoveFirstItem = new System.Windows.Forms.ToolStripButton();
        this.BindingNavigatorMovePreviousItem = new System.Windows.Forms.ToolStripButton();
        this.BindingNavigatorSeparator = new System.Windows.Forms.ToolStripSeparator();
        this.BindingNavigatorPositionItem = new System.Windows.Forms.ToolStripTextBox();
        this.BindingNavigatorSeparator1 = new System.Windows.Forms.ToolStripSeparator();
        this.BindingNavigatorMoveNextItem = new System.Windows.Forms.ToolStripButton();
        this.BindingNavigatorMoveLastItem = new System.Windows.Forms.ToolStripButton();
        this.BindingNavigatorSeparator2 = new System.Windows.Forms.ToolStripSeparator();
        this.ToolStripDropDownButton1 = new System.Windows.Forms.ToolStripDropDownButton();
        this.DisplayPVToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.DisplToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
        this.toolStripButtonSettings = new System.Windows.Forms.ToolStripButton();
        this.toolStripButtonRefresh = new System.Windows.Forms.ToolStripButton();
        this.Timer2 = new System.Windows.Forms.Timer(this.components);
        this.printDialogDataLog = new System.Windows.Forms.PrintDialog();
        this.BindingSource1 = new System.Windows.Forms.BindingSource(this.components);
        this.Panel2.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.dgvDisplayPV)).BeginInit();
        ((System.ComponentModel.ISupportInitialize)(this.dgvDataLog)).BeginInit();
        this.Panel1.SuspendLayout();
        this.Panel3.SuspendLayout();
        this.StatusStrip1.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.BindingNavigator1)).BeginInit();
        this.BindingNavigator1.SuspendLayout();
        ((System.ComponentModel.ISupportInitialize)(this.BindingSource1)).BeginInit();
        this.SuspendLayout();
        //
        // Panel2
        //
        this.Panel2.Controls.Add(this.dgvDisplayPV);
        this.Panel2.Controls.Add(this.dgvDataLog);
        this.Panel2.Dock = System.Windows.Forms.DockStyle.Fill;
        this.Panel2.Location = new System.Drawing.Point(0, 0);
        this.Panel2.Name = "Panel2";
        this.Panel2.Size = new System.Drawing.Size(917, 277);
        this.Panel2.TabIndex = 3;
        //
        // dgvDisplayPV
        //
        this.dgvDisplayPV.AllowUserToAddRows = false;
        this.dgvDisplayPV.AllowUserToDeleteRows = false;
        this.dgvDisplayPV.AllowUserToOrderColumns = true;
        this.dgvDisplayPV.BackgroundColor = System.Drawing.SystemColors.Control;
        this.dgvDisplayPV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        this.dgvDisplayPV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
        this.dgvDisplayPV.Location = new System.Drawing.Point(12, 20);
        this.dgvDisplayPV.Name = "dgvDisplayPV";
        this.dgvDisplayPV.ReadOnly = true;
        this.dgvDisplayPV.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
        this.dgvDisplayPV.Size = new System.Drawing.Size(252, 239);
        this.dgvDisplayPV.TabIndex = 1;
        this.dgvDisplayPV.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgvDisplayPV_CellFormatting);
        this.dgvDisplayPV.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dgvDisplayPV_DataError);
        //
        // dgvDataLog
        //
        this.dgvDataLog.AllowUserToAddRows = false;
        this.dgvDataLog.AllowUserToDeleteRows = false;
        this.dgvDataLog.AllowUserToOrderColumns = true;
        this.dgvDataLog.BackgroundColor = System.Drawing.SystemColors.Control;
        this.dgvDataLog.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
        this.dgvDataLog.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize;
        this.dgvDataLog.Location = new System.Drawing.Point(270, 0);
        this.dgvDataLog.Name = "dgvDataLog";
        this.dgvDataLog.ReadOnly = true;
        this.dgvDataLog.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect;
        this.dgvDataLog.Size = new System.Drawing.Size(281, 277);
        this.dgvDataLog.TabIndex = 0;
        this.dgvDataLog.CellFormatting += new System.Windows.Forms.DataGridViewCellFormattingEventHandler(this.dgvDataLog_CellFormatting);
        this.dgvDataLog.DataError += new System.Windows.Forms.DataGridViewDataErrorEventHandler(this.dgvDataLog_DataError);
        this.dgvDataLog.DataBindingComplete += new System.Windows.Forms.DataGridViewBindingCompleteEventHandler(this.dgvDataLog_DataBindingComplete);
        //
        // Panel1
        //
        this.Panel1.Controls.Add(this.Panel2);
        this.Panel1.Controls.Add(this.Panel3);
        this.Panel1.Dock = System.Windows.Forms.DockStyle.Fill;
        this.Panel1.Location = new System.Drawing.Point(0, 25);
        this.Panel1.Name = "Panel1";
        this.Panel1.Size = new System.Drawing.Size(917, 299);
        this.Panel1.TabIndex = 4;
        //
        // Panel3
        //
        this.Panel3.Controls.Add(this.ButtonClose);
        this.Panel3.Controls.Add(this.StatusStrip1);
        this.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom;
        this.Panel3.Location = new System.Drawing.Point(0, 277);
        this.Panel3.Name = "Panel3";
        this.Panel3.Size = new System.Drawing.Size(917, 22);
        this.Panel3.TabIndex = 2;
        //
        // ButtonClose
        //
        this.ButtonClose.BackColor = System.Drawing.Color.Transparent;
        this.ButtonClose.Image = ((System.Drawing.Image)(resources.GetObject("ButtonClose.Image")));
        this.ButtonClose.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
        this.ButtonClose.ImeMode = System.Windows.Forms.ImeMode.NoControl;
        this.ButtonClose.Location = new System.Drawing.Point(734, 0);
        this.ButtonClose.Name = "ButtonClose";
        this.ButtonClose.Size = new System.Drawing.Size(89, 23);
        this.ButtonClose.TabIndex = 1;
        this.ButtonClose.Text = "Close";
        this.ButtonClose.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
        this.ButtonClose.UseVisualStyleBackColor = false;
        this.ButtonClose.Click += new System.EventHandler(this.ButtonClose_Click);
        //
        // StatusStrip1
        //
        this.StatusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.ToolStripStatusLabelEFT});
        this.StatusStrip1.Location = new System.Drawing.Point(0, 0);
        this.StatusStrip1.Name = "StatusStrip1";
        this.StatusStrip1.Size = new System.Drawing.Size(917, 22);
        this.StatusStrip1.TabIndex = 0;
        this.StatusStrip1.Text = "StatusStrip1";
        //
        // ToolStripStatusLabelEFT
        //
        this.ToolStripStatusLabelEFT.Name = "ToolStripStatusLabelEFT";
        this.ToolStripStatusLabelEFT.Size = new System.Drawing.Size(0, 17);
        //
        // Timer1
        //
        this.Timer1.Interval = 60000;
        this.Timer1.Tick += new System.EventHandler(this.Timer1_Tick);
        //
        // BindingNavigatorCountItem
        //
        this.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem";
        this.BindingNavigatorCountItem.Size = new System.Drawing.Size(35, 22);
        this.BindingNavigatorCountItem.Text = "of {0}";
        this.BindingNavigatorCountItem.ToolTipText = "Total number of items";
        //
        // BindingNavigator1
        //
        this.BindingNavigator1.AddNewItem = null;
        this.BindingNavigator1.CountItem = this.BindingNavigatorCountItem;
        this.BindingNavigator1.DeleteItem = null;
        this.BindingNavigator1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.BindingNavigatorMoveFirstItem,
        this.BindingNavigatorMovePreviousItem,
        this.BindingNavigatorSeparator,
        this.BindingNavigatorPositionItem,
        this.BindingNavigatorCountItem,
        this.BindingNavigatorSeparator1,
        this.BindingNavigatorMoveNextItem,
        this.BindingNavigatorMoveLastItem,
        this.BindingNavigatorSeparator2,
        this.ToolStripDropDownButton1,
        this.toolStripButtonSettings,
        this.toolStripButtonRefresh});
        this.BindingNavigator1.Location = new System.Drawing.Point(0, 0);
        this.BindingNavigator1.MoveFirstItem = this.BindingNavigatorMoveFirstItem;
        this.BindingNavigator1.MoveLastItem = this.BindingNavigatorMoveLastItem;
        this.BindingNavigator1.MoveNextItem = this.BindingNavigatorMoveNextItem;
        this.BindingNavigator1.MovePreviousItem = this.BindingNavigatorMovePreviousItem;
        this.BindingNavigator1.Name = "BindingNavigator1";
        this.BindingNavigator1.PositionItem = this.BindingNavigatorPositionItem;
        this.BindingNavigator1.Size = new System.Drawing.Size(917, 25);
        this.BindingNavigator1.TabIndex = 3;
        this.BindingNavigator1.Text = "BindingNavigator1";
        //
        // BindingNavigatorMoveFirstItem
        //
        this.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.BindingNavigatorMoveFirstItem.Image = ((System.Drawing.Image)(resources.GetObject("BindingNavigatorMoveFirstItem.Image")));
        this.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem";
        this.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = true;
        this.BindingNavigatorMoveFirstItem.Size = new System.Drawing.Size(23, 22);
        this.BindingNavigatorMoveFirstItem.Text = "Move first";
        //
        // BindingNavigatorMovePreviousItem
        //
        this.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.BindingNavigatorMovePreviousItem.Image = ((System.Drawing.Image)(resources.GetObject("BindingNavigatorMovePreviousItem.Image")));
        this.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem";
        this.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = true;
        this.BindingNavigatorMovePreviousItem.Size = new System.Drawing.Size(23, 22);
        this.BindingNavigatorMovePreviousItem.Text = "Move previous";
        //
        // BindingNavigatorSeparator
        //
        this.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator";
        this.BindingNavigatorSeparator.Size = new System.Drawing.Size(6, 25);
        //
        // BindingNavigatorPositionItem
        //
        this.BindingNavigatorPositionItem.AccessibleName = "Position";
        this.BindingNavigatorPositionItem.AutoSize = false;
        this.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem";
        this.BindingNavigatorPositionItem.Size = new System.Drawing.Size(50, 21);
        this.BindingNavigatorPositionItem.Text = "0";
        this.BindingNavigatorPositionItem.ToolTipText = "Current position";
        //
        // BindingNavigatorSeparator1
        //
        this.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1";
        this.BindingNavigatorSeparator1.Size = new System.Drawing.Size(6, 25);
        //
        // BindingNavigatorMoveNextItem
        //
        this.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.BindingNavigatorMoveNextItem.Image = ((System.Drawing.Image)(resources.GetObject("BindingNavigatorMoveNextItem.Image")));
        this.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem";
        this.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = true;
        this.BindingNavigatorMoveNextItem.Size = new System.Drawing.Size(23, 22);
        this.BindingNavigatorMoveNextItem.Text = "Move next";
        //
        // BindingNavigatorMoveLastItem
        //
        this.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.BindingNavigatorMoveLastItem.Image = ((System.Drawing.Image)(resources.GetObject("BindingNavigatorMoveLastItem.Image")));
        this.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem";
        this.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = true;
        this.BindingNavigatorMoveLastItem.Size = new System.Drawing.Size(23, 22);
        this.BindingNavigatorMoveLastItem.Text = "Move last";
        //
        // BindingNavigatorSeparator2
        //
        this.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2";
        this.BindingNavigatorSeparator2.Size = new System.Drawing.Size(6, 25);
        //
        // ToolStripDropDownButton1
        //
        this.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
        this.ToolStripDropDownButton1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
        this.DisplayPVToolStripMenuItem,
        this.DisplToolStripMenuItem});
        this.ToolStripDropDownButton1.Image = ((System.Drawing.Image)(resources.GetObject("ToolStripDropDownButton1.Image")));
        this.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta;
        this.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1";
        this.ToolStripDropDownButton1.Size = new System.Drawing.Size(146, 22);
        this.ToolStripDropDownButton1.Text = "DataLog Display Format";
        //
        // DisplayPVToolStripMenuItem
        //
        this.DisplayPVToolStripMenuItem.Name = "DisplayPVToolStripMenuItem";
        this.DisplayPVToolStripMenuItem.Size = new System.Drawing.Size(129, 22);
        this.DisplayPVToolStripMenuItem.Text = "Display PV";
        this.DisplayPVToolStripMenuItem.Click += new System.EventHandler(this.DisplayPVToolStripMenuItem_Click);
        //
        // DisplToolStripMenuItem
        //
        this.DisplToolStripMenuItem.Name = "DisplToolStripMenuItem";
        this.DisplToolStripMenuItem.Size = new System.Drawing.Size(129, 22);
        this.DisplToolStripMenuItem.Text = "Display All";
        this.DisplToolStripMenuItem.Click += new System.EventHandler(this.DisplToolStripMenuItem_Click);
        //
        // toolStripButtonSettings
        //
        this.toolStripButtonSettings.BackColor = System.Drawing.Color.Transparent;
        this.toolStripButtonSettings.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonSettings.Image")));
        this.toolStripButtonSettings.ImageTransparentColor = System.Drawing.Color.Transparent;
        this.toolStripButtonSettings.Name = "toolStripButtonSettings";
        this.toolStripButtonSettings.Size = new System.Drawing.Size(69, 22);
        this.toolStripButtonSettings.Text = "Settings";
        this.toolStripButtonSettings.Click += new System.EventHandler(this.toolStripButtonSettings_Click);
        //
        // toolStripButtonRefresh
        //
        this.toolStripButtonRefresh.BackColor = System.Drawing.Color.Transparent;
        this.toolStripButtonRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
        this.toolStripButtonRefresh.Image = ((System.Drawing.Image)(resources.GetObject("toolStripButtonRefresh.Image")));
        this.toolStripButtonRefresh.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
        this.toolStripButtonRefresh.ImageTransparentColor = System.Drawing.Color.Transparent;
        this.toolStripButtonRefresh.Name = "toolStripButtonRefresh";
        this.toolStripButtonRefresh.Size = new System.Drawing.Size(23, 22);
        this.toolStripButtonRefresh.Text = "Refresh";
        this.toolStripButtonRefresh.Click += new System.EventHandler(this.toolStripButtonRefresh_Click);
        //
        // Timer2
        //
        this.Timer2.Enabled = true;
        this.Timer2.Interval = 1000;
        this.Timer2.Tick += new System.EventHandler(this.Timer2_Tick);
        //
        // printDialogDataLog
        //
        this.printDialogDataLog.AllowSelection = true;
        this.printDialogDataLog.AllowSomePages = true;
        this.printDialogDataLog.Document = this.PrintDocumentDataLog;
        this.printDialogDataLog.UseEXDialog = true;
        //
        // DataLogFrm
        //
        this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
        this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
        this.ClientSize = new System.Drawing.Size(917, 324);
        this.Controls.Add(this.Panel1);
        this.Controls.Add(this.BindingNavigator1);
        this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
        this.Name = "DataLogFrm";
        this.Text = "Form1";
        this.Load += new System.EventHandler(this.DataLogFrm_Load);
        this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.DataLogFrm_FormClosing);
        this.Resize += new System.EventHandler(this.DataLogFrm_Resize);
        this.Panel2.ResumeLayout(false);
        ((System.ComponentModel.ISupportInitialize)(this.dgvDisplayPV)).EndInit();
        ((System.ComponentModel.ISupportInitialize)(this.dgvDataLog)).EndInit();
        this.Panel1.ResumeLayout(false);
        this.Panel3.ResumeLayout(false);
        this.Panel3.PerformLayout();
        this.StatusStrip1.ResumeLayout(false);
        this.StatusStrip1.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)(this.BindingNavigator1)).EndInit();
        this.BindingNavigator1.ResumeLayout(false);
        this.BindingNavigator1.PerformLayout();
        ((System.ComponentModel.ISupportInitialize)(this.BindingSource1)).EndInit();
        this.ResumeLayout(false);
        this.PerformLayout();
    }
}
