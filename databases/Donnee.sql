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
  ModeAvance BIT,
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
  CodePostal TEXT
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
  TiersPayant BIT,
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
  TiersPayant BIT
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
  Pointage BIT,
  Solde DOUBLE,
  TotalCPAM DOUBLE,
  TotalMutuelle DOUBLE,
  TotalTmoCPAM DOUBLE
);
CREATE TABLE [Contrat Mutuelles] (
  Contrat_Cmu BIT,
  Lien INT,
  N INT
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
  ALD BIT,
  ALDQP TEXT,
  A_date_DateLue TEXT,
  Accident_Vie_Privee BIT,
  Date_Accident DATETIME,
  [Date_Maternité] DATETIME,
  Force_MAT BIT,
  JustificationExo TEXT,
  JustificationExoneration TEXT,
  Lien INT,
  Migrant BIT,
  Montant_APIAS DOUBLE,
  Montant_SMG DOUBLE,
  Nom_OrganismeGestAT TEXT,
  Numero_Accident TEXT,
  OrgaAT_HorsCV BIT,
  Support_AT TEXT,
  Support_Txt TEXT,
  Type_Dossier TEXT,
  codeALD TEXT,
  codeSrvAMOBenef TEXT,
  codeSrvAMOBenefCarte TEXT,
  dateDebutDroitAMO TEXT,
  dateFinDroitAMO TEXT,
  dateFinMForcee TEXT,
  dateFinMTheo TEXT,
  datedebSrvAMOCarte TEXT,
  datefinSrvAMOCarte TEXT,
  dateledate TEXT,
  droitsOuvertsAMC BIT,
  droitsOuvertsAMO BIT,
  feuilletAT TEXT,
  modeSecur TEXT,
  natureAssurance TEXT,
  pieceJustifAMC TEXT,
  pieceJustifAMO TEXT,
  topAlsaceMoselle BIT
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
