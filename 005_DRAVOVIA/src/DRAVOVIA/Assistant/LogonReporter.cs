using DRAVOVIA.Logon.Data;
using System;
using System.Text;
using System.Windows.Forms;

namespace DRAVOVIA.Assistant
{
    /// <summary>
    /// Tells the user what happened to an order: the answer of the Logon service, errors and
    /// notices, each in a message box. FrmShowInformation calls it on its own thread.
    /// </summary>
    internal sealed class LogonReporter
    {
        private const string Caption = "Logon";

        /// <summary>
        /// Shows the items of the service answer (reference, order id, status or error) unless the
        /// call is silent; loginName, when given, is named in the caption.
        /// </summary>
        internal void InformationUpdate(b2bOpticInfo opticInfo, bool isSilent, string loginName)
        {
            if (isSilent || opticInfo == null || opticInfo.items == null)
            {
                return;
            }
            StringBuilder text = new StringBuilder();
            bool hasError = false;
            foreach (b2bOpticInfoItem item in opticInfo.items)
            {
                if (!string.IsNullOrEmpty(item.referenceNo))
                {
                    text.AppendLine("referenceNo : " + item.referenceNo);
                }
                if (item.Items == null || item.ItemsElementName == null)
                {
                    continue;
                }
                for (int i = 0; i < item.Items.Length && i < item.ItemsElementName.Length; i++)
                {
                    hasError |= item.ItemsElementName[i] == ItemsChoiceType2.errorCode;
                    text.AppendLine(item.ItemsElementName[i] + " : " + item.Items[i]);
                }
            }
            MessageBox.Show(text.ToString(), string.IsNullOrEmpty(loginName) ? Caption : Caption + " - " + loginName, MessageBoxButtons.OK, hasError ? MessageBoxIcon.Error : MessageBoxIcon.Information);
        }

        internal void ReportException(Exception ex)
        {
            MessageBox.Show(ex.Message, Caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        internal void ReportError(string message)
        {
            MessageBox.Show(message, Caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>A coded answer of the service: the code and its text.</summary>
        internal void ReportCode(int code, string message)
        {
            MessageBox.Show(string.Format("{0} ({1})", message, code), Caption, MessageBoxButtons.OK, code == 0 ? MessageBoxIcon.Information : MessageBoxIcon.Warning);
        }

        internal void ReportInfo(string message)
        {
            MessageBox.Show(message, Caption, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
    }
}
