-- Lens catalogue database (catVerre of the exchange file, read by 007_BraraRix for the HOYAILOG supplements):
-- SQLite DDL for the Access engine stand-in.
-- [11_Verres]: the catalogue lenses, keyed by supplier, maker, Optimum code and lens code.
CREATE TABLE [11_Verres] (
  Code_Verre TEXT, Code_Fournisseur TEXT, Code_Fabricant TEXT, Code_Optimum TEXT
);
-- [17_Association_Verre_Supplement]: the supplements of each lens; Suppl_Inclus = 'Y' marks an included one.
CREATE TABLE [17_Association_Verre_Supplement] (
  Code_Verre TEXT, Code_Fournisseur TEXT, Code_Fabricant TEXT, Code_Optimum TEXT,
  Code_Supplement TEXT, Type_Supplement TEXT, Suppl_Inclus TEXT
);
