// Stand-in for the EasyPlug plug-in entry (the tracer program 005_DRAVOVIA hands an OMA order to).
// The real plug-in lets the user edit the order on its own screens; this stand-in takes the
// values as they are, reports success, and raises Finish before Start returns.
using System;
using DRAVOVIA.EasyTrace;
using DRAVOVIA.EasyTrace.Data;
using DRAVOVIA.EasyTrace.Interfaces;

namespace DRAVOVIA.EasyPlug
{
    public class EasyPlugEntry : IMain
    {
        private readonly string licenseKey;

        public EasyPlugEntry(string licenseKey)
        {
            this.licenseKey = licenseKey;
        }

        public event EventHandler<FinishEventArgs> Finish;

        void IMain.Start(Values values)
        {
            Status status = new Status();
            status.ErrorNumber = 0;
            EventHandler<FinishEventArgs> handler = this.Finish;
            if (handler != null)
            {
                handler(this, new FinishEventArgs(values, status));
            }
        }
    }
}
