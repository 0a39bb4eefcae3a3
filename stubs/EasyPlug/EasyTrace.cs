// Stand-in for the EasyTrace library of the EasyPlug plug-in: the values (OMA text) exchanged with
// the plug-in, its status and the Finish event arguments, with the members 005_DRAVOVIA uses.
using System;

namespace DRAVOVIA.EasyTrace
{
    public class Status
    {
        /// <summary>0 when the plug-in ended without error.</summary>
        public int ErrorNumber { get; set; }

        public bool IsOk
        {
            get { return this.ErrorNumber == 0; }
        }
    }

    public class FinishEventArgs : EventArgs
    {
        public FinishEventArgs(Data.Values values, Status status)
        {
            this.Values = values;
            this.Status = status;
        }

        public Data.Values Values { get; private set; }

        public Status Status { get; private set; }
    }
}

namespace DRAVOVIA.EasyTrace.Data
{
    public class Values
    {
        public enum EnuType
        {
            String,
            File
        }

        private readonly string content;

        public Values(string content)
        {
            this.content = content ?? string.Empty;
        }

        public EnuType Type { get; set; }

        /// <summary>The OMA text the values hold.</summary>
        public string GetString
        {
            get { return this.content; }
        }
    }
}

namespace DRAVOVIA.EasyTrace.Interfaces
{
    public interface IMain
    {
        void Start(Data.Values values);
    }
}
