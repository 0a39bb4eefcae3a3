using CrystalDecisions.Shared;

namespace TableauDeBordOptimum
{
    /// <summary>
    /// Typed wrapper around the embedded CrChiffreDaffaireConseillerProduit.rpt report. Its section accessors
    /// index the layout by position.
    /// </summary>
    public class CrChiffreDaffaireConseillerProduit : global::CrystalDecisions.CrystalReports.Engine.ReportClass
    {
        public CrChiffreDaffaireConseillerProduit()
        {
        }

        public override string ResourceName
        {
            get
            {
                // Must match the embedded report file's name.
                return "CrChiffreDaffaireConseillerProduit.rpt";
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
                // Fixed value; the setter ignores assignments.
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
                // Manifest name, which depends on the root namespace and the file name.
                return "TableauDeBordOptimum.CrChiffreDaffaireConseillerProduit.rpt";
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
                // Positional access: the report must keep at least five sections, in this order.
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
                return ((CrystalDecisions.CrystalReports.Engine.ReportDocument)(this)).ReportDefinition.Sections[4];
            }
        }
    }
}
