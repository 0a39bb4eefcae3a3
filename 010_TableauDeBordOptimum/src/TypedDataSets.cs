// Typed DataSets of the dashboard: one table per query the reports are given, the main table first
// (GestionDb.Remplissage fills Tables[0]); columns are the aliases of the queries in FrmAnalyse.2.cs.
namespace TableauDeBordOptimum
{
    public partial class dsChiffreDaffaire : global::System.Data.DataSet
    {
        public dsChiffreDaffaire()
        {
            this.DataSetName = "dsChiffreDaffaire";
            base.Tables.Add(new ChiffreDaffaireDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public ChiffreDaffaireDataTable ChiffreDaffaire => (ChiffreDaffaireDataTable)base.Tables["ChiffreDaffaire"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class ChiffreDaffaireDataTable : global::System.Data.DataTable
        {
            public ChiffreDaffaireDataTable()
            {
                this.TableName = "ChiffreDaffaire";
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Objectif", typeof(double));
                this.Columns.Add("CAAnt", typeof(double));
                this.Columns.Add("Reste", typeof(double));
            }

            internal ChiffreDaffaireDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsChiffreDaffaireVendeur : global::System.Data.DataSet
    {
        public dsChiffreDaffaireVendeur()
        {
            this.DataSetName = "dsChiffreDaffaireVendeur";
            base.Tables.Add(new VendeurDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public VendeurDataTable Vendeur => (VendeurDataTable)base.Tables["Vendeur"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class VendeurDataTable : global::System.Data.DataTable
        {
            public VendeurDataTable()
            {
                this.TableName = "Vendeur";
                this.Columns.Add("Vendeur", typeof(string));
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Remise Commercial", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("CaRemise", typeof(double));
                this.Columns.Add("CaDif", typeof(double));
                this.Columns.Add("% Remise", typeof(double));
            }

            internal VendeurDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsChiffreDaffaireConseiller : global::System.Data.DataSet
    {
        public dsChiffreDaffaireConseiller()
        {
            this.DataSetName = "dsChiffreDaffaireConseiller";
            base.Tables.Add(new ConseillerDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public ConseillerDataTable Conseiller => (ConseillerDataTable)base.Tables["Conseiller"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class ConseillerDataTable : global::System.Data.DataTable
        {
            public ConseillerDataTable()
            {
                this.TableName = "Conseiller";
                this.Columns.Add("Conseiller", typeof(string));
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Remise Commercial", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("CaRemise", typeof(double));
                this.Columns.Add("CaDif", typeof(double));
                this.Columns.Add("% Remise", typeof(double));
            }

            internal ConseillerDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsChiffreDaffaireVendeurProduit : global::System.Data.DataSet
    {
        public dsChiffreDaffaireVendeurProduit()
        {
            this.DataSetName = "dsChiffreDaffaireVendeurProduit";
            base.Tables.Add(new VendeurProduitDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public VendeurProduitDataTable VendeurProduit => (VendeurProduitDataTable)base.Tables["VendeurProduit"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class VendeurProduitDataTable : global::System.Data.DataTable
        {
            public VendeurProduitDataTable()
            {
                this.TableName = "VendeurProduit";
                this.Columns.Add("Vendeur", typeof(string));
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Remise", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("CaRemise", typeof(double));
                this.Columns.Add("CaDif", typeof(double));
                this.Columns.Add("% Remise", typeof(double));
                this.Columns.Add("Produit", typeof(string));
            }

            internal VendeurProduitDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsChiffreDaffaireConseillerProduit : global::System.Data.DataSet
    {
        public dsChiffreDaffaireConseillerProduit()
        {
            this.DataSetName = "dsChiffreDaffaireConseillerProduit";
            base.Tables.Add(new ConseillerProduitDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public ConseillerProduitDataTable ConseillerProduit => (ConseillerProduitDataTable)base.Tables["ConseillerProduit"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class ConseillerProduitDataTable : global::System.Data.DataTable
        {
            public ConseillerProduitDataTable()
            {
                this.TableName = "ConseillerProduit";
                this.Columns.Add("Conseiller", typeof(string));
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Remise", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("CaRemise", typeof(double));
                this.Columns.Add("CaDif", typeof(double));
                this.Columns.Add("% Remise", typeof(double));
                this.Columns.Add("Produit", typeof(string));
            }

            internal ConseillerProduitDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsChiffreDaffaireProduit : global::System.Data.DataSet
    {
        public dsChiffreDaffaireProduit()
        {
            this.DataSetName = "dsChiffreDaffaireProduit";
            base.Tables.Add(new ProduitDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public ProduitDataTable Produit => (ProduitDataTable)base.Tables["Produit"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class ProduitDataTable : global::System.Data.DataTable
        {
            public ProduitDataTable()
            {
                this.TableName = "Produit";
                this.Columns.Add("Produit", typeof(string));
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Pourcent", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
            }

            internal ProduitDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsChiffreDaffaireLL : global::System.Data.DataSet
    {
        public dsChiffreDaffaireLL()
        {
            this.DataSetName = "dsChiffreDaffaireLL";
            base.Tables.Add(new LunetteLentilleDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public LunetteLentilleDataTable LunetteLentille => (LunetteLentilleDataTable)base.Tables["LunetteLentille"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class LunetteLentilleDataTable : global::System.Data.DataTable
        {
            public LunetteLentilleDataTable()
            {
                this.TableName = "LunetteLentille";
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Type_Dossier", typeof(string));
                this.Columns.Add("T_D", typeof(string));
                this.Columns.Add("CompteDeType_Dossier", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
            }

            internal LunetteLentilleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsChiffreDaffaireProvenance : global::System.Data.DataSet
    {
        public dsChiffreDaffaireProvenance()
        {
            this.DataSetName = "dsChiffreDaffaireProvenance";
            base.Tables.Add(new ProvenanceDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public ProvenanceDataTable Provenance => (ProvenanceDataTable)base.Tables["Provenance"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class ProvenanceDataTable : global::System.Data.DataTable
        {
            public ProvenanceDataTable()
            {
                this.TableName = "Provenance";
                this.Columns.Add("PrixTTC", typeof(double));
                this.Columns.Add("Libellé", typeof(string));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("Nombre", typeof(double));
            }

            internal ProvenanceDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsAnalyseMarque : global::System.Data.DataSet
    {
        public dsAnalyseMarque()
        {
            this.DataSetName = "dsAnalyseMarque";
            base.Tables.Add(new MarquesDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public MarquesDataTable Marques => (MarquesDataTable)base.Tables["Marques"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class MarquesDataTable : global::System.Data.DataTable
        {
            public MarquesDataTable()
            {
                this.TableName = "Marques";
                this.Columns.Add("Marque", typeof(string));
                this.Columns.Add("TotalTTC", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("Quantité", typeof(double));
            }

            internal MarquesDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsAnalyseMutuelle : global::System.Data.DataSet
    {
        public dsAnalyseMutuelle()
        {
            this.DataSetName = "dsAnalyseMutuelle";
            base.Tables.Add(new MutuelleDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public MutuelleDataTable Mutuelle => (MutuelleDataTable)base.Tables["Mutuelle"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class MutuelleDataTable : global::System.Data.DataTable
        {
            public MutuelleDataTable()
            {
                this.TableName = "Mutuelle";
                this.Columns.Add("Mutuelle", typeof(string));
                this.Columns.Add("PrixTTC", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("Quantité", typeof(double));
            }

            internal MutuelleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsAnalyseFournisseur : global::System.Data.DataSet
    {
        public dsAnalyseFournisseur()
        {
            this.DataSetName = "dsAnalyseFournisseur";
            base.Tables.Add(new AnalyseFournisseurDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public AnalyseFournisseurDataTable AnalyseFournisseur => (AnalyseFournisseurDataTable)base.Tables["AnalyseFournisseur"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class AnalyseFournisseurDataTable : global::System.Data.DataTable
        {
            public AnalyseFournisseurDataTable()
            {
                this.TableName = "AnalyseFournisseur";
                this.Columns.Add("Fournisseur", typeof(string));
                this.Columns.Add("TotalTTC", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("Quantité", typeof(double));
            }

            internal AnalyseFournisseurDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsAnalyseClientele : global::System.Data.DataSet
    {
        public dsAnalyseClientele()
        {
            this.DataSetName = "dsAnalyseClientele";
            base.Tables.Add(new ClienteleDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public ClienteleDataTable Clientele => (ClienteleDataTable)base.Tables["Clientele"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class ClienteleDataTable : global::System.Data.DataTable
        {
            public ClienteleDataTable()
            {
                this.TableName = "Clientele";
                this.Columns.Add("Civilite", typeof(string));
                this.Columns.Add("Total", typeof(double));
            }

            internal ClienteleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsAnalyseTranche : global::System.Data.DataSet
    {
        public dsAnalyseTranche()
        {
            this.DataSetName = "dsAnalyseTranche";
            base.Tables.Add(new TrancheGlobaleDataTable());
            base.Tables.Add(new TranchePeriodeDataTable());
            base.Tables.Add(new TranchePeriodeLentilleDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public TrancheGlobaleDataTable TrancheGlobale => (TrancheGlobaleDataTable)base.Tables["TrancheGlobale"];
        public TranchePeriodeDataTable TranchePeriode => (TranchePeriodeDataTable)base.Tables["TranchePeriode"];
        public TranchePeriodeLentilleDataTable TranchePeriodeLentille => (TranchePeriodeLentilleDataTable)base.Tables["TranchePeriodeLentille"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class TrancheGlobaleDataTable : global::System.Data.DataTable
        {
            public TrancheGlobaleDataTable()
            {
                this.TableName = "TrancheGlobale";
                this.Columns.Add("nbClient", typeof(double));
                this.Columns.Add("moins de 3 ans", typeof(double));
                this.Columns.Add("de 3 à 8 ans", typeof(double));
                this.Columns.Add("de 9 à 12 ans", typeof(double));
                this.Columns.Add("de 13 à 16 ans", typeof(double));
                this.Columns.Add("de 17 à 35 ans", typeof(double));
                this.Columns.Add("de 36 à 55 ans", typeof(double));
                this.Columns.Add("plus de 55 ans", typeof(double));
            }

            internal TrancheGlobaleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class TranchePeriodeDataTable : global::System.Data.DataTable
        {
            public TranchePeriodeDataTable()
            {
                this.TableName = "TranchePeriode";
                this.Columns.Add("nbClient", typeof(double));
                this.Columns.Add("moins de 3 ans", typeof(double));
                this.Columns.Add("de 3 à 8 ans", typeof(double));
                this.Columns.Add("de 9 à 12 ans", typeof(double));
                this.Columns.Add("de 13 à 16 ans", typeof(double));
                this.Columns.Add("de 17 à 35 ans", typeof(double));
                this.Columns.Add("de 36 à 55 ans", typeof(double));
                this.Columns.Add("plus de 55 ans", typeof(double));
            }

            internal TranchePeriodeDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class TranchePeriodeLentilleDataTable : global::System.Data.DataTable
        {
            public TranchePeriodeLentilleDataTable()
            {
                this.TableName = "TranchePeriodeLentille";
                this.Columns.Add("nbClient", typeof(double));
                this.Columns.Add("moins de 3 ans", typeof(double));
                this.Columns.Add("de 3 à 8 ans", typeof(double));
                this.Columns.Add("de 9 à 12 ans", typeof(double));
                this.Columns.Add("de 13 à 16 ans", typeof(double));
                this.Columns.Add("de 17 à 35 ans", typeof(double));
                this.Columns.Add("de 36 à 55 ans", typeof(double));
                this.Columns.Add("plus de 55 ans", typeof(double));
            }

            internal TranchePeriodeLentilleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsAnalyseNc : global::System.Data.DataSet
    {
        public dsAnalyseNc()
        {
            this.DataSetName = "dsAnalyseNc";
            base.Tables.Add(new DonneesDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public DonneesDataTable Donnees => (DonneesDataTable)base.Tables["Donnees"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class DonneesDataTable : global::System.Data.DataTable
        {
            public DonneesDataTable()
            {
                this.TableName = "Donnees";
                this.Columns.Add("Lunette", typeof(double));
                this.Columns.Add("Lentille", typeof(double));
            }

            internal DonneesDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsDevis : global::System.Data.DataSet
    {
        public dsDevis()
        {
            this.DataSetName = "dsDevis";
            base.Tables.Add(new DevisLunetteDataTable());
            base.Tables.Add(new DevisDetailDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public DevisLunetteDataTable DevisLunette => (DevisLunetteDataTable)base.Tables["DevisLunette"];
        public DevisDetailDataTable DevisDetail => (DevisDetailDataTable)base.Tables["DevisDetail"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class DevisLunetteDataTable : global::System.Data.DataTable
        {
            public DevisLunetteDataTable()
            {
                this.TableName = "DevisLunette";
                this.Columns.Add("QteTotal", typeof(double));
                this.Columns.Add("Valide", typeof(double));
                this.Columns.Add("PourcentageValide", typeof(double));
            }

            internal DevisLunetteDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DevisDetailDataTable : global::System.Data.DataTable
        {
            public DevisDetailDataTable()
            {
                this.TableName = "DevisDetail";
                this.Columns.Add("Type", typeof(string));
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Valide", typeof(double));
                this.Columns.Add("PourcentageValide", typeof(double));
            }

            internal DevisDetailDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsDll : global::System.Data.DataSet
    {
        public dsDll()
        {
            this.DataSetName = "dsDll";
            base.Tables.Add(new LunetteDataTable());
            base.Tables.Add(new CompletDataTable());
            base.Tables.Add(new PlusCentDataTable());
            base.Tables.Add(new DetailMontureDataTable());
            base.Tables.Add(new LentilleDataTable());
            base.Tables.Add(new OffreCoDataTable());
            base.Tables.Add(new TypeEquipementDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public LunetteDataTable Lunette => (LunetteDataTable)base.Tables["Lunette"];
        public CompletDataTable Complet => (CompletDataTable)base.Tables["Complet"];
        public PlusCentDataTable PlusCent => (PlusCentDataTable)base.Tables["PlusCent"];
        public DetailMontureDataTable DetailMonture => (DetailMontureDataTable)base.Tables["DetailMonture"];
        public LentilleDataTable Lentille => (LentilleDataTable)base.Tables["Lentille"];
        public OffreCoDataTable OffreCo => (OffreCoDataTable)base.Tables["OffreCo"];
        public TypeEquipementDataTable TypeEquipement => (TypeEquipementDataTable)base.Tables["TypeEquipement"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class LunetteDataTable : global::System.Data.DataTable
        {
            public LunetteDataTable()
            {
                this.TableName = "Lunette";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal LunetteDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CompletDataTable : global::System.Data.DataTable
        {
            public CompletDataTable()
            {
                this.TableName = "Complet";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal CompletDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class PlusCentDataTable : global::System.Data.DataTable
        {
            public PlusCentDataTable()
            {
                this.TableName = "PlusCent";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal PlusCentDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DetailMontureDataTable : global::System.Data.DataTable
        {
            public DetailMontureDataTable()
            {
                this.TableName = "DetailMonture";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Px", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal DetailMontureDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class LentilleDataTable : global::System.Data.DataTable
        {
            public LentilleDataTable()
            {
                this.TableName = "Lentille";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal LentilleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class OffreCoDataTable : global::System.Data.DataTable
        {
            public OffreCoDataTable()
            {
                this.TableName = "OffreCo";
                this.Columns.Add("Nb", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal OffreCoDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class TypeEquipementDataTable : global::System.Data.DataTable
        {
            public TypeEquipementDataTable()
            {
                this.TableName = "TypeEquipement";
                this.Columns.Add("TypEquip", typeof(string));
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("TotalTTC", typeof(double));
                this.Columns.Add("MoyenneDeTotal_Ca", typeof(double));
            }

            internal TypeEquipementDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }

    public partial class dsAnalysePrescripteur : global::System.Data.DataSet
    {
        public dsAnalysePrescripteur()
        {
            this.DataSetName = "dsAnalysePrescripteur";
            base.Tables.Add(new PrescripteurLunDataTable());
            base.Tables.Add(new PrescripteurLenDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public PrescripteurLunDataTable PrescripteurLun => (PrescripteurLunDataTable)base.Tables["PrescripteurLun"];
        public PrescripteurLenDataTable PrescripteurLen => (PrescripteurLenDataTable)base.Tables["PrescripteurLen"];
        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class PrescripteurLunDataTable : global::System.Data.DataTable
        {
            public PrescripteurLunDataTable()
            {
                this.TableName = "PrescripteurLun";
                this.Columns.Add("nb", typeof(double));
                this.Columns.Add("Prescripteur", typeof(string));
                this.Columns.Add("CA", typeof(double));
            }

            internal PrescripteurLunDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class PrescripteurLenDataTable : global::System.Data.DataTable
        {
            public PrescripteurLenDataTable()
            {
                this.TableName = "PrescripteurLen";
                this.Columns.Add("nb", typeof(double));
                this.Columns.Add("Prescripteur", typeof(string));
                this.Columns.Add("CA", typeof(double));
            }

            internal PrescripteurLenDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }

            internal DateDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }

            internal NomEntrepriseDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse1DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }

            internal Adresse2DataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }

            internal CodePostalDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }
}
