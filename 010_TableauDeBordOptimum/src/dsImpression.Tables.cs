// Rest of the typed DataSet dsImpression (dsImpression.Designer.cs holds its other part): its tables,
// the typed properties FrmImpression uses and the set-up that the designer part calls.
namespace TableauDeBordOptimum
{
    public partial class dsImpression
    {
        private global::System.Data.SchemaSerializationMode _schemaSerializationMode = global::System.Data.SchemaSerializationMode.IncludeSchema;

        private CaVendeurDataTable tableCaVendeur;
        private CaProduitDataTable tableCaProduit;
        private AnalyseCiviliteDataTable tableAnalyseCivilite;
        private AnalyseNcDataTable tableAnalyseNc;
        private DevisLunetteDataTable tableDevisLunette;
        private DevisDetailDataTable tableDevisDetail;
        private DossierLunetteDataTable tableDossierLunette;
        private DossierCompletDataTable tableDossierComplet;
        private DossierPlusCentDataTable tableDossierPlusCent;
        private DossierLentilleDataTable tableDossierLentille;
        private AnalyseMarquesDataTable tableAnalyseMarques;
        private AnalyseMutuelleDataTable tableAnalyseMutuelle;
        private AnalyseFournisseurDataTable tableAnalyseFournisseur;
        private CaConseillerDataTable tableCaConseiller;
        private AnalysePrescripteurLenDataTable tableAnalysePrescripteurLen;
        private AnalysePrescripteurLunDataTable tableAnalysePrescripteurLun;
        private CaLunetteLentilleDataTable tableCaLunetteLentille;
        private CaProvenanceDataTable tableCaProvenance;
        private TierPayantImpayeDataTable tableTierPayantImpaye;
        private TierPayantEnAttenteDataTable tableTierPayantEnAttente;
        private PrixMoyenLunDataTable tablePrixMoyenLun;
        private PrixMoyenLenDataTable tablePrixMoyenLen;
        private PrescripteurLunDataTable tablePrescripteurLun;
        private PrescripteurLenDataTable tablePrescripteurLen;
        private DossierTypeEquipementDataTable tableDossierTypeEquipement;
        private AnalyseTranchePeriodeLentilleDataTable tableAnalyseTranchePeriodeLentille;
        private AnalyseTranchePeriodeDataTable tableAnalyseTranchePeriode;
        private AnalyseTrancheGlobaleDataTable tableAnalyseTrancheGlobale;
        private DossierDetailMontureDataTable tableDossierDetailMonture;
        private DossierOffreCoDataTable tableDossierOffreCo;
        private DateDataTable tableDate;
        private CaGlobaleDataTable tableCaGlobale;
        private NomEntrepriseDataTable tableNomEntreprise;
        private Adresse1DataTable tableAdresse1;
        private Adresse2DataTable tableAdresse2;
        private CodePostalDataTable tableCodePostal;
        private CaVendeurProduitDataTable tableCaVendeurProduit;
        private CaConseillerProduitDataTable tableCaConseillerProduit;

        public dsImpression()
        {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        private void InitClass()
        {
            this.DataSetName = "dsImpression";
            base.Tables.Add(new CaVendeurDataTable());
            base.Tables.Add(new CaProduitDataTable());
            base.Tables.Add(new AnalyseCiviliteDataTable());
            base.Tables.Add(new AnalyseNcDataTable());
            base.Tables.Add(new DevisLunetteDataTable());
            base.Tables.Add(new DevisDetailDataTable());
            base.Tables.Add(new DossierLunetteDataTable());
            base.Tables.Add(new DossierCompletDataTable());
            base.Tables.Add(new DossierPlusCentDataTable());
            base.Tables.Add(new DossierLentilleDataTable());
            base.Tables.Add(new AnalyseMarquesDataTable());
            base.Tables.Add(new AnalyseMutuelleDataTable());
            base.Tables.Add(new AnalyseFournisseurDataTable());
            base.Tables.Add(new CaConseillerDataTable());
            base.Tables.Add(new AnalysePrescripteurLenDataTable());
            base.Tables.Add(new AnalysePrescripteurLunDataTable());
            base.Tables.Add(new CaLunetteLentilleDataTable());
            base.Tables.Add(new CaProvenanceDataTable());
            base.Tables.Add(new TierPayantImpayeDataTable());
            base.Tables.Add(new TierPayantEnAttenteDataTable());
            base.Tables.Add(new PrixMoyenLunDataTable());
            base.Tables.Add(new PrixMoyenLenDataTable());
            base.Tables.Add(new PrescripteurLunDataTable());
            base.Tables.Add(new PrescripteurLenDataTable());
            base.Tables.Add(new DossierTypeEquipementDataTable());
            base.Tables.Add(new AnalyseTranchePeriodeLentilleDataTable());
            base.Tables.Add(new AnalyseTranchePeriodeDataTable());
            base.Tables.Add(new AnalyseTrancheGlobaleDataTable());
            base.Tables.Add(new DossierDetailMontureDataTable());
            base.Tables.Add(new DossierOffreCoDataTable());
            base.Tables.Add(new DateDataTable());
            base.Tables.Add(new CaGlobaleDataTable());
            base.Tables.Add(new NomEntrepriseDataTable());
            base.Tables.Add(new Adresse1DataTable());
            base.Tables.Add(new Adresse2DataTable());
            base.Tables.Add(new CodePostalDataTable());
            base.Tables.Add(new CaVendeurProduitDataTable());
            base.Tables.Add(new CaConseillerProduitDataTable());
            this.InitVars();
        }

        public CaVendeurDataTable CaVendeur => this.tableCaVendeur;
        public CaProduitDataTable CaProduit => this.tableCaProduit;
        public AnalyseCiviliteDataTable AnalyseCivilite => this.tableAnalyseCivilite;
        public AnalyseNcDataTable AnalyseNc => this.tableAnalyseNc;
        public DevisLunetteDataTable DevisLunette => this.tableDevisLunette;
        public DevisDetailDataTable DevisDetail => this.tableDevisDetail;
        public DossierLunetteDataTable DossierLunette => this.tableDossierLunette;
        public DossierCompletDataTable DossierComplet => this.tableDossierComplet;
        public DossierPlusCentDataTable DossierPlusCent => this.tableDossierPlusCent;
        public DossierLentilleDataTable DossierLentille => this.tableDossierLentille;
        public AnalyseMarquesDataTable AnalyseMarques => this.tableAnalyseMarques;
        public AnalyseMutuelleDataTable AnalyseMutuelle => this.tableAnalyseMutuelle;
        public AnalyseFournisseurDataTable AnalyseFournisseur => this.tableAnalyseFournisseur;
        public CaConseillerDataTable CaConseiller => this.tableCaConseiller;
        public AnalysePrescripteurLenDataTable AnalysePrescripteurLen => this.tableAnalysePrescripteurLen;
        public AnalysePrescripteurLunDataTable AnalysePrescripteurLun => this.tableAnalysePrescripteurLun;
        public CaLunetteLentilleDataTable CaLunetteLentille => this.tableCaLunetteLentille;
        public CaProvenanceDataTable CaProvenance => this.tableCaProvenance;
        public TierPayantImpayeDataTable TierPayantImpaye => this.tableTierPayantImpaye;
        public TierPayantEnAttenteDataTable TierPayantEnAttente => this.tableTierPayantEnAttente;
        public PrixMoyenLunDataTable PrixMoyenLun => this.tablePrixMoyenLun;
        public PrixMoyenLenDataTable PrixMoyenLen => this.tablePrixMoyenLen;
        public PrescripteurLunDataTable PrescripteurLun => this.tablePrescripteurLun;
        public PrescripteurLenDataTable PrescripteurLen => this.tablePrescripteurLen;
        public DossierTypeEquipementDataTable DossierTypeEquipement => this.tableDossierTypeEquipement;
        public AnalyseTranchePeriodeLentilleDataTable AnalyseTranchePeriodeLentille => this.tableAnalyseTranchePeriodeLentille;
        public AnalyseTranchePeriodeDataTable AnalyseTranchePeriode => this.tableAnalyseTranchePeriode;
        public AnalyseTrancheGlobaleDataTable AnalyseTrancheGlobale => this.tableAnalyseTrancheGlobale;
        public DossierDetailMontureDataTable DossierDetailMonture => this.tableDossierDetailMonture;
        public DossierOffreCoDataTable DossierOffreCo => this.tableDossierOffreCo;
        public DateDataTable Date => this.tableDate;
        public CaGlobaleDataTable CaGlobale => this.tableCaGlobale;
        public NomEntrepriseDataTable NomEntreprise => this.tableNomEntreprise;

        public partial class CaVendeurDataTable : global::System.Data.DataTable
        {
            public CaVendeurDataTable()
            {
                this.TableName = "CaVendeur";
                this.Columns.Add("Vendeur", typeof(string));
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Remise Commercial", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("CaRemise", typeof(double));
                this.Columns.Add("CaDif", typeof(double));
                this.Columns.Add("% Remise", typeof(double));
            }

            internal CaVendeurDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CaProduitDataTable : global::System.Data.DataTable
        {
            public CaProduitDataTable()
            {
                this.TableName = "CaProduit";
                this.Columns.Add("Produit", typeof(string));
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Pourcent", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
            }

            internal CaProduitDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class AnalyseCiviliteDataTable : global::System.Data.DataTable
        {
            public AnalyseCiviliteDataTable()
            {
                this.TableName = "AnalyseCivilite";
                this.Columns.Add("Civilite", typeof(string));
                this.Columns.Add("Total", typeof(double));
            }

            internal AnalyseCiviliteDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class AnalyseNcDataTable : global::System.Data.DataTable
        {
            public AnalyseNcDataTable()
            {
                this.TableName = "AnalyseNc";
                this.Columns.Add("Lunette", typeof(double));
                this.Columns.Add("Lentille", typeof(double));
            }

            internal AnalyseNcDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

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

        public partial class DossierLunetteDataTable : global::System.Data.DataTable
        {
            public DossierLunetteDataTable()
            {
                this.TableName = "DossierLunette";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal DossierLunetteDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DossierCompletDataTable : global::System.Data.DataTable
        {
            public DossierCompletDataTable()
            {
                this.TableName = "DossierComplet";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal DossierCompletDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DossierPlusCentDataTable : global::System.Data.DataTable
        {
            public DossierPlusCentDataTable()
            {
                this.TableName = "DossierPlusCent";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal DossierPlusCentDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DossierLentilleDataTable : global::System.Data.DataTable
        {
            public DossierLentilleDataTable()
            {
                this.TableName = "DossierLentille";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal DossierLentilleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class AnalyseMarquesDataTable : global::System.Data.DataTable
        {
            public AnalyseMarquesDataTable()
            {
                this.TableName = "AnalyseMarques";
                this.Columns.Add("Marque", typeof(string));
                this.Columns.Add("TotalTTC", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("Quantité", typeof(double));
            }

            internal AnalyseMarquesDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class AnalyseMutuelleDataTable : global::System.Data.DataTable
        {
            public AnalyseMutuelleDataTable()
            {
                this.TableName = "AnalyseMutuelle";
                this.Columns.Add("Mutuelle", typeof(string));
                this.Columns.Add("PrixTTC", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("Quantité", typeof(double));
            }

            internal AnalyseMutuelleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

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

        public partial class CaConseillerDataTable : global::System.Data.DataTable
        {
            public CaConseillerDataTable()
            {
                this.TableName = "CaConseiller";
                this.Columns.Add("Conseiller", typeof(string));
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Remise Commercial", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("CaRemise", typeof(double));
                this.Columns.Add("CaDif", typeof(double));
                this.Columns.Add("% Remise", typeof(double));
            }

            internal CaConseillerDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class AnalysePrescripteurLenDataTable : global::System.Data.DataTable
        {
            public AnalysePrescripteurLenDataTable()
            {
                this.TableName = "AnalysePrescripteurLen";
                this.Columns.Add("nb", typeof(double));
                this.Columns.Add("Prescripteur", typeof(string));
                this.Columns.Add("CA", typeof(double));
            }

            internal AnalysePrescripteurLenDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class AnalysePrescripteurLunDataTable : global::System.Data.DataTable
        {
            public AnalysePrescripteurLunDataTable()
            {
                this.TableName = "AnalysePrescripteurLun";
                this.Columns.Add("nb", typeof(double));
                this.Columns.Add("Prescripteur", typeof(string));
                this.Columns.Add("CA", typeof(double));
            }

            internal AnalysePrescripteurLunDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CaLunetteLentilleDataTable : global::System.Data.DataTable
        {
            public CaLunetteLentilleDataTable()
            {
                this.TableName = "CaLunetteLentille";
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Type_Dossier", typeof(string));
                this.Columns.Add("T_D", typeof(string));
                this.Columns.Add("CompteDeType_Dossier", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
            }

            internal CaLunetteLentilleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CaProvenanceDataTable : global::System.Data.DataTable
        {
            public CaProvenanceDataTable()
            {
                this.TableName = "CaProvenance";
                this.Columns.Add("PrixTTC", typeof(double));
                this.Columns.Add("Libellé", typeof(string));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("Nombre", typeof(double));
            }

            internal CaProvenanceDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class TierPayantImpayeDataTable : global::System.Data.DataTable
        {
            public TierPayantImpayeDataTable()
            {
                this.TableName = "TierPayantImpaye";
                this.Columns.Add("Impaye", typeof(double));
            }

            internal TierPayantImpayeDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class TierPayantEnAttenteDataTable : global::System.Data.DataTable
        {
            public TierPayantEnAttenteDataTable()
            {
                this.TableName = "TierPayantEnAttente";
                this.Columns.Add("EnAttente", typeof(double));
            }

            internal TierPayantEnAttenteDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class PrixMoyenLunDataTable : global::System.Data.DataTable
        {
            public PrixMoyenLunDataTable()
            {
                this.TableName = "PrixMoyenLun";
                this.Columns.Add("Lun", typeof(double));
            }

            internal PrixMoyenLunDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class PrixMoyenLenDataTable : global::System.Data.DataTable
        {
            public PrixMoyenLenDataTable()
            {
                this.TableName = "PrixMoyenLen";
                this.Columns.Add("Len", typeof(double));
            }

            internal PrixMoyenLenDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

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

        public partial class DossierTypeEquipementDataTable : global::System.Data.DataTable
        {
            public DossierTypeEquipementDataTable()
            {
                this.TableName = "DossierTypeEquipement";
                this.Columns.Add("TypEquip", typeof(string));
                this.Columns.Add("Count", typeof(double));
                this.Columns.Add("TotalTTC", typeof(double));
                this.Columns.Add("MoyenneDeTotal_Ca", typeof(double));
            }

            internal DossierTypeEquipementDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class AnalyseTranchePeriodeLentilleDataTable : global::System.Data.DataTable
        {
            public AnalyseTranchePeriodeLentilleDataTable()
            {
                this.TableName = "AnalyseTranchePeriodeLentille";
                this.Columns.Add("nbClient", typeof(double));
                this.Columns.Add("moins de 3 ans", typeof(double));
                this.Columns.Add("de 3 à 8 ans", typeof(double));
                this.Columns.Add("de 9 à 12 ans", typeof(double));
                this.Columns.Add("de 13 à 16 ans", typeof(double));
                this.Columns.Add("de 17 à 35 ans", typeof(double));
                this.Columns.Add("de 36 à 55 ans", typeof(double));
                this.Columns.Add("plus de 55 ans", typeof(double));
            }

            internal AnalyseTranchePeriodeLentilleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class AnalyseTranchePeriodeDataTable : global::System.Data.DataTable
        {
            public AnalyseTranchePeriodeDataTable()
            {
                this.TableName = "AnalyseTranchePeriode";
                this.Columns.Add("nbClient", typeof(double));
                this.Columns.Add("moins de 3 ans", typeof(double));
                this.Columns.Add("de 3 à 8 ans", typeof(double));
                this.Columns.Add("de 9 à 12 ans", typeof(double));
                this.Columns.Add("de 13 à 16 ans", typeof(double));
                this.Columns.Add("de 17 à 35 ans", typeof(double));
                this.Columns.Add("de 36 à 55 ans", typeof(double));
                this.Columns.Add("plus de 55 ans", typeof(double));
            }

            internal AnalyseTranchePeriodeDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class AnalyseTrancheGlobaleDataTable : global::System.Data.DataTable
        {
            public AnalyseTrancheGlobaleDataTable()
            {
                this.TableName = "AnalyseTrancheGlobale";
                this.Columns.Add("nbClient", typeof(double));
                this.Columns.Add("moins de 3 ans", typeof(double));
                this.Columns.Add("de 3 à 8 ans", typeof(double));
                this.Columns.Add("de 9 à 12 ans", typeof(double));
                this.Columns.Add("de 13 à 16 ans", typeof(double));
                this.Columns.Add("de 17 à 35 ans", typeof(double));
                this.Columns.Add("de 36 à 55 ans", typeof(double));
                this.Columns.Add("plus de 55 ans", typeof(double));
            }

            internal AnalyseTrancheGlobaleDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DossierDetailMontureDataTable : global::System.Data.DataTable
        {
            public DossierDetailMontureDataTable()
            {
                this.TableName = "DossierDetailMonture";
                this.Columns.Add("Qte", typeof(double));
                this.Columns.Add("Px", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal DossierDetailMontureDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class DossierOffreCoDataTable : global::System.Data.DataTable
        {
            public DossierOffreCoDataTable()
            {
                this.TableName = "DossierOffreCo";
                this.Columns.Add("Nb", typeof(double));
                this.Columns.Add("Ca", typeof(double));
                this.Columns.Add("Moyenne", typeof(double));
            }

            internal DossierOffreCoDataTable(global::System.Data.DataTable table) : this()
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

        public partial class CaGlobaleDataTable : global::System.Data.DataTable
        {
            public CaGlobaleDataTable()
            {
                this.TableName = "CaGlobale";
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Objectif", typeof(double));
                this.Columns.Add("CAAnt", typeof(double));
                this.Columns.Add("Reste", typeof(double));
            }

            internal CaGlobaleDataTable(global::System.Data.DataTable table) : this()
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

        public partial class CaVendeurProduitDataTable : global::System.Data.DataTable
        {
            public CaVendeurProduitDataTable()
            {
                this.TableName = "CaVendeurProduit";
                this.Columns.Add("Vendeur", typeof(string));
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Remise", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("CaRemise", typeof(double));
                this.Columns.Add("CaDif", typeof(double));
                this.Columns.Add("% Remise", typeof(double));
                this.Columns.Add("Produit", typeof(string));
            }

            internal CaVendeurProduitDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }

        public partial class CaConseillerProduitDataTable : global::System.Data.DataTable
        {
            public CaConseillerProduitDataTable()
            {
                this.TableName = "CaConseillerProduit";
                this.Columns.Add("Conseiller", typeof(string));
                this.Columns.Add("CA", typeof(double));
                this.Columns.Add("Remise", typeof(double));
                this.Columns.Add("CA_HT", typeof(double));
                this.Columns.Add("CaRemise", typeof(double));
                this.Columns.Add("CaDif", typeof(double));
                this.Columns.Add("% Remise", typeof(double));
                this.Columns.Add("Produit", typeof(string));
            }

            internal CaConseillerProduitDataTable(global::System.Data.DataTable table) : this()
            {
                this.Merge(table, false, global::System.Data.MissingSchemaAction.Add);
            }

            internal void InitVars()
            {
            }
        }
    }
}
