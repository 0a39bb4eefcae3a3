/*
 * Exposes CrAnalyseClientele to the Crystal Reports cache via ICachedReport: the cache reads the
 * three settings below and calls CreateReport whenever it needs a new report instance.
 */
using System.ComponentModel;
using CrystalDecisions.ReportSource;
using CrystalDecisions.Shared;

namespace TableauDeBordOptimum
{
    [System.Drawing.ToolboxBitmap(typeof(global::CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    public class CachedCrAnalyseClientele : System.ComponentModel.Component, ICachedReport
    {
        public CachedCrAnalyseClientele()
        {
        }

        // change 'True' to 'False' to turn off report caching
        [Browsable(false),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IsCacheable
        {
            // Fixed value; the empty setter drops whatever is assigned, so this can only change by
            // editing the getter.
            get { return true; }
            set { ; }
        }

        [Browsable(false),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShareDBLogonInfo
        {
            get { return false; }
            set { ; }
        }

        [Browsable(false),
         DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual System.TimeSpan CacheTimeOut
        {
            get { return CachedReportConstants.DEFAULT_TIMEOUT; }
            set { ; }
        }

        public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport()
        {
            CrAnalyseClientele rpt = new CrAnalyseClientele();
            // Gives the new report this component's Site, placing it in the same container.
            rpt.Site = this.Site;
            return rpt;
        }

        public virtual string GetCustomizedCacheKey(RequestContext request)
        {
            // The request is never read; every request gets null, so no customised key is
            // supplied.
            string key = null;
            return key;
        }
    }


}
