/*
 * Strongly typed Crystal Reports classes for the client report embedded as ReportInfosClient.rpt.
 * ReportInfosClient finds the report through its resource names and exposes each report section by
 * position; Magasin exports it to PDF and prints it. CachedReportInfosClient implements
 * ICachedReport so that a caching host can create new instances of the same report.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.ReportSource;
using CrystalDecisions.Shared;

namespace PortabiliteRGPD
{
    public class ReportInfosClient : ReportClass
    {
        public ReportInfosClient()
        {
        }
        /// <summary>
        /// The setter discards values, so the report always resolves to this embedded resource
        /// name.
        /// </summary>
        public override string ResourceName
        {
            get
            {
                return "ReportInfosClient.rpt";
            }
            set
            {
                // do nothing
            }
        }

        /// <summary>
        /// Always true; any assignment is ignored.
        /// </summary>
        public override bool NewGenerator
        {
            get { return true; }
            set { }
        }

        /// <summary>
        /// Namespace-qualified name under which the .rpt file is looked up among the assembly's
        /// embedded resources; assignments are ignored.
        /// </summary>
        public override string FullResourceName
        {
            get
            {
                return "PortabiliteRGPD.ReportInfosClient.rpt";
            }
            set
            {
                // do nothing
            }
        }

        /// <summary>
        /// Sections are read by index in report order, 0 through 10 across these eleven accessors,
        /// so reordering sections in the .rpt changes which section each name returns.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section1 => this.ReportDefinition.Sections[0];

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section2 => this.ReportDefinition.Sections[1];

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section GroupHeaderSection3 => this.ReportDefinition.Sections[2];

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section GroupHeaderSection2 => this.ReportDefinition.Sections[3];

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section GroupHeaderSection1 => this.ReportDefinition.Sections[4];

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section3 => this.ReportDefinition.Sections[5];

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section GroupFooterSection1 => this.ReportDefinition.Sections[6];

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section GroupFooterSection2 => this.ReportDefinition.Sections[7];

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section GroupFooterSection3 => this.ReportDefinition.Sections[8];

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section4 => this.ReportDefinition.Sections[9];

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public Section Section5 => this.ReportDefinition.Sections[10];
    }


    /// <summary>
    /// Summary description for CachedReportInfosClient.
    /// </summary>
    [ToolboxBitmap(typeof(ExportOptions), "report.bmp")]
    public class CachedReportInfosClient : Component, ICachedReport
    {
        public CachedReportInfosClient()
        {
        }

        /// <summary>
        /// Always true, with an ignored setter, which lets a cache manager keep instances of this
        /// report.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(
            DesignerSerializationVisibility.Hidden)]
        public virtual bool IsCacheable
        {
            get { return true; }
            set { }
        }

        /// <summary>
        /// False, so cached instances do not share database logon information.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(
            DesignerSerializationVisibility.Hidden)]
        public virtual bool ShareDBLogonInfo
        {
            get { return false; }
            set { }
        }

        /// <summary>
        /// Uses the library's default cache timeout; assignments are ignored.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(
            DesignerSerializationVisibility.Hidden)]
        public virtual TimeSpan CacheTimeOut
        {
            get { return CachedReportConstants.DEFAULT_TIMEOUT; }
            set {}
        }

        /// <summary>
        /// Builds a new report on each call and hands over this component's Site, so the report
        /// sits in the same container.
        /// </summary>
        public virtual ReportDocument CreateReport()
        {
            ReportInfosClient rpt = new ReportInfosClient();
            rpt.Site = this.Site;
            return rpt;
        }

        public virtual string GetCustomizedCacheKey(RequestContext request)
        {
            // The default key is null, which means to use the
            // Cache Manager's logic for computing the cache key.
            return null;
        }
    }
}
