using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CrystalDecisions.CrystalReports.Engine;
using System.Windows.Forms;
using GlobalVariables;

namespace BioCommandReports
{
    public partial class FrmReport : System.Windows.Forms.Form
    {

        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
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

        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        // NOTE: The following procedure is required by the Windows Form Designer
        // It can be modified using the Windows Form Designer.  
        // Do not modify it using the code editor.
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.LabelBatchName = new System.Windows.Forms.Label();
            this.ComboBoxBatchName = new System.Windows.Forms.ComboBox();
            this.SplitContainer1 = new System.Windows.Forms.SplitContainer();
            this.ButtonDisplayReport = new System.Windows.Forms.Button();
            this.ButtonDisplayTrend = new System.Windows.Forms.Button();
            this.CrystalReportViewer1 = new CrystalDecisions.Windows.Forms.CrystalReportViewer();
            this.CrystalReport11 = new BioCommandReports.CrystalReportDisplayPV();
            this.CrystalReportMain1 = new BioCommandReports.CrystalReportMain();
            this.SplitContainer1.Panel1.SuspendLayout();
            this.SplitContainer1.Panel2.SuspendLayout();
            this.SplitContainer1.SuspendLayout();
            this.SuspendLayout();
            // 
            // LabelBatchName
            // 
            this.LabelBatchName.AutoSize = true;
            this.LabelBatchName.Location = new System.Drawing.Point(176, 24);
            this.LabelBatchName.Name = "LabelBatchName";
            this.LabelBatchName.Size = new System.Drawing.Size(66, 13);
            this.LabelBatchName.TabIndex = 1;
            this.LabelBatchName.Text = "Batch Name";
            // 
            // ComboBoxBatchName
            // 
            this.ComboBoxBatchName.FormattingEnabled = true;
            this.ComboBoxBatchName.Location = new System.Drawing.Point(248, 21);
            this.ComboBoxBatchName.Name = "ComboBoxBatchName";
            this.ComboBoxBatchName.Size = new System.Drawing.Size(121, 21);
            this.ComboBoxBatchName.TabIndex = 0;
            // 
            // SplitContainer1
            // 
            this.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.SplitContainer1.Location = new System.Drawing.Point(0, 0);
            this.SplitContainer1.Name = "SplitContainer1";
            this.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal;
            // 
            // SplitContainer1.Panel1
            // 
            this.SplitContainer1.Panel1.BackColor = System.Drawing.Color.OldLace;
            this.SplitContainer1.Panel1.Controls.Add(this.ButtonDisplayReport);
            this.SplitContainer1.Panel1.Controls.Add(this.ButtonDisplayTrend);
            this.SplitContainer1.Panel1.Controls.Add(this.LabelBatchName);
            this.SplitContainer1.Panel1.Controls.Add(this.ComboBoxBatchName);
            // 
            // SplitContainer1.Panel2
            // 
            this.SplitContainer1.Panel2.Controls.Add(this.CrystalReportViewer1);
            this.SplitContainer1.Size = new System.Drawing.Size(792, 566);
            this.SplitContainer1.SplitterDistance = 54;
            this.SplitContainer1.TabIndex = 2;
            // 
            // ButtonDisplayReport
            // 
            this.ButtonDisplayReport.Location = new System.Drawing.Point(396, 21);
            this.ButtonDisplayReport.Name = "ButtonDisplayReport";
            this.ButtonDisplayReport.Size = new System.Drawing.Size(97, 23);
            this.ButtonDisplayReport.TabIndex = 1;
            this.ButtonDisplayReport.Text = "Display Report";
            this.ButtonDisplayReport.UseVisualStyleBackColor = true;
            // 
            // ButtonDisplayTrend
            // 
            this.ButtonDisplayTrend.Location = new System.Drawing.Point(519, 19);
            this.ButtonDisplayTrend.Name = "ButtonDisplayTrend";
            this.ButtonDisplayTrend.Size = new System.Drawing.Size(92, 23);
            this.ButtonDisplayTrend.TabIndex = 2;
            this.ButtonDisplayTrend.Text = "Display Trend";
            this.ButtonDisplayTrend.UseVisualStyleBackColor = true;
            // 
            // CrystalReportViewer1
            // 
            this.CrystalReportViewer1.ActiveViewIndex = -1;
            this.CrystalReportViewer1.AutoScroll = true;
            this.CrystalReportViewer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.CrystalReportViewer1.DisplayGroupTree = false;
            this.CrystalReportViewer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.CrystalReportViewer1.Location = new System.Drawing.Point(0, 0);
            this.CrystalReportViewer1.Name = "CrystalReportViewer1";
            this.CrystalReportViewer1.SelectionFormula = "";
            this.CrystalReportViewer1.Size = new System.Drawing.Size(792, 508);
            this.CrystalReportViewer1.TabIndex = 0;
            this.CrystalReportViewer1.ViewTimeSelectionFormula = "";
            // 
            // FrmReport
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoScroll = true;
            this.ClientSize = new System.Drawing.Size(792, 566);
            this.Controls.Add(this.SplitContainer1);
            this.Name = "FrmReport";
            this.Text = "BioCommand Batch Reporting Tool";
            this.SplitContainer1.Panel1.ResumeLayout(false);
            this.SplitContainer1.Panel1.PerformLayout();
            this.SplitContainer1.Panel2.ResumeLayout(false);
            this.SplitContainer1.ResumeLayout(false);
            this.ResumeLayout(false);

        }

        internal virtual CrystalDecisions.Windows.Forms.CrystalReportViewer CrystalReportViewer1
        {
            get
            {
                return _CrystalReportViewer1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                CrystalDecisions.Windows.Forms.RefreshEventHandler CrystalReportViewer1_ReportRefreshEventHandler = new CrystalDecisions.Windows.Forms.RefreshEventHandler(CrystalReportViewer1_ReportRefresh);
                {
                    if (_CrystalReportViewer1 != null)
                    {
                        _CrystalReportViewer1.ReportRefresh -= CrystalReportViewer1_ReportRefreshEventHandler;
                    }

                    _CrystalReportViewer1 = value;
                    if (_CrystalReportViewer1 != null)
                    {
                        _CrystalReportViewer1.ReportRefresh += CrystalReportViewer1_ReportRefreshEventHandler;
                    }
                }
            }
        }
        private CrystalDecisions.Windows.Forms.CrystalReportViewer _CrystalReportViewer1;

        internal virtual CrystalReportDisplayPV CrystalReport11
        {
            get
            {
                return _CrystalReport11;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _CrystalReport11 = value;
            }
        }

        internal virtual System.Windows.Forms.Label LabelBatchName
        {
            get
            {
                return _LabelBatchName;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _LabelBatchName = value;
            }
        }

        internal virtual System.Windows.Forms.ComboBox ComboBoxBatchName
        {
            get
            {
                return _ComboBoxBatchName;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _ComboBoxBatchName = value;
            }
        }

        internal virtual System.Windows.Forms.SplitContainer SplitContainer1
        {
            get
            {
                return _SplitContainer1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _SplitContainer1 = value;
            }
        }

        internal virtual System.Windows.Forms.Button ButtonDisplayTrend
        {
            get
            {
                return _ButtonDisplayTrend;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler ButtonDisplayTrend_ClickEventHandler = new EventHandler(ButtonDisplayTrend_Click);
                {
                    if (_ButtonDisplayTrend != null)
                    {
                        _ButtonDisplayTrend.Click -= ButtonDisplayTrend_ClickEventHandler;
                    }

                    _ButtonDisplayTrend = value;
                    if (_ButtonDisplayTrend != null)
                    {
                        _ButtonDisplayTrend.Click += ButtonDisplayTrend_ClickEventHandler;
                    }
                }
            }
        }

        internal virtual CrystalReportMain CrystalReportMain1
        {
            get
            {
                return _CrystalReportMain1;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _CrystalReportMain1 = value;
            }
        }

        internal virtual System.Windows.Forms.Button ButtonDisplayReport
        {
            get
            {
                return _ButtonDisplayReport;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler ButtonDisplayReports_ClickEventHandler = new EventHandler(ButtonDisplayReports_Click);
                {
                    if (_ButtonDisplayReport != null)
                    {
                        _ButtonDisplayReport.Click -= ButtonDisplayReports_ClickEventHandler;
                    }

                    _ButtonDisplayReport = value;
                    if (_ButtonDisplayReport != null)
                    {
                        _ButtonDisplayReport.Click += ButtonDisplayReports_ClickEventHandler;
                    }
                }
            }
        }
        private System.Windows.Forms.Button _ButtonDisplayReport;
        private System.Windows.Forms.Label _LabelBatchName;
        private System.Windows.Forms.ComboBox _ComboBoxBatchName;
        private System.Windows.Forms.SplitContainer _SplitContainer1;
        private System.Windows.Forms.Button _ButtonDisplayTrend;
        private CrystalReportMain _CrystalReportMain1;
        private CrystalReportDisplayPV _CrystalReport11;
    }
}
