namespace TableauDeBordOptimum
{
    /// <summary>
    ///Represents a strongly typed in-memory cache of data.
    ///</summary>
    public partial class dsImpression : global::System.Data.DataSet
    {
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public Adresse1DataTable Adresse1
        {
            get
            {
                return this.tableAdresse1;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public Adresse2DataTable Adresse2
        {
            get
            {
                return this.tableAdresse2;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public CodePostalDataTable CodePostal
        {
            get
            {
                return this.tableCodePostal;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public CaVendeurProduitDataTable CaVendeurProduit
        {
            get
            {
                return this.tableCaVendeurProduit;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        [global::System.ComponentModel.Browsable(false)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Content)]
        public CaConseillerProduitDataTable CaConseillerProduit
        {
            get
            {
                return this.tableCaConseillerProduit;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        [global::System.ComponentModel.Browsable(true)]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Visible)]
        public override global::System.Data.SchemaSerializationMode SchemaSerializationMode
        {
            get
            {
                return this._schemaSerializationMode;
            }
            set
            {
                this._schemaSerializationMode = value;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public new global::System.Data.DataTableCollection Tables
        {
            get
            {
                return base.Tables;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        [global::System.ComponentModel.DesignerSerializationVisibility(global::System.ComponentModel.DesignerSerializationVisibility.Hidden)]
        public new global::System.Data.DataRelationCollection Relations
        {
            get
            {
                return base.Relations;
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        protected override void InitializeDerivedDataSet()
        {
            this.BeginInit();
            this.InitClass();
            this.EndInit();
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        public override global::System.Data.DataSet Clone()
        {
            dsImpression cln = ((dsImpression)(base.Clone()));
            cln.InitVars();
            cln.SchemaSerializationMode = this.SchemaSerializationMode;
            return cln;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        protected override bool ShouldSerializeTables()
        {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        protected override bool ShouldSerializeRelations()
        {
            return false;
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        protected override void ReadXmlSerializable(global::System.Xml.XmlReader reader)
        {
            if ((this.DetermineSchemaSerializationMode(reader) == global::System.Data.SchemaSerializationMode.IncludeSchema))
            {
                this.Reset();
                global::System.Data.DataSet ds = new global::System.Data.DataSet();
                ds.ReadXml(reader);
                if ((ds.Tables["CaVendeur"] != null))
                {
                    base.Tables.Add(new CaVendeurDataTable(ds.Tables["CaVendeur"]));
                }
                if ((ds.Tables["CaProduit"] != null))
                {
                    base.Tables.Add(new CaProduitDataTable(ds.Tables["CaProduit"]));
                }
                if ((ds.Tables["AnalyseCivilite"] != null))
                {
                    base.Tables.Add(new AnalyseCiviliteDataTable(ds.Tables["AnalyseCivilite"]));
                }
                if ((ds.Tables["AnalyseNc"] != null))
                {
                    base.Tables.Add(new AnalyseNcDataTable(ds.Tables["AnalyseNc"]));
                }
                if ((ds.Tables["DevisLunette"] != null))
                {
                    base.Tables.Add(new DevisLunetteDataTable(ds.Tables["DevisLunette"]));
                }
                if ((ds.Tables["DevisDetail"] != null))
                {
                    base.Tables.Add(new DevisDetailDataTable(ds.Tables["DevisDetail"]));
                }
                if ((ds.Tables["DossierLunette"] != null))
                {
                    base.Tables.Add(new DossierLunetteDataTable(ds.Tables["DossierLunette"]));
                }
                if ((ds.Tables["DossierComplet"] != null))
                {
                    base.Tables.Add(new DossierCompletDataTable(ds.Tables["DossierComplet"]));
                }
                if ((ds.Tables["DossierPlusCent"] != null))
                {
                    base.Tables.Add(new DossierPlusCentDataTable(ds.Tables["DossierPlusCent"]));
                }
                if ((ds.Tables["DossierLentille"] != null))
                {
                    base.Tables.Add(new DossierLentilleDataTable(ds.Tables["DossierLentille"]));
                }
                if ((ds.Tables["AnalyseMarques"] != null))
                {
                    base.Tables.Add(new AnalyseMarquesDataTable(ds.Tables["AnalyseMarques"]));
                }
                if ((ds.Tables["AnalyseMutuelle"] != null))
                {
                    base.Tables.Add(new AnalyseMutuelleDataTable(ds.Tables["AnalyseMutuelle"]));
                }
                if ((ds.Tables["AnalyseFournisseur"] != null))
                {
                    base.Tables.Add(new AnalyseFournisseurDataTable(ds.Tables["AnalyseFournisseur"]));
                }
                if ((ds.Tables["CaConseiller"] != null))
                {
                    base.Tables.Add(new CaConseillerDataTable(ds.Tables["CaConseiller"]));
                }
                if ((ds.Tables["AnalysePrescripteurLen"] != null))
                {
                    base.Tables.Add(new AnalysePrescripteurLenDataTable(ds.Tables["AnalysePrescripteurLen"]));
                }
                if ((ds.Tables["AnalysePrescripteurLun"] != null))
                {
                    base.Tables.Add(new AnalysePrescripteurLunDataTable(ds.Tables["AnalysePrescripteurLun"]));
                }
                if ((ds.Tables["CaLunetteLentille"] != null))
                {
                    base.Tables.Add(new CaLunetteLentilleDataTable(ds.Tables["CaLunetteLentille"]));
                }
                if ((ds.Tables["CaProvenance"] != null))
                {
                    base.Tables.Add(new CaProvenanceDataTable(ds.Tables["CaProvenance"]));
                }
                if ((ds.Tables["TierPayantImpaye"] != null))
                {
                    base.Tables.Add(new TierPayantImpayeDataTable(ds.Tables["TierPayantImpaye"]));
                }
                if ((ds.Tables["TierPayantEnAttente"] != null))
                {
                    base.Tables.Add(new TierPayantEnAttenteDataTable(ds.Tables["TierPayantEnAttente"]));
                }
                if ((ds.Tables["PrixMoyenLun"] != null))
                {
                    base.Tables.Add(new PrixMoyenLunDataTable(ds.Tables["PrixMoyenLun"]));
                }
                if ((ds.Tables["PrixMoyenLen"] != null))
                {
                    base.Tables.Add(new PrixMoyenLenDataTable(ds.Tables["PrixMoyenLen"]));
                }
                if ((ds.Tables["PrescripteurLun"] != null))
                {
                    base.Tables.Add(new PrescripteurLunDataTable(ds.Tables["PrescripteurLun"]));
                }
                if ((ds.Tables["PrescripteurLen"] != null))
                {
                    base.Tables.Add(new PrescripteurLenDataTable(ds.Tables["PrescripteurLen"]));
                }
                if ((ds.Tables["DossierTypeEquipement"] != null))
                {
                    base.Tables.Add(new DossierTypeEquipementDataTable(ds.Tables["DossierTypeEquipement"]));
                }
                if ((ds.Tables["AnalyseTranchePeriodeLentille"] != null))
                {
                    base.Tables.Add(new AnalyseTranchePeriodeLentilleDataTable(ds.Tables["AnalyseTranchePeriodeLentille"]));
                }
                if ((ds.Tables["AnalyseTranchePeriode"] != null))
                {
                    base.Tables.Add(new AnalyseTranchePeriodeDataTable(ds.Tables["AnalyseTranchePeriode"]));
                }
                if ((ds.Tables["AnalyseTrancheGlobale"] != null))
                {
                    base.Tables.Add(new AnalyseTrancheGlobaleDataTable(ds.Tables["AnalyseTrancheGlobale"]));
                }
                if ((ds.Tables["DossierDetailMonture"] != null))
                {
                    base.Tables.Add(new DossierDetailMontureDataTable(ds.Tables["DossierDetailMonture"]));
                }
                if ((ds.Tables["DossierOffreCo"] != null))
                {
                    base.Tables.Add(new DossierOffreCoDataTable(ds.Tables["DossierOffreCo"]));
                }
                if ((ds.Tables["Date"] != null))
                {
                    base.Tables.Add(new DateDataTable(ds.Tables["Date"]));
                }
                if ((ds.Tables["CaGlobale"] != null))
                {
                    base.Tables.Add(new CaGlobaleDataTable(ds.Tables["CaGlobale"]));
                }
                if ((ds.Tables["NomEntreprise"] != null))
                {
                    base.Tables.Add(new NomEntrepriseDataTable(ds.Tables["NomEntreprise"]));
                }
                if ((ds.Tables["Adresse1"] != null))
                {
                    base.Tables.Add(new Adresse1DataTable(ds.Tables["Adresse1"]));
                }
                if ((ds.Tables["Adresse2"] != null))
                {
                    base.Tables.Add(new Adresse2DataTable(ds.Tables["Adresse2"]));
                }
                if ((ds.Tables["CodePostal"] != null))
                {
                    base.Tables.Add(new CodePostalDataTable(ds.Tables["CodePostal"]));
                }
                if ((ds.Tables["CaVendeurProduit"] != null))
                {
                    base.Tables.Add(new CaVendeurProduitDataTable(ds.Tables["CaVendeurProduit"]));
                }
                if ((ds.Tables["CaConseillerProduit"] != null))
                {
                    base.Tables.Add(new CaConseillerProduitDataTable(ds.Tables["CaConseillerProduit"]));
                }
                this.DataSetName = ds.DataSetName;
                this.Prefix = ds.Prefix;
                this.Namespace = ds.Namespace;
                this.Locale = ds.Locale;
                this.CaseSensitive = ds.CaseSensitive;
                this.EnforceConstraints = ds.EnforceConstraints;
                this.Merge(ds, false, global::System.Data.MissingSchemaAction.Add);
                this.InitVars();
            }
            else
            {
                this.ReadXml(reader);
                this.InitVars();
            }
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        protected override global::System.Xml.Schema.XmlSchema GetSchemaSerializable()
        {
            global::System.IO.MemoryStream stream = new global::System.IO.MemoryStream();
            this.WriteXmlSchema(new global::System.Xml.XmlTextWriter(stream, null));
            stream.Position = 0;
            return global::System.Xml.Schema.XmlSchema.Read(new global::System.Xml.XmlTextReader(stream), null);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        internal void InitVars()
        {
            this.InitVars(true);
        }

        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "15.0.0.0")]
        internal void InitVars(bool initTable)
        {
            this.tableCaVendeur = ((CaVendeurDataTable)(base.Tables["CaVendeur"]));
            if ((initTable == true))
            {
                if ((this.tableCaVendeur != null))
                {
                    this.tableCaVendeur.InitVars();
                }
            }
            this.tableCaProduit = ((CaProduitDataTable)(base.Tables["CaProduit"]));
            if ((initTable == true))
            {
                if ((this.tableCaProduit != null))
                {
                    this.tableCaProduit.InitVars();
                }
            }
            this.tableAnalyseCivilite = ((AnalyseCiviliteDataTable)(base.Tables["AnalyseCivilite"]));
            if ((initTable == true))
            {
                if ((this.tableAnalyseCivilite != null))
                {
                    this.tableAnalyseCivilite.InitVars();
                }
            }
            this.tableAnalyseNc = ((AnalyseNcDataTable)(base.Tables["AnalyseNc"]));
            if ((initTable == true))
            {
                if ((this.tableAnalyseNc != null))
                {
                    this.tableAnalyseNc.InitVars();
                }
            }
            this.tableDevisLunette = ((DevisLunetteDataTable)(base.Tables["DevisLunette"]));
            if ((initTable == true))
            {
                if ((this.tableDevisLunette != null))
                {
                    this.tableDevisLunette.InitVars();
                }
            }
            this.tableDevisDetail = ((DevisDetailDataTable)(base.Tables["DevisDetail"]));
            if ((initTable == true))
            {
                if ((this.tableDevisDetail != null))
                {
                    this.tableDevisDetail.InitVars();
                }
            }
            this.tableDossierLunette = ((DossierLunetteDataTable)(base.Tables["DossierLunette"]));
            if ((initTable == true))
            {
                if ((this.tableDossierLunette != null))
                {
                    this.tableDossierLunette.InitVars();
                }
            }
            this.tableDossierComplet = ((DossierCompletDataTable)(base.Tables["DossierComplet"]));
            if ((initTable == true))
            {
                if ((this.tableDossierComplet != null))
                {
                    this.tableDossierComplet.InitVars();
                }
            }
            this.tableDossierPlusCent = ((DossierPlusCentDataTable)(base.Tables["DossierPlusCent"]));
            if ((initTable == true))
            {
                if ((this.tableDossierPlusCent != null))
                {
                    this.tableDossierPlusCent.InitVars();
                }
            }
            this.tableDossierLentille = ((DossierLentilleDataTable)(base.Tables["DossierLentille"]));
            if ((initTable == true))
            {
                if ((this.tableDossierLentille != null))
                {
                    this.tableDossierLentille.InitVars();
                }
            }
            this.tableAnalyseMarques = ((AnalyseMarquesDataTable)(base.Tables["AnalyseMarques"]));
            if ((initTable == true))
            {
                if ((this.tableAnalyseMarques != null))
                {
                    this.tableAnalyseMarques.InitVars();
                }
            }
            this.tableAnalyseMutuelle = ((AnalyseMutuelleDataTable)(base.Tables["AnalyseMutuelle"]));
            if ((initTable == true))
            {
                if ((this.tableAnalyseMutuelle != null))
                {
                    this.tableAnalyseMutuelle.InitVars();
                }
            }
            this.tableAnalyseFournisseur = ((AnalyseFournisseurDataTable)(base.Tables["AnalyseFournisseur"]));
            if ((initTable == true))
            {
                if ((this.tableAnalyseFournisseur != null))
                {
                    this.tableAnalyseFournisseur.InitVars();
                }
            }
            this.tableCaConseiller = ((CaConseillerDataTable)(base.Tables["CaConseiller"]));
            if ((initTable == true))
            {
                if ((this.tableCaConseiller != null))
                {
                    this.tableCaConseiller.InitVars();
                }
            }
            this.tableAnalysePrescripteurLen = ((AnalysePrescripteurLenDataTable)(base.Tables["AnalysePrescripteurLen"]));
            if ((initTable == true))
            {
                if ((this.tableAnalysePrescripteurLen != null))
                {
                    this.tableAnalysePrescripteurLen.InitVars();
                }
            }
            this.tableAnalysePrescripteurLun = ((AnalysePrescripteurLunDataTable)(base.Tables["AnalysePrescripteurLun"]));
            if ((initTable == true))
            {
                if ((this.tableAnalysePrescripteurLun != null))
                {
                    this.tableAnalysePrescripteurLun.InitVars();
                }
            }
            this.tableCaLunetteLentille = ((CaLunetteLentilleDataTable)(base.Tables["CaLunetteLentille"]));
            if ((initTable == true))
            {
                if ((this.tableCaLunetteLentille != null))
                {
                    this.tableCaLunetteLentille.InitVars();
                }
            }
            this.tableCaProvenance = ((CaProvenanceDataTable)(base.Tables["CaProvenance"]));
            if ((initTable == true))
            {
                if ((this.tableCaProvenance != null))
                {
                    this.tableCaProvenance.InitVars();
                }
            }
            this.tableTierPayantImpaye = ((TierPayantImpayeDataTable)(base.Tables["TierPayantImpaye"]));
            if ((initTable == true))
            {
                if ((this.tableTierPayantImpaye != null))
                {
                    this.tableTierPayantImpaye.InitVars();
                }
            }
            this.tableTierPayantEnAttente = ((TierPayantEnAttenteDataTable)(base.Tables["TierPayantEnAttente"]));
            if ((initTable == true))
            {
                if ((this.tableTierPayantEnAttente != null))
                {
                    this.tableTierPayantEnAttente.InitVars();
                }
            }
            this.tablePrixMoyenLun = ((PrixMoyenLunDataTable)(base.Tables["PrixMoyenLun"]));
            if ((initTable == true))
            {
                if ((this.tablePrixMoyenLun != null))
                {
                    this.tablePrixMoyenLun.InitVars();
                }
            }
            this.tablePrixMoyenLen = ((PrixMoyenLenDataTable)(base.Tables["PrixMoyenLen"]));
            if ((initTable == true))
            {
                if ((this.tablePrixMoyenLen != null))
                {
                    this.tablePrixMoyenLen.InitVars();
                }
            }
            this.tablePrescripteurLun = ((PrescripteurLunDataTable)(base.Tables["PrescripteurLun"]));
            if ((initTable == true))
            {
                if ((this.tablePrescripteurLun != null))
                {
                    this.tablePrescripteurLun.InitVars();
                }
            }
            this.tablePrescripteurLen = ((PrescripteurLenDataTable)(base.Tables["PrescripteurLen"]));
            if ((initTable == true))
            {
                if ((this.tablePrescripteurLen != null))
                {
                    this.tablePrescripteurLen.InitVars();
                }
            }
            this.tableDossierTypeEquipement = ((DossierTypeEquipementDataTable)(base.Tables["DossierTypeEquipement"]));
            if ((initTable == true))
            {
                if ((this.tableDossierTypeEquipement != null))
                {
                    this.tableDossierTypeEquipement.InitVars();
                }
            }
            this.tableAnalyseTranchePeriodeLentille = ((AnalyseTranchePeriodeLentilleDataTable)(base.Tables["AnalyseTranchePeriodeLentille"]));
            if ((initTable == true))
            {
                if ((this.tableAnalyseTranchePeriodeLentille != null))
                {
                    this.tableAnalyseTranchePeriodeLentille.InitVars();
                }
            }
            this.tableAnalyseTranchePeriode = ((AnalyseTranchePeriodeDataTable)(base.Tables["AnalyseTranchePeriode"]));
            if ((initTable == true))
            {
                if ((this.tableAnalyseTranchePeriode != null))
                {
                    this.tableAnalyseTranchePeriode.InitVars();
                }
            }
            this.tableAnalyseTrancheGlobale = ((AnalyseTrancheGlobaleDataTable)(base.Tables["AnalyseTrancheGlobale"]));
            if ((initTable == true))
            {
                if ((this.tableAnalyseTrancheGlobale != null))
                {
                    this.tableAnalyseTrancheGlobale.InitVars();
                }
            }
            this.tableDossierDetailMonture = ((DossierDetailMontureDataTable)(base.Tables["DossierDetailMonture"]));
            if ((initTable == true))
            {
                if ((this.tableDossierDetailMonture != null))
                {
                    this.tableDossierDetailMonture.InitVars();
                }
            }
            this.tableDossierOffreCo = ((DossierOffreCoDataTable)(base.Tables["DossierOffreCo"]));
            if ((initTable == true))
            {
                if ((this.tableDossierOffreCo != null))
                {
                    this.tableDossierOffreCo.InitVars();
                }
            }
            this.tableDate = ((DateDataTable)(base.Tables["Date"]));
            if ((initTable == true))
            {
                if ((this.tableDate != null))
                {
                    this.tableDate.InitVars();
                }
            }
            this.tableCaGlobale = ((CaGlobaleDataTable)(base.Tables["CaGlobale"]));
            if ((initTable == true))
            {
                if ((this.tableCaGlobale != null))
                {
                    this.tableCaGlobale.InitVars();
                }
            }
            this.tableNomEntreprise = ((NomEntrepriseDataTable)(base.Tables["NomEntreprise"]));
            if ((initTable == true))
            {
                if ((this.tableNomEntreprise != null))
                {
                    this.tableNomEntreprise.InitVars();
                }
            }
            this.tableAdresse1 = ((Adresse1DataTable)(base.Tables["Adresse1"]));
            if ((initTable == true))
            {
                if ((this.tableAdresse1 != null))
                {
                    this.tableAdresse1.InitVars();
                }
            }
            this.tableAdresse2 = ((Adresse2DataTable)(base.Tables["Adresse2"]));
            if ((initTable == true))
            {
                if ((this.tableAdresse2 != null))
                {
                    this.tableAdresse2.InitVars();
                }
            }
            this.tableCodePostal = ((CodePostalDataTable)(base.Tables["CodePostal"]));
            if ((initTable == true))
            {
                if ((this.tableCodePostal != null))
                {
                    this.tableCodePostal.InitVars();
                }
            }
            this.tableCaVendeurProduit = ((CaVendeurProduitDataTable)(base.Tables["CaVendeurProduit"]));
            if ((initTable == true))
            {
                if ((this.tableCaVendeurProduit != null))
                {
                    this.tableCaVendeurProduit.InitVars();
                }
            }
            this.tableCaConseillerProduit = ((CaConseillerProduitDataTable)(base.Tables["CaConseillerProduit"]));
            if ((initTable == true))
            {
                if ((this.tableCaConseillerProduit != null))
                {
                    this.tableCaConseillerProduit.InitVars();
                }
            }
        }
    }
}

#pragma warning restore 1591
