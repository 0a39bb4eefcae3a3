-- Shop database ("donnees", WorkingDb): SQLite DDL for the Access engine stand-in.
CREATE TABLE Paramètres (
  RaisonSociale TEXT,
  [Adresse ligne 1] TEXT,
  [Adresse ligne 2] TEXT,
  [Code Postal] TEXT,
  Ville TEXT,
  Téléphone TEXT,
  Fax TEXT,
  Adresse_Email TEXT,
  SIRET TEXT,
  Objectif TEXT,
  latitude DOUBLE,
  longitude DOUBLE,
  nu INT,
  Dern_Marketing DATETIME,
  Date_Rac0 DATETIME,
  ModeAvance BIT DEFAULT 0,
  [PlafondSécu] DOUBLE
);
CREATE TABLE Fichiers_attaches (
  NOM_FICHIER TEXT,
  CATEGORIE TEXT,
  CHEMIN TEXT,
  DATE DATETIME,
  LIEN_ETC TEXT
);
CREATE TABLE [Saisie des Clients] (
  [N°] INTEGER PRIMARY KEY AUTOINCREMENT,
  Nom TEXT,
  Prénom TEXT,
  Genre INT,
  [Date Naissance] DATETIME,
  Option INT,
  PasEnvoiMailing BIT,
  Adresse1 TEXT,
  Adresse2 TEXT,
  CodePostal TEXT,
  Ville TEXT,
  [Date Première Visite] DATETIME,
  [Date Dernière Visite Optique] DATETIME,
  [Date Dernière Visite Lentille] DATETIME
);
CREATE TABLE [Fiche Technique Optique] (
  Lien INT,
  [Date Visite] DATETIME,
  [Facture Editée le] DATETIME,
  [NUMERO FACTURE] TEXT,
  Prescripteur TEXT,
  [N°] INT,
  CPAMTP DOUBLE,
  MutuelleTP DOUBLE,
  PXTOTALTTC DOUBLE,
  [Date Ordonnance] DATETIME,
  Remarque TEXT,
  MutForfait DOUBLE,
  [Date Livraison] DATETIME,
  dateValidDevis DATETIME,
  TiersPayant BIT DEFAULT 0,
  [Nom du Verre VLOD] TEXT,
  [Nom du Verre VLOG] TEXT
);
CREATE TABLE [Fiche Technique Lentille] (
  Lien INT,
  [Date Visite 1] DATETIME,
  [Facture Editée le] DATETIME,
  [NUMERO FACTURE] TEXT,
  Prescripteur TEXT,
  [N°] INT,
  CPAMTP DOUBLE,
  MutuelleTP DOUBLE,
  PXTOTALTTC DOUBLE,
  [Date Ordonnance] DATETIME,
  Remarque TEXT,
  MutForfait DOUBLE,
  [Date Livraison] DATETIME,
  dateValidDevis DATETIME,
  TiersPayant BIT DEFAULT 0
);
-- E_Mail: exactly 12 columns in this order (004_Geocoder inserts without a column list: Lien first, Yes/No 6-8 and 10,
-- latitude 11th, longitude 12th); add no column to it.
CREATE TABLE E_Mail (
  Lien INT,
  E_Mail TEXT,
  E_Mail_2 TEXT,
  Portable TEXT,
  Date_Maj DATETIME,
  Accord_Mail BIT,
  Accord_SMS BIT,
  Accord_Courrier BIT,
  Date_Accord DATETIME,
  Npai BIT,
  latitude DOUBLE,
  longitude DOUBLE
);
CREATE TABLE [Bordereau Mutuelle] (
  Date_pointage DATETIME,
  Libel_Rejet TEXT,
  Motif TEXT,
  NumFacture TEXT,
  Paiement_RC DOUBLE,
  Paiement_RO DOUBLE,
  Pointage BIT DEFAULT 0,
  Solde DOUBLE,
  TotalCPAM DOUBLE,
  TotalMutuelle DOUBLE,
  TotalTmoCPAM DOUBLE
);
CREATE TABLE [Contrat Mutuelles] (
  Contrat_Cmu BIT DEFAULT 0,
  Lien INT,
  [N°] INT
);
CREATE TABLE [Fichier des Mutuelles] (
  Compteur INT,
  Id_Convention INT,
  [N°Mutuelle] INT,
  [Nom Mutuelle] TEXT,
  Mode_Envoi_Fac TEXT,
  Num_Edi_Fac TEXT
);
CREATE TABLE Liste_Conventions (
  Code_Convention TEXT,
  Critere_Secondaire TEXT,
  Id_Convention INT
);
CREATE TABLE Prescripteurs (
  C1 TEXT,
  C2 TEXT,
  Genre INT,
  Numero_RPPS TEXT,
  [Numéro] TEXT,
  [N°] INT,
  Prescripteur TEXT,
  agreeSNCF TEXT,
  codeConvention TEXT,
  codeSpecialite TEXT,
  codeTarif TEXT,
  numIdentStructExec TEXT,
  typePrescripteur TEXT
);
CREATE TABLE Sesam_Vitale (
  ALD BIT DEFAULT 0,
  ALDQP TEXT,
  A_date_DateLue TEXT,
  Accident_Vie_Privee BIT DEFAULT 0,
  Date_Accident DATETIME,
  [Date_Maternité] DATETIME,
  Force_MAT BIT DEFAULT 0,
  JustificationExo INT,
  JustificationExoneration TEXT,
  Lien INT,
  Migrant BIT DEFAULT 0,
  Montant_APIAS DOUBLE,
  Montant_SMG DOUBLE,
  Nom_OrganismeGestAT TEXT,
  Numero_Accident TEXT,
  OrgaAT_HorsCV BIT DEFAULT 0,
  Support_AT TEXT,
  Support_Txt TEXT,
  Type_Dossier TEXT,
  codeALD INT,
  codeSrvAMOBenef TEXT,
  codeSrvAMOBenefCarte TEXT,
  dateDebutDroitAMO DATETIME,
  dateFinDroitAMO DATETIME,
  dateFinMForcee DATETIME,
  dateFinMTheo DATETIME,
  datedebSrvAMOCarte TEXT,
  datefinSrvAMOCarte TEXT,
  dateledate TEXT,
  droitsOuvertsAMC BIT DEFAULT 0,
  droitsOuvertsAMO BIT DEFAULT 0,
  feuilletAT BIT DEFAULT 0,
  modeSecur TEXT,
  natureAssurance TEXT,
  pieceJustifAMC TEXT,
  pieceJustifAMO TEXT,
  topAlsaceMoselle BIT DEFAULT 0
);
CREATE TABLE T_Cor_LPP (
  New_Code TEXT,
  Old_Code TEXT
);
CREATE TABLE T_Nomenclature (
  Bareme_Zone TEXT,
  Classe_Pdt TEXT,
  CodeLPP TEXT,
  CodePrestation TEXT,
  Debut_Validite DATETIME,
  Fin_Validite DATETIME,
  PLV_TTC DOUBLE,
  PrixVente_Max DOUBLE,
  Type_code TEXT
);
CREATE TABLE T_NumFacture (
  NumeroFacture INT
);
CREATE TABLE Caisse (
  [N° Journalier] INT,
  [Date Vente] DATETIME,
  [Code Vendeur] TEXT,
  Code_conseiller TEXT,
  [Nom Client] TEXT,
  [Numéro_Client] INT,
  Provenance INT,
  Type_Dossier TEXT,
  Flag_Supprime BIT DEFAULT 0
);
CREATE TABLE Operations (
  [CléCommune] INT,
  CodePDT TEXT,
  CodeBarre TEXT,
  [Prix TTC] DOUBLE,
  RemiseC DOUBLE,
  txTVA DOUBLE,
  Quantite INT,
  Px_Vente DOUBLE
);
CREATE TABLE [Saisie des Vendeurs] (
  [Code Vendeur] TEXT,
  Vendeur TEXT
);
CREATE TABLE [Codes de Répartition] (
  [CodeRépartition] TEXT,
  [LibelléRépartition] TEXT
);
CREATE TABLE Provenances (
  Num_Provenance INT,
  [Libellé] TEXT
);
CREATE TABLE [Civilité] (
  [CodeCivilité] INT,
  [AppelationComplète] TEXT
);
-- Articles in stock (frames, sun glasses...) with their brand and supplier; qryStocksUnion is the shop's saved
-- query over them, read by the dashboard as a table.
CREATE TABLE Stocks (
  id TEXT,
  Marque TEXT,
  Fournisseur TEXT
);
CREATE VIEW qryStocksUnion AS SELECT id, Marque, Fournisseur FROM Stocks;
