/*
 * Exposes CrAnalyseNc to the Crystal Reports cache via ICachedReport: the cache reads the three
 * settings below and calls CreateReport whenever it needs a new report instance.
 */
using System.ComponentModel;
using CrystalDecisions.ReportSource;
using CrystalDecisions.Shared;

namespace TableauDeBordOptimum
{
    [System.Drawing.ToolboxBitmap(typeof(global::CrystalDecisions.Shared.ExportOptions), "report.bmp")]
    public class CachedCrAnalyseNc : System.ComponentModel.Component, ICachedReport
    {
        public CachedCrAnalyseNc()
        {
        }

        // change 'True' to 'False' to turn off report caching
        [Browsable(false),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool IsCacheable
        {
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
            // Taken from the shared CachedReportConstants.DEFAULT_TIMEOUT; values assigned here
            // are discarded.
            get { return CachedReportConstants.DEFAULT_TIMEOUT; }
            set { ; }
        }

        public virtual CrystalDecisions.CrystalReports.Engine.ReportDocument CreateReport()
        {
            CrAnalyseNc rpt = new CrAnalyseNc();
            // Copies this component's Site to the report so both share one container.
            rpt.Site = this.Site;
            return rpt;
        }

        public virtual string GetCustomizedCacheKey(RequestContext request)
        {
            // The request is ignored and null is returned, so no customised key is supplied.
            string key = null;
            return key;
        }
    }


}
