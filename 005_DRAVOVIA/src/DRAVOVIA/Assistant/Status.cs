namespace DRAVOVIA.Assistant
{
    /// <summary>
    /// Result of one assistant action. Logon.MapProperties copies it by property name into
    /// DRAVOVIA.LogonAssistant.Status, so both classes hold the same properties and types.
    /// </summary>
    public class Status
    {
        /// <summary>Outcome of the action; the numbers are the ones the host reads back.</summary>
        public enum StatusState
        {
            Ok = 0,
            Abandon = 1,
            Error = 2
        }

        public Status()
        {
            this.State = StatusState.Ok;
            this.Error = string.Empty;
            this.Oma = string.Empty;
            this.ZenlelioHtml = string.Empty;
            this.ZenlelioPdf = string.Empty;
        }

        public StatusState State { get; set; }

        /// <summary>The b2bOpticInfo (or other b2bOptic object) the action produced.</summary>
        public object Xml { get; set; }

        public string Error { get; set; }

        public int ErrorNumber { get; set; }

        public string Oma { get; set; }

        public string ZenlelioHtml { get; set; }

        /// <summary>The order document as a base64 PDF.</summary>
        public string ZenlelioPdf { get; set; }
    }
}
