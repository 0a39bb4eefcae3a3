-- Statistics database (DbStats.accdb, beside the shop database): SQLite DDL for the Access engine stand-in.
CREATE TABLE T_VisitesLunettes (
  IdDossier INT,
  Date_Encaissement DATETIME,
  Typ_Equipement TEXT,
  Total_Ca DOUBLE,
  Ca_Complet BIT DEFAULT 0,
  OffreCommerciale BIT DEFAULT 0,
  Prescripteur TEXT
);
CREATE TABLE T_VisitesLentilles (
  IdDossier INT,
  Date_Encaissement DATETIME,
  Total_Ca DOUBLE,
  Prescripteur TEXT
);
CREATE TABLE T_DetailsUnion (
  IdDossier INT,
  Date_Encaissement DATETIME,
  Typ_Equipement TEXT,
  CA DOUBLE
);
CREATE TABLE T_Devis (
  IdClient INT,
  Date_Equipement DATETIME,
  Typ_Equipement TEXT,
  Devis_Valide BIT DEFAULT 0
);
