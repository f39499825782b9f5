using System;
using System.Data;
using System.Drawing;
using System.Windows.Forms;

namespace DataLog;

/// <summary>
/// The data log's settings: the time range to show (an end left unchecked means no upper bound,
/// kept as the 1/1/1753 null date), how times are shown, and which loops get a PV column.
/// OK writes them to the DataLogFrm it was given; Cancel leaves it as it was.
/// </summary>
public class SettingsFrm : Form
{
    public static readonly DateTime NullDate = new DateTime(1753, 1, 1);
    readonly DataLogFrm dataLog;
    readonly NbsEventLogger.NBSEventLogger errorLogger;
    readonly DateTimePicker dtpStart = new DateTimePicker();
    readonly DateTimePicker dtpEnd = new DateTimePicker();
    readonly ComboBox cmbTimeFormat = new ComboBox();
    readonly CheckedListBox lstLoops = new CheckedListBox();
    readonly Button btnOK = new Button();
    readonly Button btnCancel = new Button();

    public SettingsFrm(string database, DataLogFrm dataLogFrm, NbsEventLogger.NBSEventLogger errorLog)
    {
        dataLog = dataLogFrm;
        errorLogger = errorLog;
        Text = "Batch: " + database + " - DataLog Settings";
        FormBorderStyle = FormBorderStyle.FixedDialog;
        MaximizeBox = false;
        MinimizeBox = false;
        ShowInTaskbar = false;
        ClientSize = new Size(330, 330);
        AddLabel("Start time", 12);
        AddLabel("End time", 42);
        AddLabel("Time format", 72);
        AddLabel("Loops", 102);
        foreach (DateTimePicker picker in new[] { dtpStart, dtpEnd })
        {
            picker.Format = DateTimePickerFormat.Custom;
            picker.CustomFormat = "M/d/yyyy h:mm:ss tt";
            picker.Bounds = new Rectangle(100, picker == dtpStart ? 10 : 40, 218, 20);
            Controls.Add(picker);
        }
        dtpEnd.ShowCheckBox = true;
        cmbTimeFormat.DropDownStyle = ComboBoxStyle.DropDownList;
        cmbTimeFormat.Items.AddRange(new object[] { "Decimal hours", "HH:MM:SS", "Calendar time" });
        cmbTimeFormat.Bounds = new Rectangle(100, 70, 218, 21);
        lstLoops.CheckOnClick = true;
        lstLoops.Bounds = new Rectangle(100, 100, 218, 184);
        btnOK.Text = "OK";
        btnOK.Bounds = new Rectangle(162, 296, 75, 23);
        btnOK.Click += new EventHandler(btnOK_Click);
        btnCancel.Text = "Cancel";
        btnCancel.DialogResult = DialogResult.Cancel;
        btnCancel.Bounds = new Rectangle(243, 296, 75, 23);
        Controls.AddRange(new Control[] { cmbTimeFormat, lstLoops, btnOK, btnCancel });
        AcceptButton = btnOK;
        CancelButton = btnCancel;
        try
        {
            dtpStart.Value = dataLog.UserStartTime < NullDate ? DateTime.Now : dataLog.UserStartTime;
            dtpEnd.Checked = dataLog.UserEndTime > NullDate;
            dtpEnd.Value = dtpEnd.Checked ? dataLog.UserEndTime : DateTime.Now;
            cmbTimeFormat.SelectedIndex = (int)dataLog.timeFrmt;
            if (dataLog.OriginalLoopsDatatable == null)
            {
                dataLog.OriginalLoopsDatatable = new DataTable();
                new DbSetup.DatabaseSetup(errorLogger).GetDb(dataLog.OriginalLoopsDatatable, database, "Loops");
            }
            // Column 0 is the LoopID and column 3 the alias, as DataLogFrm.DisplayPV reads them.
            foreach (DataRow loop in dataLog.OriginalLoopsDatatable.Rows)
            {
                bool selected = dataLog.SelectedLoopsDatatable == null || dataLog.SelectedLoopsDatatable.Select("LoopID = " + loop[0]).Length > 0;
                lstLoops.Items.Add(loop[3].ToString(), selected);
            }
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "SettingsFrm.new - " + ex.ToString());
        }
    }

    void AddLabel(string text, int top)
    {
        Controls.Add(new Label { Text = text, Bounds = new Rectangle(12, top + 3, 85, 17) });
    }

    private void btnOK_Click(object sender, EventArgs e)
    {
        try
        {
            if (dtpEnd.Checked && dtpEnd.Value <= dtpStart.Value)
            {
                MessageBox.Show(this, "The end time must be later than the start time.", Text);
                return;
            }
            dataLog.UserStartTime = dtpStart.Value;
            dataLog.UserEndTime = dtpEnd.Checked ? dtpEnd.Value : NullDate;
            dataLog.timeFrmt = (DataLogFrm.TimeFormat)cmbTimeFormat.SelectedIndex;
            DataTable selectedLoops = dataLog.OriginalLoopsDatatable.Clone();
            for (int i = 0; i < lstLoops.Items.Count; i++)
            {
                if (lstLoops.GetItemChecked(i))
                    selectedLoops.ImportRow(dataLog.OriginalLoopsDatatable.Rows[i]);
            }
            dataLog.SelectedLoopsDatatable = selectedLoops;
            DialogResult = DialogResult.OK;
        }
        catch (Exception ex)
        {
            errorLogger.LogEvent(NbsEventLogger.NBSEventLogger.LogType.Error, NbsEventLogger.NBSEventLogger.LogTargets.Database, "SettingsFrm.btnOK_Click - " + ex.ToString());
        }
    }
}
