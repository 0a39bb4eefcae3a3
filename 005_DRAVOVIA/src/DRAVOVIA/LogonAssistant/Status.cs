namespace DRAVOVIA.LogonAssistant
{
    /// <summary>
    /// Result returned by every Logon method, filled by name from DRAVOVIA.Assistant.Status.
    /// </summary>
    public class Status
    {
        /// <summary>Names the host compares State with: same numbers as Assistant.Status.StatusState.</summary>
        public enum StatusError
        {
            Success = 0,
            Canceled = 1,
            Incomplete = 2
        }

        public DRAVOVIA.Assistant.Status.StatusState State { get; set; }

        public object Xml { get; set; }

        public string Error { get; set; }

        public int ErrorNumber { get; set; }

        public string Oma { get; set; }

        public string ZenlelioHtml { get; set; }

        public string ZenlelioPdf { get; set; }
    }
}
