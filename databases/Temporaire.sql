-- Temporary database (TemporaryDb): SQLite DDL for the Access engine stand-in.
CREATE TABLE T_Cli_Port (
  Civilite TEXT, Nom_Client TEXT, Prenom_Client TEXT, Adresse_1 TEXT, Adresse_2 TEXT, Code_Postal TEXT, Ville TEXT,
  Date_Naissance DATETIME, Nir TEXT, Caisse_Ro TEXT, Numero_Mobile TEXT, Numero_Domicile TEXT, Numero_Professionnel TEXT,
  Email TEXT, Caisse_RC_1 TEXT, Adherent_RC_1 TEXT, Contrat_RC_1 TEXT, Caisse_RC_2 TEXT, Adherent_RC_2 TEXT, Contrat_RC_2 TEXT,
  DateDernVente DATETIME
);
CREATE TABLE T_Visites_Port (
  Id_Visite INTEGER, Date_Visite DATETIME, Typ_Visite TEXT, Id_Visite_Dossier TEXT, No_Facture TEXT, Date_Facture DATETIME,
  No_Devis TEXT, Conseiller TEXT, Date_Ordonnance DATETIME, Prescripteur TEXT, Acompte DOUBLE, Total_TTC DOUBLE,
  Total_TP_RO DOUBLE, Total_TP_RC DOUBLE, Date_Livraison DATETIME, Date_Encaissement DATETIME, Forfait_RC1 DOUBLE, Forfait_RC2 DOUBLE
);
CREATE TABLE T_Visites_Port_DET (
  Id_Visite_FK TEXT, Nu_Equipement TEXT, Typ_Equipement TEXT, no_Ligne INTEGER, Typ_Article TEXT, Designation TEXT,
  Fournisseur TEXT, Oeil TEXT, Geometrie TEXT, Matiere TEXT, Correction TEXT, Ecart_Pup TEXT, Hauteur TEXT,
  Correction_Prisme TEXT, Prix_Unit_TTC DOUBLE, Rem_Unit_TTC DOUBLE, Quantite INTEGER, Code_LPP TEXT, Base_Ro DOUBLE,
  taux_RO DOUBLE, Part_RC1 DOUBLE, Part_RC2 DOUBLE
);
CREATE TABLE [Caisse_Securité_Sociale] (
  Cle_Unique TEXT,
  Code_CTI TEXT,
  Code_Caisse TEXT,
  Code_Centre_CAS TEXT,
  Code_Org_Dest TEXT,
  Code_Regime TEXT,
  [Libellé] TEXT,
  Nom_Regime TEXT,
  [Select] BIT DEFAULT 0
);
CREATE TABLE Controle_Cat (
  Code_Fournisseur TEXT,
  Description TEXT,
  Enseigne TEXT,
  Nb_enregistrements TEXT,
  Nom_Fournisseur TEXT,
  Nom_fichier TEXT,
  Type_Catalogue TEXT,
  Version_Catalogue TEXT,
  Version_Catalogue_Enregistree TEXT
);
CREATE TABLE [Sélection Verres] (
  Cod_Commande TEXT,
  [Code Liaison Vidéo] TEXT,
  Couleur TEXT,
  [Diamètre] TEXT,
  Fournisseur TEXT,
  [Nom du Verre] TEXT,
  Num_Adherent TEXT,
  [Plage-Mini] TEXT,
  Puissance TEXT,
  Rubrique1 TEXT,
  Rubrique2 TEXT
);
CREATE TABLE TALNEVEX_Erreurs (
  Nature_PJ TEXT,
  Reference_Client TEXT,
  id_PJ INT,
  numeroFacture INT
);
CREATE TABLE T_Etat_Civil (
  [N°] INTEGER PRIMARY KEY AUTOINCREMENT,
  Adresse1 TEXT,
  Adresse2 TEXT,
  Affiliation TEXT,
  [Code Postal] TEXT,
  [Date Naissance] DATETIME,
  Divers TEXT,
  LienFamilial TEXT,
  Mutuelle TEXT,
  Nom TEXT,
  [NumAdhérent] TEXT,
  [Prénom] TEXT,
  RangNaissance TEXT,
  [Sécurité sociale] TEXT,
  [TPGénéralisé] BIT DEFAULT 0,
  Ville TEXT
);
CREATE TABLE T_Lentilles (
  taux_Rbt DOUBLE,
  [N°] INT,
  CPAMTP DOUBLE,
  MutuelleTP DOUBLE,
  PXTOTALTTC DOUBLE,
  [Date Visite 1] DATETIME,
  [Date Ordonnance] DATETIME,
  Remarque TEXT,
  MutForfait DOUBLE,
  [Date Livraison] DATETIME,
  dateValidDevis DATETIME,
  TiersPayant BIT DEFAULT 0,
  Prescripteur TEXT,
  [NUMERO FACTURE] TEXT,
  [Facture Editée le] DATETIME
);
CREATE TABLE T_Lunettes (
  taux_Rbt DOUBLE,
  [N°] INT,
  CPAMTP DOUBLE,
  MutuelleTP DOUBLE,
  PXTOTALTTC DOUBLE,
  [Date Visite] DATETIME,
  [Date Ordonnance] DATETIME,
  Remarque TEXT,
  MutForfait DOUBLE,
  [Date Livraison] DATETIME,
  dateValidDevis DATETIME,
  TiersPayant BIT DEFAULT 0,
  Prescripteur TEXT,
  [NUMERO FACTURE] TEXT,
  [Facture Editée le] DATETIME,
  [Nom du Verre VLOD] TEXT,
  [Nom du Verre VLOG] TEXT
);
