/*
 * Typed Crystal report class for the CrAnalyseClientele.rpt layout: the ReportClass base locates
 * the embedded layout through the resource names returned below, and Section1 to Section5 give
 * named access to the first five sections of its definition. CachedCrAnalyseClientele creates
 * instances of it for the report cache, copying its own Site onto each.
 */
using CrystalDecisions.Shared;

namespace TableauDeBordOptimum
{
    public class CrAnalyseClientele : global::CrystalDecisions.CrystalReports.Engine.ReportClass
    {
        /// <summary>
        /// Does no setup of its own; all loading is left to the ReportClass base.
        /// </summary>
        public CrAnalyseClientele()
        {
        }

        public override string ResourceName
        {
            get
            {
                // Bare file name of the layout; the empty setter ignores writes, so it cannot be
                // redirected at run time.
                return "CrAnalyseClientele.rpt";
            }
            set
            {
                // Impossible de définir cette propriété.
            }
        }

        public override bool NewGenerator
        {
            get
            {
                // Always true; assigned values are discarded.
                return true;
            }
            set
            {
                // Impossible de définir cette propriété.
            }
        }

        public override string FullResourceName
        {
            get
            {
                // The namespace TableauDeBordOptimum followed by ResourceName; renaming the .rpt
                // or the namespace means updating both strings together.
                return "TableauDeBordOptimum.CrAnalyseClientele.rpt";
            }
            set
            {
                // Impossible de définir cette propriété.
            }
        }

        [System.ComponentModel.DesignerSerializationVisibility(
             System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section1
        {
            get
            {
                // The cast is an upcast, as ReportClass derives from ReportDocument, so it always
                // succeeds; Sections is zero-based, hence index 0 for Section1.
                return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[0];
            }
        }

        [System.ComponentModel.DesignerSerializationVisibility(
             System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section2
        {
            get
            {
                return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[1];
            }
        }

        [System.ComponentModel.DesignerSerializationVisibility(
             System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section3
        {
            get
            {
                // Nothing is stored: each getter reads ReportDefinition afresh on every access.
                return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[2];
            }
        }

        [System.ComponentModel.DesignerSerializationVisibility(
             System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section4
        {
            get
            {
                return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[3];
            }
        }

        [System.ComponentModel.DesignerSerializationVisibility(
             System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        [System.ComponentModel.Browsable(false)]
        public CrystalDecisions.CrystalReports.Engine.Section Section5
        {
            get
            {
                // Section5 maps to index 4, so the layout must have at least five sections for
                // this getter to return one.
                return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[4];
            }
        }
    }
}
