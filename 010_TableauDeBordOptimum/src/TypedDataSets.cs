// Typed DataSets of the dashboard: one table per query the reports are given, the main table first
// (GestionDb.Remplissage fills Tables[0]); columns are the aliases of the queries in FrmAnalyse.Requetes.cs.
namespace TableauDeBordOptimum
{
    // The header tables every report shows (period, company name, the two address lines, postcode),
    // written once here and added by each DataSet after its own tables.
    public abstract partial class DataSetEnTete : global::System.Data.DataSet
    {
        protected void AjouterEnTete()
        {
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
        }

        public DateDataTable Date => (DateDataTable)base.Tables["Date"];
        public NomEntrepriseDataTable NomEntreprise => (NomEntrepriseDataTable)base.Tables["NomEntreprise"];
        public Adresse1DataTable Adresse1 => (Adresse1DataTable)base.Tables["Adresse1"];
        public Adresse2DataTable Adresse2 => (Adresse2DataTable)base.Tables["Adresse2"];
        public CodePostalDataTable CodePostal => (CodePostalDataTable)base.Tables["CodePostal"];

        public partial class DateDataTable : global::System.Data.DataTable
        {
            public DateDataTable()
            {
                this.TableName = "Date";
                this.Columns.Add("debut", typeof(System.DateTime));
                this.Columns.Add("fin", typeof(System.DateTime));
            }
        }

        public partial class NomEntrepriseDataTable : global::System.Data.DataTable
        {
            public NomEntrepriseDataTable()
            {
                this.TableName = "NomEntreprise";
                this.Columns.Add("val", typeof(string));
            }
        }

        public partial class Adresse1DataTable : global::System.Data.DataTable
        {
            public Adresse1DataTable()
            {
                this.TableName = "Adresse1";
                this.Columns.Add("val", typeof(string));
            }
        }

        public partial class Adresse2DataTable : global::System.Data.DataTable
        {
            public Adresse2DataTable()
            {
                this.TableName = "Adresse2";
                this.Columns.Add("val", typeof(string));
            }
        }

        public partial class CodePostalDataTable : global::System.Data.DataTable
        {
            public CodePostalDataTable()
            {
                this.TableName = "CodePostal";
                this.Columns.Add("val", typeof(string));
            }
        }
    }

    public partial class dsChiffreDaffaire : DataSetEnTete
    {
        public dsChiffreDaffaire()
        {
            this.DataSetName = "dsChiffreDaffaire";
            base.Tables.Add(new ChiffreDaffaireDataTable());
            this.AjouterEnTete();
        }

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
        }
    }

    public partial class dsChiffreDaffaireVendeur : DataSetEnTete
    {
        public dsChiffreDaffaireVendeur()
        {
            this.DataSetName = "dsChiffreDaffaireVendeur";
            base.Tables.Add(new VendeurDataTable());
            this.AjouterEnTete();
        }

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
        }
    }

    public partial class dsChiffreDaffaireConseiller : DataSetEnTete
    {
        public dsChiffreDaffaireConseiller()
        {
            this.DataSetName = "dsChiffreDaffaireConseiller";
            base.Tables.Add(new ConseillerDataTable());
            this.AjouterEnTete();
        }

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
        }
    }

    public partial class dsChiffreDaffaireVendeurProduit : DataSetEnTete
    {
        public dsChiffreDaffaireVendeurProduit()
        {
            this.DataSetName = "dsChiffreDaffaireVendeurProduit";
            base.Tables.Add(new VendeurProduitDataTable());
            this.AjouterEnTete();
        }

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
        }
    }

    public partial class dsChiffreDaffaireConseillerProduit : DataSetEnTete
    {
        public dsChiffreDaffaireConseillerProduit()
        {
            this.DataSetName = "dsChiffreDaffaireConseillerProduit";
            base.Tables.Add(new ConseillerProduitDataTable());
            this.AjouterEnTete();
        }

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
        }
    }

    public partial class dsChiffreDaffaireProduit : DataSetEnTete
    {
        public dsChiffreDaffaireProduit()
        {
            this.DataSetName = "dsChiffreDaffaireProduit";
            base.Tables.Add(new ProduitDataTable());
            this.AjouterEnTete();
        }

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
        }
    }

    public partial class dsChiffreDaffaireLL : DataSetEnTete
    {
        public dsChiffreDaffaireLL()
        {
            this.DataSetName = "dsChiffreDaffaireLL";
            base.Tables.Add(new LunetteLentilleDataTable());
            this.AjouterEnTete();
        }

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
        }
    }

    public partial class dsChiffreDaffaireProvenance : DataSetEnTete
    {
        public dsChiffreDaffaireProvenance()
        {
            this.DataSetName = "dsChiffreDaffaireProvenance";
            base.Tables.Add(new ProvenanceDataTable());
            this.AjouterEnTete();
        }

        public ProvenanceDataTable Provenance => (ProvenanceDataTable)base.Tables["Provenance"];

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
        }
    }

    public partial class dsAnalyseMarque : DataSetEnTete
    {
        public dsAnalyseMarque()
        {
            this.DataSetName = "dsAnalyseMarque";
            base.Tables.Add(new MarquesDataTable());
            this.AjouterEnTete();
        }

        public MarquesDataTable Marques => (MarquesDataTable)base.Tables["Marques"];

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
        }
    }

    public partial class dsAnalyseMutuelle : DataSetEnTete
    {
        public dsAnalyseMutuelle()
        {
            this.DataSetName = "dsAnalyseMutuelle";
            base.Tables.Add(new MutuelleDataTable());
            this.AjouterEnTete();
        }

        public MutuelleDataTable Mutuelle => (MutuelleDataTable)base.Tables["Mutuelle"];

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
        }
    }

    public partial class dsAnalyseFournisseur : DataSetEnTete
    {
        public dsAnalyseFournisseur()
        {
            this.DataSetName = "dsAnalyseFournisseur";
            base.Tables.Add(new AnalyseFournisseurDataTable());
            this.AjouterEnTete();
        }

        public AnalyseFournisseurDataTable AnalyseFournisseur => (AnalyseFournisseurDataTable)base.Tables["AnalyseFournisseur"];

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
        }
    }

    public partial class dsAnalyseClientele : DataSetEnTete
    {
        public dsAnalyseClientele()
        {
            this.DataSetName = "dsAnalyseClientele";
            base.Tables.Add(new ClienteleDataTable());
            this.AjouterEnTete();
        }

        public partial class ClienteleDataTable : global::System.Data.DataTable
        {
            public ClienteleDataTable()
            {
                this.TableName = "Clientele";
                this.Columns.Add("Civilite", typeof(string));
                this.Columns.Add("Total", typeof(double));
            }
        }
    }

    public partial class dsAnalyseTranche : DataSetEnTete
    {
        public dsAnalyseTranche()
        {
            this.DataSetName = "dsAnalyseTranche";
            base.Tables.Add(new TrancheGlobaleDataTable());
            base.Tables.Add(new TranchePeriodeDataTable());
            base.Tables.Add(new TranchePeriodeLentilleDataTable());
            this.AjouterEnTete();
        }

        public TrancheGlobaleDataTable TrancheGlobale => (TrancheGlobaleDataTable)base.Tables["TrancheGlobale"];
        public TranchePeriodeDataTable TranchePeriode => (TranchePeriodeDataTable)base.Tables["TranchePeriode"];
        public TranchePeriodeLentilleDataTable TranchePeriodeLentille => (TranchePeriodeLentilleDataTable)base.Tables["TranchePeriodeLentille"];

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
        }
    }

    public partial class dsAnalyseNc : DataSetEnTete
    {
        public dsAnalyseNc()
        {
            this.DataSetName = "dsAnalyseNc";
            base.Tables.Add(new DonneesDataTable());
            this.AjouterEnTete();
        }

        public DonneesDataTable Donnees => (DonneesDataTable)base.Tables["Donnees"];

        public partial class DonneesDataTable : global::System.Data.DataTable
        {
            public DonneesDataTable()
            {
                this.TableName = "Donnees";
                this.Columns.Add("Lunette", typeof(double));
                this.Columns.Add("Lentille", typeof(double));
            }
        }
    }

    public partial class dsDevis : DataSetEnTete
    {
        public dsDevis()
        {
            this.DataSetName = "dsDevis";
            base.Tables.Add(new DevisLunetteDataTable());
            base.Tables.Add(new DevisDetailDataTable());
            this.AjouterEnTete();
        }

        public DevisLunetteDataTable DevisLunette => (DevisLunetteDataTable)base.Tables["DevisLunette"];
        public DevisDetailDataTable DevisDetail => (DevisDetailDataTable)base.Tables["DevisDetail"];

        public partial class DevisLunetteDataTable : global::System.Data.DataTable
        {
            public DevisLunetteDataTable()
            {
                this.TableName = "DevisLunette";
                this.Columns.Add("QteTotal", typeof(double));
                this.Columns.Add("Valide", typeof(double));
                this.Columns.Add("PourcentageValide", typeof(double));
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
        }
    }

    public partial class dsDll : DataSetEnTete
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
            this.AjouterEnTete();
        }

        public LunetteDataTable Lunette => (LunetteDataTable)base.Tables["Lunette"];
        public CompletDataTable Complet => (CompletDataTable)base.Tables["Complet"];
        public PlusCentDataTable PlusCent => (PlusCentDataTable)base.Tables["PlusCent"];
        public DetailMontureDataTable DetailMonture => (DetailMontureDataTable)base.Tables["DetailMonture"];
        public LentilleDataTable Lentille => (LentilleDataTable)base.Tables["Lentille"];
        public OffreCoDataTable OffreCo => (OffreCoDataTable)base.Tables["OffreCo"];
        public TypeEquipementDataTable TypeEquipement => (TypeEquipementDataTable)base.Tables["TypeEquipement"];

        public partial class LunetteDataTable : global::System.Data.DataTable
        {
            public LunetteDataTable()
            {
                this.TableName = "Lunette";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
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
        }
    }

    public partial class dsAnalysePrescripteur : DataSetEnTete
    {
        public dsAnalysePrescripteur()
        {
            this.DataSetName = "dsAnalysePrescripteur";
            base.Tables.Add(new PrescripteurLunDataTable());
            base.Tables.Add(new PrescripteurLenDataTable());
            this.AjouterEnTete();
        }

        public PrescripteurLunDataTable PrescripteurLun => (PrescripteurLunDataTable)base.Tables["PrescripteurLun"];
        public PrescripteurLenDataTable PrescripteurLen => (PrescripteurLenDataTable)base.Tables["PrescripteurLen"];

        public partial class PrescripteurLunDataTable : global::System.Data.DataTable
        {
            public PrescripteurLunDataTable()
            {
                this.TableName = "PrescripteurLun";
                this.Columns.Add("nb", typeof(double));
                this.Columns.Add("Prescripteur", typeof(string));
                this.Columns.Add("CA", typeof(double));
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
        }
    }
}
