-- Loyalty export database ("FidelityDb"): SQLite DDL for the Access engine stand-in.
CREATE TABLE T_Parametres (
  ID_Parametre INT,
  Date_Envoi DATETIME
);
