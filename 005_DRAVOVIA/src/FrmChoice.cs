using System;
using System.Drawing;
using System.Windows.Forms;
using DRAVOVIA.Assistant;

/// <summary>
/// Asks which ordering software to use when the SoftUse setting allows several (1 Logon, 2 Icom,
/// 4 EasyPlug, added together).
/// </summary>
internal sealed class FrmChoice : Form
{
    private readonly RadioButton rbLogon = new RadioButton();
    private readonly RadioButton rbIcom = new RadioButton();
    private readonly RadioButton rbEasyPlug = new RadioButton();
    private readonly Button btnOk = new Button();

    internal FrmChoice()
    {
        this.SelectedSoftWare = EnuSoft.None;
        this.Text = "Logon Assistant";
        this.FormBorderStyle = FormBorderStyle.FixedDialog;
        this.StartPosition = FormStartPosition.CenterScreen;
        this.MaximizeBox = false;
        this.MinimizeBox = false;
        this.ClientSize = new Size(220, 130);
        this.rbLogon.Text = "Logon";
        this.rbLogon.Location = new Point(20, 10);
        this.rbIcom.Text = "Icom";
        this.rbIcom.Location = new Point(20, 35);
        this.rbEasyPlug.Text = "EasyPlug";
        this.rbEasyPlug.Location = new Point(20, 60);
        this.btnOk.Text = "OK";
        this.btnOk.Location = new Point(70, 95);
        this.btnOk.DialogResult = DialogResult.OK;
        this.btnOk.Click += delegate (object sender, EventArgs e)
        {
            this.SelectedSoftWare = this.rbLogon.Checked ? EnuSoft.Logon : this.rbIcom.Checked ? EnuSoft.Icom : this.rbEasyPlug.Checked ? EnuSoft.EasyPlug : EnuSoft.None;
        };
        this.AcceptButton = this.btnOk;
        this.Controls.AddRange(new Control[] { this.rbLogon, this.rbIcom, this.rbEasyPlug, this.btnOk });
    }

    internal EnuSoft SelectedSoftWare { get; private set; }

    /// <summary>
    /// True when the setting names a single software, which is then selected without asking;
    /// otherwise only the allowed choices are offered and false is returned.
    /// </summary>
    internal bool ShowSoftWare(string softUse)
    {
        int flags;
        int.TryParse(softUse, out flags);
        this.rbLogon.Enabled = flags == 0 || (flags & 1) != 0;
        this.rbIcom.Enabled = flags == 0 || (flags & 2) != 0;
        this.rbEasyPlug.Enabled = flags == 0 || (flags & 4) != 0;
        switch (flags)
        {
            case 1:
                this.SelectedSoftWare = EnuSoft.Logon;
                return true;
            case 2:
                this.SelectedSoftWare = EnuSoft.Icom;
                return true;
            case 4:
                this.SelectedSoftWare = EnuSoft.EasyPlug;
                return true;
        }
        this.rbLogon.Checked = this.rbLogon.Enabled;
        return false;
    }
}
