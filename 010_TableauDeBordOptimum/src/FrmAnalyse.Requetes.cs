/*
 * Builds the Access (Jet) SQL text behind each part of the analysis form, as one method that
 * rewrites a set of string fields. The string field filtre picks which group of queries is
 * rebuilt: "tous" rebuilds every query, "objectif" rebuilds the revenue-versus-goal queries, and
 * the "top..." values each rebuild one ranking query. Every query is filtered on the period held
 * in debut and fin, and the goal queries also use debutAnt and finAnt. filtreRe, where it appears,
 * is pasted after the closing WHERE bracket as extra SQL text. The working database connection is
 * opened only while a query string is being built and is closed before the method returns.
 */
using System;
using System.Windows.Forms;

namespace TableauDeBordOptimum
{

    public partial class FrmAnalyse : Form
    {

        /// <summary>
        /// Writes no data and returns nothing; the results are the string fields it assigns, which
        /// other code then runs. It must be called again whenever debut, fin, debutAnt, finAnt,
        /// filtreRe, filtre or a top count changes, because each value is copied into the text when
        /// the string is built. A field that the selected branch does not assign keeps the text
        /// from its last build.
        /// </summary>
        private void ChangementVarQuery()
        {
            // Compared as an ordinal string, so only these exact lowercase and camel-case values
            // select a branch. Any other value, including null, reaches default and leaves every
            // query unchanged.
            switch (filtre)
            {
                // Rebuilds every query field. requetePeriode selects the two bounds as date
                // literals so they can be shown with the results. debut and fin go straight
                // between # delimiters, so they must already be text that Jet reads as a date.
                case "tous":

                    //periode

                    requetePeriode = "Select #" + debut + "# AS debut, #" + fin + "# AS fin;";

                    //requetes caisse

                    connWorkingDb = GestionDb.ConnectionDb(connWorkingDb, workingDb);

                    // Prior-period revenue (TTC minus commercial discount) times the value
                    // returned by ObtenirObjectif. That value is pasted into the SQL as text.
                    // Example: a prior-period sum of 1000 and a returned 1.1 give round(1100,2) =
                    // 1100.00. The upper bound gets " 23:59:59" so that sales made during the last
                    // day still match the <= test.
                    requeteCaObjectif = "SELECT DISTINCTROW round(Sum([prix TTC]-[RemiseC])*" + ObtenirObjectif(connWorkingDb) + ",2) AS CA FROM Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune WHERE(((Caisse.[Date Vente])>=#" + debutAnt + "# And (Caisse.[Date Vente])<=#" + finAnt + " 23:59:59#))" + filtreRe + ";";

                    // Plain prior-period revenue with no rounding. It is embedded later as a
                    // scalar subquery, so it has to return a single value.
                    requeteCaGAnt = "SELECT DISTINCTROW Sum(Operations.[Prix TTC]-[RemiseC]) AS CA  FROM Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune WHERE(((Caisse.[Date Vente]) >=#" + debutAnt + "# And (Caisse.[Date Vente])<=#" + finAnt + " 23:59:59#))" + filtreRe + ";";

                    // Must be built after requeteCaObjectif and requeteCaGAnt, because their text
                    // is copied into it as parenthesised subqueries. Building it first would embed
                    // the previous strings. Reste is Objectif minus CA: an objective of 1100 and
                    // current revenue of 800 give 300, and the value goes negative once the goal
                    // is passed.
                    requeteCaG = "SELECT DISTINCTROW round(Sum(Operations.[Prix TTC]-[RemiseC]),2) AS CA, round((" + requeteCaObjectif + "),2) AS Objectif, round((" + requeteCaGAnt + "),2) AS CAAnt, round(Objectif-CA,2) AS Reste FROM Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune WHERE (((Caisse.[Date Vente])>=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))" + filtreRe + ";";

                    // Ranks at most 7 sellers by gross TTC. Each row is labelled "name (code)".
                    // The LEFT JOIN keeps sales whose seller code has no matching seller row.
                    // CA_HT takes the tax off the net amount: 120 TTC with no discount at a rate
                    // of 20 gives 120/1.2 = 100. Here Round has no digit count, so the value is
                    // rounded to a whole number. CaDif is the net amount minus HT, which is 20 in
                    // that example. % Remise is discount*100/gross, so 10 of discount on 200 gives
                    // 5.
                    requeteCaV = "SELECT DISTINCTROW TOP 7 [Vendeur] & ' (' & [Caisse].[Code Vendeur] & ')' AS Vendeur, Round(Sum(Operations.[Prix TTC]),2) AS CA, Round(Sum(remiseC),2) AS [Remise Commercial], Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT, Round(Sum(Operations.[Prix TTC]-RemiseC),2) AS CaRemise, Round(Sum((Operations.[Prix TTC]-RemiseC)-([Prix TTC]-[remiseC])/(1+[txTVA]/100)),2) AS CaDif, Round(Sum(remiseC)*100/SUM([Prix TTC]),2) AS [% Remise] FROM (Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune) LEFT JOIN [Saisie des Vendeurs] ON Caisse.[Code Vendeur] = [Saisie des Vendeurs].[Code Vendeur] WHERE(((Caisse.[Date Vente]) >=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))" + filtreRe + "GROUP BY [Vendeur] & ' (' & [Caisse].[Code Vendeur] & ')' ORDER BY Round(Sum(Operations.[Prix TTC]),2) DESC; ";

                    // Same ranking as requeteCaV, but the sale is credited to
                    // Caisse.Code_conseiller instead of the seller code. The conseiller code is
                    // looked up in the same seller table to get the name.
                    requeteCaC = "SELECT DISTINCTROW TOP 7 [Vendeur] & ' (' & [Caisse].[Code_conseiller] & ')' AS Conseiller, Round(Sum(Operations.[Prix TTC]),2) AS CA, Round(Sum(remiseC),2) AS [Remise Commercial], Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT, Round(Sum(Operations.[Prix TTC]-RemiseC),2) AS CaRemise, Round(Sum((Operations.[Prix TTC]-RemiseC)-([Prix TTC]-[remiseC])/(1+[txTVA]/100)),2) AS CaDif, Round(Sum(remiseC)*100/SUM([Prix TTC]),2) AS [% Remise] FROM (Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune) LEFT JOIN [Saisie des Vendeurs] ON Caisse.Code_conseiller = [Saisie des Vendeurs].[Code Vendeur] WHERE(((Caisse.[Date Vente]) >=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))" + filtreRe + "GROUP BY[Vendeur] & ' (' & [Caisse].[Code_conseiller] & ')' ORDER BY Round(Sum(Operations.[Prix TTC]),2) DESC; ";

                    // Seller totals split by product label, with no TOP limit, ordered by label
                    // descending. The Iif divides by 1 when a group's gross TTC is 0, so the
                    // percentage does not fail with a division by zero. In that case it equals
                    // discount*100, so 2 of discount gives 200.
                    requeteCaVP = "SELECT DISTINCTROW [Vendeur] & ' (' & [Caisse].[Code Vendeur] & ')' AS Vendeur, Round(Sum(Operations.[Prix TTC]), 2) AS CA, Round(Sum(remiseC), 2) AS[Remise], Round(Sum(([Prix TTC] -[remiseC]) / (1 +[txTVA] / 100)), 2) AS CA_HT, Round(Sum(Operations.[Prix TTC] - RemiseC), 2) AS CaRemise, Round(Sum((Operations.[Prix TTC] - RemiseC) - ([Prix TTC] -[remiseC]) / (1 +[txTVA] / 100)), 2) AS CaDif, Round(Sum(remiseC) * 100 / Iif(SUM([Prix TTC]) = 0, 1, SUM([Prix TTC])),2)  AS[% Remise], [LibelléRépartition] AS Produit  FROM ((Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune) LEFT JOIN [Saisie des Vendeurs] ON Caisse.[Code Vendeur] = [Saisie des Vendeurs].[Code Vendeur]) LEFT JOIN [Codes de Répartition] ON Operations.CodePDT = [Codes de Répartition].CodeRépartition WHERE(((Caisse.[Date Vente]) >=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))" + filtreRe + "GROUP BY [Vendeur] & ' (' & [Caisse].[Code Vendeur] & ')', [LibelléRépartition] ORDER BY [LibelléRépartition] DESC; ";
                    
                    // Counts client rows per coordinate pair for clients whose first visit falls
                    // in the period. Clients are joined to E_Mail on Lien, so a client without an
                    // E_Mail row is left out and a client with several rows is counted once per
                    // row. Both lat and lng are set to null based on latitude alone.
                    requeteMap = "SELECT distinct count(*) as nb, IIF(Not ISNULL(latitude),latitude,null) as lat, IIF(Not ISNULL(latitude),longitude,null) as lng from [Saisie des Clients]inner join E_Mail on E_Mail.Lien = [Saisie des Clients].N° Where IIF(Not ISNULL(latitude),latitude,null) <> null AND IIF(Not ISNULL(latitude),longitude,null) <> null AND (([Date Première Visite]) >=#" + debut + "# And ([Date Première Visite])<=#" + fin + " 23:59:59#) group by IIF(Not ISNULL(latitude),latitude,null), IIF(Not ISNULL(latitude),longitude,null);";

                    // Store name and coordinates from the settings table. This query has no period
                    // filter, so the period does not affect it.
                    requeteMag = "SELECT RaisonSociale, IIF(Not ISNULL(latitude),latitude,null) as lat, IIF(Not ISNULL(latitude),longitude,null) as lng from [Paramètres]Where IIF(Not ISNULL(latitude),latitude,null) <> null AND IIF(Not ISNULL(latitude),longitude,null) <> null;";
                    
                    // Per-product split of requeteCaC: each sale is credited to the conseiller
                    // code, with the same divide-by-one guard on the discount percentage.
                    requeteCaCP = "SELECT DISTINCTROW [Vendeur] & ' (' & [Caisse].[Code_conseiller] & ')' AS Conseiller, Round(Sum(Operations.[Prix TTC]), 2) AS CA, Round(Sum(remiseC), 2) AS[Remise], Round(Sum(([Prix TTC] -[remiseC]) / (1 +[txTVA] / 100)), 2) AS CA_HT, Round(Sum(Operations.[Prix TTC] - RemiseC), 2) AS CaRemise, Round(Sum((Operations.[Prix TTC] - RemiseC) - ([Prix TTC] -[remiseC]) / (1 +[txTVA] / 100)), 2) AS CaDif, Round(Sum(remiseC) * 100 / Iif(SUM([Prix TTC]) = 0, 1, SUM([Prix TTC])),2)  AS[% Remise], [LibelléRépartition] AS Produit  FROM ((Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune) LEFT JOIN [Saisie des Vendeurs] ON Caisse.[Code_conseiller] = [Saisie des Vendeurs].[Code Vendeur]) LEFT JOIN [Codes de Répartition] ON Operations.CodePDT = [Codes de Répartition].CodeRépartition WHERE(((Caisse.[Date Vente]) >=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))" + filtreRe + "GROUP BY [Vendeur] & ' (' & [Caisse].[Code_conseiller] & ')', [LibelléRépartition] ORDER BY [LibelléRépartition] DESC; ";

                    // Revenue per product label as currency, excluding cash records flagged -1.
                    // Pourcent divides each group's revenue by a subquery total over the same
                    // period and filter, then multiplies by 100: 250 out of 1000 gives 25. Groups
                    // are keyed by both label and CodePDT, so two codes sharing a label give two
                    // rows.
                    requeteCaProd = "SELECT DISTINCTROW [Codes de Répartition].LibelléRépartition AS Produit, Sum(CCur([Prix TTC]-[RemiseC])) AS CA, CCur(CA/(SELECT Sum(CCur([Prix TTC]-RemiseC)) AS Pourcent FROM(Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune) INNER JOIN [Codes de Répartition] ON Operations.CodePDT = [Codes de Répartition].CodeRépartition WHERE(((Caisse.Flag_Supprime) <> -1) AND((Caisse.[Date Vente]) >=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#)) " + filtreRe + ";)*100) AS Pourcent, Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT FROM(Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune) INNER JOIN[Codes de Répartition] ON Operations.CodePDT = [Codes de Répartition].CodeRépartition WHERE(((Caisse.Flag_Supprime) <> -1) AND((Caisse.[Date Vente]) >=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))" + filtreRe + " GROUP BY[Codes de Répartition].LibelléRépartition, Operations.CodePDT ; ";
     
                    // Net revenue, tax-free revenue and line count per origin, most revenue first.
                    // Lines coded VAC, REM or MUT, deleted records, and lines whose origin has no
                    // label are excluded. Nombre counts the joined operation lines, not distinct
                    // cash records.
                    requeteCaProv = "SELECT Sum(Operations.[Prix TTC]-RemiseC) AS PrixTTC, Provenances.Libellé, Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT , count(Provenance) AS Nombre FROM (Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune) LEFT JOIN Provenances ON Caisse.Provenance = Provenances.Num_Provenance WHERE (((Operations.CodePDT)<>'VAC' And (Operations.CodePDT)<>'REM' And (Operations.CodePDT)<>'MUT') AND Provenances.Libellé IS NOT NULL  AND ((Caisse.Flag_Supprime)<>-1) AND ((Caisse.[Date Vente])>=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))" + filtreRe + " GROUP BY Provenances.Libellé ORDER BY Sum(Operations.[Prix TTC]-RemiseC) DESC;";

                    // Returns at most two rows, joined by UNION: 'Lunettes' for dossier type 'O'
                    // and 'Lentilles' for type 'L'. Only the lens branch excludes the VAC, ACV and
                    // REM codes. A type with no sales in the period gives no row, so readers must
                    // not assume two rows.
                    requeteCaLL = "SELECT DISTINCTROW Round(Sum([Operations].[Prix TTC]-[RemiseC]),2) AS CA, Caisse.Type_Dossier, 'Lunettes' AS T_D, Count(Caisse.Type_Dossier) AS CompteDeType_Dossier,Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT FROM Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune WHERE((Caisse.[Date Vente]) >=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#)" + filtreRe + " GROUP BY Caisse.Type_Dossier, 'Lunettes' HAVING(((Caisse.Type_Dossier) = 'O')) UNION SELECT DISTINCTROW Round(Sum([Operations].[Prix TTC] -[RemiseC]), 2) AS CA, Caisse.Type_Dossier, 'Lentilles' AS T_D,Count(Caisse.Type_Dossier) AS CompteDeType_Dossier, Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT FROM Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune WHERE(((Operations.CodePDT) <> 'VAC' And(Operations.CodePDT) <> 'ACV' And(Operations.CodePDT) <> 'REM') AND((Caisse.[Date Vente]) >=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))" + filtreRe + " GROUP BY Caisse.Type_Dossier, 'Lentilles' HAVING(((Caisse.Type_Dossier) = 'L')); ";

                    //requetes saisie des client

                    requeteAPCc = "SELECT Civilité.AppelationComplète AS Civilite, Count(Civilité.AppelationComplète) AS Total FROM Civilité INNER JOIN([Saisie des Clients] INNER JOIN Caisse ON  [Saisie des Clients].[N°] = Caisse.[Numéro_Client])ON [Saisie des Clients].Genre = Civilité.CodeCivilité WHERE (((Caisse.[Date Vente])>=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + "  23:59:59#)) AND Flag_Supprime = 0 GROUP BY Civilité.AppelationComplète;";

                    // The top N brands (N is topMarque pasted in as text) among lines coded MON or
                    // SOL that are not deleted. Lines are linked to qryStocksUnion by barcode.
                    // Ordering uses Sum(Px_Vente), not the TotalTTC column shown, so the displayed
                    // totals may not appear in descending order.
                    requeteAPMa = "SELECT DISTINCTROW TOP " + topMarque + " qryStocksUnion.Marque AS Marque, round(Sum([Prix TTC]-RemiseC), 2) AS TotalTTC,  Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT, SUM(Operations.Quantite) AS Quantité FROM Caisse INNER JOIN (Operations INNER JOIN qryStocksUnion ON Operations.CodeBarre = qryStocksUnion.id ) ON Caisse.[N° Journalier] = Operations.CléCommune WHERE (((Caisse.[Date Vente])>=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))AND Flag_Supprime = 0 AND (CodePDT LIKE 'MON' OR CodePDT LIKE 'SOL') group by Marque Order by Sum(Px_Vente) DESC;";

                    // The top N by Caisse.[Nom Client] over lines coded DEC or MUT that are not
                    // deleted, ordered by gross TTC. This query does not apply filtreRe.
                    requeteAPMu = "SELECT DISTINCTROW TOP " + topMut + " Caisse.[Nom Client] AS Mutuelle,  Round(Sum([Prix TTC]-RemiseC),2) AS PrixTTC,  Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT, SUM(Operations.Quantite) AS Quantité FROM Operations INNER JOIN Caisse ON Operations.[CléCommune] = Caisse.[N° Journalier] WHERE(((Caisse.[Date Vente]) >=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#) AND ((Operations.CodePDT)='DEC' Or (Operations.CodePDT)='MUT') AND ((Caisse.[Flag_Supprime])=False)) GROUP BY Caisse.[Nom Client] ORDER BY Sum(Operations.[Prix TTC]) DESC; ";

                    // Same structure as requeteAPMa but grouped by supplier and limited by
                    // topFourn. It is also ordered by Sum(Px_Vente).
                    requeteAPF = "SELECT DISTINCTROW TOP " + topFourn + " qryStocksUnion.Fournisseur AS Fournisseur, round(Sum([Prix TTC]-RemiseC), 2) AS TotalTTC,  Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT, SUM(Operations.Quantite) AS Quantité FROM Caisse INNER JOIN (Operations INNER JOIN qryStocksUnion ON Operations.CodeBarre = qryStocksUnion.id ) ON Caisse.[N° Journalier] = Operations.CléCommune WHERE (((Caisse.[Date Vente])>=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#)) AND Flag_Supprime = 0 AND (CodePDT LIKE 'MON' OR CodePDT LIKE 'SOL') group by Fournisseur Order by Sum(Px_Vente) DESC;";

                    // nbClient counts clients whose last optical or last lens visit is in the
                    // period, and each subquery counts one age band under the same visit test.
                    // DATEDIFF('yyyy') counts year boundaries crossed, not birthdays, so someone
                    // born in late December is counted as 1 a few days later. The bands are <=3,
                    // 4-8, 9-12, 13-16, 17-35, 36-55 and >55, so age 3 falls in the first band
                    // even though the second band's label says "de 3".
                    requeteAPCtP = "SELECT count([Saisie des Clients].N°) AS nbClient,(SELECT count([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE (DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) <= 3 AND((([Saisie des Clients].[Date Dernière Visite Optique]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Optique] )<= #" + fin + " 23:59:59#) or (([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#)) AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);)AS [moins de 3 ans],(SELECT COUNT([Saisie des Clients].N°) FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 4 AND 8 AND((([Saisie des Clients].[Date Dernière Visite Optique]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Optique] )<= #" + fin + " 23:59:59#) or (([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#));)AS [de 3 à 8 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 9 AND 12 AND((([Saisie des Clients].[Date Dernière Visite Optique]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Optique] )<= #" + fin + " 23:59:59#) or (([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#))AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);) AS [de 9 à 12 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 13 AND 16 AND((([Saisie des Clients].[Date Dernière Visite Optique]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Optique] )<= #" + fin + " 23:59:59#) or (([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#))AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);) AS [de 13 à 16 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 17 AND 35 AND((([Saisie des Clients].[Date Dernière Visite Optique]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Optique] )<= #" + fin + " 23:59:59#) or (([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#))AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);)AS[de 17 à 35 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 36 AND 55 AND((([Saisie des Clients].[Date Dernière Visite Optique]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Optique] )<= #" + fin + " 23:59:59#) or (([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#))AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);) AS[de 36 à 55 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) > 55 AND([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL)AND((([Saisie des Clients].[Date Dernière Visite Optique]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Optique] )<= #" + fin + " 23:59:59#) or (([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#))AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);) AS[plus de 55 ans]FROM[Saisie des Clients] WHERE((([Saisie des Clients].[Date Dernière Visite Optique]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Optique] )<= #" + fin + " 23:59:59#) or (([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#)) AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);";

                    // The same age bands over every client with any recorded last visit, with no
                    // date filter. Because of that, this result does not change when the period
                    // changes.
                    requeteAPCtG = "SELECT count([Saisie des Clients].N°) AS nbClient,(SELECT count([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE (DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) <= 3 AND([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);) AS [moins de 3 ans],(SELECT COUNT([Saisie des Clients].N°) FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 4 AND 8 AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL); )AS [de 3 à 8 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 9 AND 12 AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);) AS [de 9 à 12 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 13 AND 16 AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);) AS [de 13 à 16 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 17 AND 35 AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);) AS [de 17 à 35 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 36 AND 55 AND ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);) AS[de 36 à 55 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) > 55 AND([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);) AS[plus de 55 ans]FROM[Saisie des Clients] where ([Saisie des Clients].[Date Dernière Visite Optique] IS NOT NULL OR [Saisie des Clients].[Date Dernière Visite Lentille] IS NOT NULL);";

                    // Age bands for clients whose last lens visit is in the period. It also
                    // requires a non-null last optical visit, so a client with lens visits only is
                    // not counted here.
                    requeteAPCtLen = "SELECT count([Saisie des Clients].N°) AS nbClient,(SELECT count([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE (DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) <= 3 AND(([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#) AND [Date Dernière Visite Optique] IS NOT NULL;)AS [moins de 3 ans],(SELECT COUNT([Saisie des Clients].N°) FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 4 AND 8 AND(([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#) AND [Date Dernière Visite Optique] IS NOT NULL; )AS [de 3 à 8 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 9 AND 12 AND(([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#)AND [Date Dernière Visite Optique] IS NOT NULL;) AS [de 9 à 12 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 13 AND 16 AND(([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#)AND [Date Dernière Visite Optique] IS NOT NULL;) AS [de 13 à 16 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 17 AND 35 AND(([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#)AND [Date Dernière Visite Optique] IS NOT NULL;) AS [de 17 à 35 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) BETWEEN 36 AND 55 AND(([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#)AND [Date Dernière Visite Optique] IS NOT NULL;) AS[de 36 à 55 ans],(SELECT COUNT([Saisie des Clients].N°) AS Age FROM[Saisie des Clients] WHERE(DATEDIFF('yyyy', [Saisie des Clients].[Date Naissance], NOW())) > 55 AND(([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#)AND [Date Dernière Visite Optique] IS NOT NULL;) AS[plus de 55 ans]FROM[Saisie des Clients] WHERE(([Saisie des Clients].[Date Dernière Visite Lentille]) >=#" + debut + "# And ([Saisie des Clients].[Date Dernière Visite Lentille] )<= #" + fin + " 23:59:59#) AND [Date Dernière Visite Optique] IS NOT NULL;";

                    // requetes optique  

                    requeteANc = "SELECT count([Saisie des Clients].[N°]) AS Lunette, (SELECT COUNT([Saisie des Clients].[N°]) FROM[Saisie des Clients] INNER JOIN[Fiche Technique Lentille] ON[Saisie des Clients].[N°] = [Fiche Technique Lentille].[Lien] WHERE([Saisie des Clients].[Date Première Visite] = [Fiche Technique Lentille].[Facture Editée le]) AND(([Fiche Technique Lentille].[Date Visite 1]) >=#" + debut + "# And ([Fiche Technique Lentille].[Date Visite 1])<=#" + fin + " 23:59:59#)) AS Lentille FROM[Saisie des Clients] INNER JOIN[Fiche Technique Optique] ON[Saisie des Clients].[N°] = [Fiche Technique Optique].[Lien] WHERE([Saisie des Clients].[Date Première Visite] = [Fiche Technique Optique].[Facture Editée le]) AND(([Fiche Technique Optique].[Date Visite]) >=#" + debut + "# And ([Fiche Technique Optique].[Date Visite])<=#" + fin + " 23:59:59#);";

                    // The absolute value of summed 'DEC' lines in the period, so negative line
                    // amounts show as a positive total. Neither deleted records nor filtreRe are
                    // excluded here.
                    requeteTPI = "SELECT ABS(round(sum(Operations.[Prix TTC]),2)) as Impaye FROM Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune WHERE Operations.[CodePDT] = 'DEC' AND (((Caisse.[Date Vente])>=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#));";

                    // The same calculation as requeteTPI, applied to lines coded 'AVM'.
                    requeteTPA = "SELECT ABS(round(sum(Operations.[Prix TTC]),2)) as EnAttente FROM Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune WHERE Operations.[CodePDT] = 'AVM' AND (((Caisse.[Date Vente])>=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#));";

                    // The connection was only needed for the ObtenirObjectif call made while
                    // requeteCaObjectif was built. The T_ table queries that follow are not run
                    // here.
                    connWorkingDb.Close();

                    // requetes dll

                    requetePMVLun = "SELECT round(Avg(T_VisitesLunettes.Total_Ca),2) AS Lun FROM T_VisitesLunettes WHERE((Date_Encaissement) >=#" + debut + "#) And ((Date_Encaissement)<=#" + fin + " 23:59:59#) AND OffreCommerciale = 0;";

                    // Average lens visit revenue. Unlike requetePMVLun, this one has no
                    // OffreCommerciale filter, so visits with a commercial offer are included.
                    requetePMVLen = "SELECT round(Avg(T_VisitesLentilles.Total_Ca),2) AS Len FROM T_VisitesLentilles WHERE((Date_Encaissement) >=#" + debut + "#) And ((Date_Encaissement)<=#" + fin + " 23:59:59#);";


                    // Count, total and average glasses revenue per equipment type, excluding
                    // visits with a commercial offer.
                    requeteDllTypeEquip = "SELECT Typ_Equipement AS TypEquip ,Count(Typ_Equipement) AS Qte, round(sum(Total_Ca),2) AS TotalTTC, round(Avg(Total_Ca),2) AS MoyenneDeTotal_Ca FROM T_VisitesLunettes WHERE((Date_Encaissement) >=#" + debut + "#) And ((Date_Encaissement)<=#" + fin + " 23:59:59#) AND OffreCommerciale = 0 Group by Typ_Equipement;";

                    // The same query as requeteDllTypeEquip. Only the count column's alias
                    // changes, to [Count], so whatever reads it must use that column name.
                    requeteDllTypeEquipPrint = "SELECT Typ_Equipement AS TypEquip ,Count(Typ_Equipement) AS [Count], round(sum(Total_Ca),2) AS TotalTTC, round(Avg(Total_Ca),2) AS MoyenneDeTotal_Ca FROM T_VisitesLunettes WHERE((Date_Encaissement) >=#" + debut + "#) And ((Date_Encaissement)<=#" + fin + " 23:59:59#) AND OffreCommerciale = 0 Group by Typ_Equipement;";

                    // Count, total and average over all glasses visits in the period that have no
                    // commercial offer. This is the base figure that the complete-file and
                    // over-100 queries narrow down.
                    requeteDllPrincipaleLunette = "SELECT COUNT(IdDossier) as Qte, SUM(Total_Ca) AS Ca, avg(Total_Ca) AS Moyenne FROM T_VisitesLunettes WHERE (((Date_Encaissement)>=#" + debut + "# And (Date_Encaissement)<=#" + fin + " 23:59:59#)) AND OffreCommerciale = 0;";

                    // Limits the base figure to visits where Ca_Complet = -1, which is Jet's value
                    // for True.
                    requeteDllPrincipaleComplet = "SELECT COUNT(IdDossier) as Qte, SUM(Total_Ca) AS Ca, avg(Total_Ca) AS Moyenne FROM T_VisitesLunettes Where Ca_Complet = -1 AND (((Date_Encaissement)>=#" + debut + "# And (Date_Encaissement)<=#" + fin + " 23:59:59#)) AND OffreCommerciale = 0;";

                    // Complete files over 100 in total. Files of exactly 100 fall outside this
                    // band.
                    requeteDllPrincipalePlusCent = "SELECT COUNT(IdDossier) as Qte, SUM(Total_Ca) AS Ca, avg(Total_Ca) AS Moyenne FROM T_VisitesLunettes Where Ca_Complet = -1 AND Total_Ca >100 AND (((Date_Encaissement)>=#" + debut + "# And (Date_Encaissement)<=#" + fin + " 23:59:59#)) AND OffreCommerciale = 0;";
                    
                    // Frame lines only, taken from T_DetailsUnion. Px is the raw sum and Moyenne
                    // is rounded to 2 digits.
                    requeteDllDetailMonture = "SELECT  COUNT(IdDossier) as Qte, SUM(CA) AS Px, round(avg(CA),2) AS Moyenne FROM T_DetailsUnion WHERE Typ_Equipement = 'Montures' AND (((Date_Encaissement)>=#" + debut + "# And (Date_Encaissement)<=#" + fin + " 23:59:59#));";

                    // Count, total and average for lens visits in the period, with no offer
                    // filter.
                    requeteDllLentille = "SELECT COUNT(IdDossier) as Qte, SUM(Total_Ca) AS Ca, avg(Total_Ca) AS Moyenne FROM T_VisitesLentilles WHERE (((Date_Encaissement)>=#" + debut + "# And (Date_Encaissement)<=#" + fin + " 23:59:59#));";

                    // Three count/total/average rows: all glasses visits, complete visits, and
                    // complete visits over 100. None of them exclude commercial offers. UNION
                    // drops identical rows, so when every visit is complete and over 100 the
                    // result holds one row, not three. The row order is not set by an ORDER BY.
                    requeteDLL = "SELECT COUNT(IdDossier) as Qte, SUM(Total_Ca) AS Ca, avg(Total_Ca) AS Moyenne FROM T_VisitesLunettes WHERE (((Date_Encaissement)>=# " + debut + " # And (Date_Encaissement)<=# " + fin + " 23:59:59#)) UNION " + "SELECT COUNT(IdDossier) as Qte, SUM(Total_Ca) AS Ca, avg(Total_Ca) AS Moyenne FROM T_VisitesLunettes Where Ca_Complet = -1 AND(((Date_Encaissement) >=#" + debut + "# And (Date_Encaissement)<=# " + fin + " 23:59:59#)) UNION " + "SELECT COUNT(IdDossier) as Qte, SUM(Total_Ca) AS Ca, avg(Total_Ca) AS Moyenne FROM T_VisitesLunettes Where Ca_Complet = -1 AND Total_Ca > 100 AND(((Date_Encaissement) >=#" + debut + " # And (Date_Encaissement)<=# " + fin + " 23:59:59#))";

                    // Valide counts validated quotes (Devis_Valide = -1) in the period. QteTotal
                    // counts quotes with a non-null equipment type. Adding 0.00001 to the divisor
                    // keeps an empty period from dividing by zero. With 3 valid out of 12,
                    // 3/12.00001*100 rounds to 25.
                    requeteDev = "SELECT Count(IdClient) AS QteTotal, (SELECT count(IdClient) FROM T_Devis WHERE Devis_Valide = -1 AND ((Date_Equipement) >=#" + debut + "#) And ((Date_Equipement)<=#" + fin + " 23:59:59#); ) AS Valide, Round([Valide]/([QteTotal]+0.00001)*100,2) AS PourcentageValide FROM T_Devis WHERE(((T_Devis.[Date_Equipement]) >=#" + debut + "# And (T_Devis.[Date_Equipement])<=#" + fin + " 23:59:59#) AND ((T_Devis.[Typ_Equipement]) Is Not Null));";

                    // One row per equipment type: Progressifs, Vision de Près and Vision de Loin.
                    // A type with no quotes in the period has no row. If a type has quotes but
                    // none validated, its Valide subquery returns nothing, so Valide and the
                    // percentage are null. Qte is at least 1 on every returned row, so no divisor
                    // guard is needed.
                    requeteDevDetail = "(SELECT Typ_Equipement AS Type, count(Typ_Equipement) AS Qte, (SELECT count(Typ_Equipement) FROM T_Devis WHERE Devis_Valide = -1 AND ((Date_Equipement) >=#" + debut + "#) And ((Date_Equipement)<=#" + fin + " 23:59:59#) AND Typ_Equipement IS NOT NULL Group by Typ_Equipement HAVING Typ_Equipement = 'Progressifs'; ) AS Valide , Round(Valide/Qte*100, 2) AS PourcentageValide FROM T_Devis Where ((Date_Equipement) >=#" + debut + "#) And ((Date_Equipement)<=#" + fin + " 23:59:59#) Group by Typ_Equipement HAVING Typ_Equipement = 'Progressifs';)" + " Union " + "( SELECT Typ_Equipement, count(Typ_Equipement) AS Qte, (SELECT count(Typ_Equipement) FROM T_Devis WHERE Devis_Valide = -1 AND((Date_Equipement) >=#" + debut + "#) And ((Date_Equipement)<=#" + fin + " 23:59:59#) AND Typ_Equipement IS NOT NULL Group by Typ_Equipement HAVING Typ_Equipement = 'Vision de Près'; ) AS Valide , Round(Valide/Qte*100, 2) AS PourcentageValide FROM T_Devis Where ((Date_Equipement) >=#" + debut + "#) And ((Date_Equipement)<=#" + fin + " 23:59:59#) Group by Typ_Equipement HAVING Typ_Equipement = 'Vision de Près'; )" + " Union " + "( SELECT Typ_Equipement, count(Typ_Equipement) AS Qte, (SELECT count(Typ_Equipement) FROM T_Devis WHERE Devis_Valide = -1 AND ((Date_Equipement) >=#" + debut + "#) And ((Date_Equipement)<=#" + fin + " 23:59:59#) AND Typ_Equipement IS NOT NULL Group by Typ_Equipement HAVING Typ_Equipement = 'Vision de Loin'; ) AS Valide , Round(Valide/Qte*100, 2) AS PourcentageValide FROM T_Devis Where ((Date_Equipement) >=#" + debut + "#) And ((Date_Equipement)<=#" + fin + " 23:59:59#) Group by Typ_Equipement HAVING Typ_Equipement = 'Vision de Loin'; )"; 

                    // Count, total and average for glasses visits that carry a commercial offer
                    // (-1). These are the visits that the other glasses queries exclude.
                    requeteNbOffre = "SELECT count(IdDossier) AS Nb, SUM(Total_Ca) AS Ca, avg(Total_Ca) AS Moyenne FROM T_VisitesLunettes WHERE OffreCommerciale = -1 AND ((Date_Encaissement) >=#" + debut + "#) And ((Date_Encaissement)<=#" + fin + " 23:59:59#);";

                    // The top N prescribers (N is topPres) by glasses revenue. count(Prescripteur)
                    // skips nulls, so the group of visits with no prescriber shows nb = 0 even
                    // when it has revenue.
                    requeteAPrescripteurLun = "SELECT TOP " + topPres + " count(Prescripteur) AS nb, Prescripteur, Round(Sum(Total_Ca),2) AS CA FROM T_VisitesLunettes WHERE ((Date_Encaissement) >=#" + debut + "#) And (Date_Encaissement)<=#" + fin + " 23:59:59# GROUP BY Prescripteur ORDER BY Round(Sum(Total_Ca),2) DESC;";

                    // The same ranking as requeteAPrescripteurLun, applied to lens visits.
                    requeteAPrescripteurLen = "SELECT TOP " + topPres + " count(Prescripteur) AS nb, Prescripteur, Round(Sum(Total_Ca),2) AS CA FROM T_VisitesLentilles WHERE ((Date_Encaissement) >=#" + debut + "#) And (Date_Encaissement)<=#" + fin + " 23:59:59# GROUP BY Prescripteur ORDER BY Round(Sum(Total_Ca),2) DESC;";

                    // Leaves the switch, so no later case runs.
                    break;

                // Rebuilds only the period and the three goal queries. The connection is opened
                // again because ObtenirObjectif reads from it, and every other query field keeps
                // its last text.
                case "objectif":
                    //periode

                    requetePeriode = "Select #" + debut + "# AS debut, #" + fin + "# AS fin;";

                    //requetes caisse

                    connWorkingDb = GestionDb.ConnectionDb(connWorkingDb, workingDb);

                    // Same calculation as the "tous" branch, but without DISTINCTROW.
                    requeteCaObjectif = "SELECT round(Sum([prix TTC]-[RemiseC])*" + ObtenirObjectif(connWorkingDb) + ",2) AS CA FROM Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune WHERE(((Caisse.[Date Vente])>=#" + debutAnt + "# And (Caisse.[Date Vente])<=#" + finAnt + " 23:59:59#))" + filtreRe + ";";

                    // Must exist before requeteCaG because its text is embedded there.
                    requeteCaGAnt = "SELECT DISTINCTROW Sum(Operations.[Prix TTC]-[RemiseC]) AS CA FROM Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune WHERE(((Caisse.[Date Vente]) >=#" + debutAnt + "# And (Caisse.[Date Vente])<=#" + finAnt + " 23:59:59#))" + filtreRe + ";";
                   
                    // Built last in this branch for the same reason as in "tous": it copies the
                    // two strings built just before it.
                    requeteCaG = "SELECT DISTINCTROW round(Sum(Operations.[Prix TTC]-[RemiseC]),2) AS CA, round((" + requeteCaObjectif + "),2) AS Objectif, round((" + requeteCaGAnt + "),2) AS CAAnt, round(Objectif-CA,2) AS Reste FROM Caisse INNER JOIN Operations ON Caisse.[N° Journalier] = Operations.CléCommune WHERE (((Caisse.[Date Vente])>=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))" + filtreRe + ";";
                    
                    // Closed once the value from ObtenirObjectif has been pasted into the text.
                    connWorkingDb.Close();

                    // Leaves the switch, so no later case runs.
                    break;

                // Rebuilds the period and the two prescriber rankings when only topPres has
                // changed. No database connection is used in this branch.
                case "topPres":
                    //périodes 

                    requetePeriode = "Select #" + debut + "# AS debut, #" + fin + "# AS fin;";

                    //top des prescripteurs 

                    requeteAPrescripteurLun = "SELECT TOP " + topPres + " count(Prescripteur) AS nb, Prescripteur, Round(Sum(Total_Ca),2) AS CA FROM T_VisitesLunettes WHERE ((Date_Encaissement) >=#" + debut + "#) And (Date_Encaissement)<=#" + fin + " 23:59:59# GROUP BY Prescripteur ORDER BY Round(Sum(Total_Ca),2) DESC;";

                    // Must match the text built in "tous", so that both paths produce the same
                    // ranking for the same inputs.
                    requeteAPrescripteurLen = "SELECT TOP " + topPres + " count(Prescripteur) AS nb, Prescripteur, Round(Sum(Total_Ca),2) AS CA FROM T_VisitesLentilles WHERE ((Date_Encaissement) >=#" + debut + "#) And (Date_Encaissement)<=#" + fin + " 23:59:59# GROUP BY Prescripteur ORDER BY Round(Sum(Total_Ca),2) DESC;";

                    // Leaves the switch, so no later case runs.
                    break;

                // Rebuilds the period and the brand ranking when topMarque changes.
                case "topMarque":
                    //periodes

                    requetePeriode = "Select #" + debut + "# AS debut, #" + fin + "# AS fin;";

                    //top des marques 

                    connWorkingDb = GestionDb.ConnectionDb(connWorkingDb, workingDb);

                    // Must stay identical to the brand query in "tous"; only the TOP count differs
                    // between calls.
                    requeteAPMa = "SELECT DISTINCTROW TOP " + topMarque + " qryStocksUnion.Marque AS Marque, round(Sum([Prix TTC]-RemiseC), 2) AS TotalTTC,  Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT, SUM(Operations.Quantite) AS Quantité FROM Caisse INNER JOIN (Operations INNER JOIN qryStocksUnion ON Operations.CodeBarre = qryStocksUnion.id ) ON Caisse.[N° Journalier] = Operations.CléCommune WHERE (((Caisse.[Date Vente])>=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#))AND Flag_Supprime = 0 AND (CodePDT LIKE 'MON' OR CodePDT LIKE 'SOL') group by Marque Order by Sum(Px_Vente) DESC;";

                    // Closes the connection opened at the start of this branch.
                    connWorkingDb.Close();

                    // Leaves the switch, so no later case runs.
                    break;

                // Rebuilds the period and the mutuelle ranking when topMut changes.
                case "topMut":
                    //périodes 

                    requetePeriode = "Select #" + debut + "# AS debut, #" + fin + "# AS fin;";

                    // top mutuelles

                    connWorkingDb = GestionDb.ConnectionDb(connWorkingDb, workingDb);

                    // Must stay identical to the mutuelle query in "tous".
                    requeteAPMu = "SELECT DISTINCTROW TOP " + topMut + " Caisse.[Nom Client] AS Mutuelle,  Round(Sum([Prix TTC]-RemiseC),2) AS PrixTTC,  Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT, SUM(Operations.Quantite) AS Quantité FROM Operations INNER JOIN Caisse ON Operations.[CléCommune] = Caisse.[N° Journalier] WHERE(((Caisse.[Date Vente]) >=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#) AND ((Operations.CodePDT)='DEC' Or (Operations.CodePDT)='MUT') AND ((Caisse.[Flag_Supprime])=False)) GROUP BY Caisse.[Nom Client] ORDER BY Sum(Operations.[Prix TTC]) DESC; ";

                    // Closes the connection opened at the start of this branch.
                    connWorkingDb.Close();

                    // Leaves the switch, so no later case runs.
                    break;


                // Rebuilds the period and the supplier ranking when topFourn changes. No
                // connection is opened here.
                case "topFourn":
                    //periode
                    requetePeriode = "Select #" + debut + "# AS debut, #" + fin + "# AS fin;";

                    //top fourn

                    requeteAPF = "SELECT DISTINCTROW TOP " + topFourn + " qryStocksUnion.Fournisseur AS Fournisseur, round(Sum([Prix TTC]-RemiseC), 2) AS TotalTTC,  Round(Sum(([Prix TTC]-[remiseC])/(1+[txTVA]/100))) AS CA_HT, SUM(Operations.Quantite) AS Quantité FROM Caisse INNER JOIN (Operations INNER JOIN qryStocksUnion ON Operations.CodeBarre = qryStocksUnion.id ) ON Caisse.[N° Journalier] = Operations.CléCommune WHERE (((Caisse.[Date Vente])>=#" + debut + "# And (Caisse.[Date Vente])<=#" + fin + " 23:59:59#)) AND Flag_Supprime = 0 AND (CodePDT LIKE 'MON' OR CodePDT LIKE 'SOL') group by Fournisseur Order by Sum(Px_Vente) DESC;";

                    // Leaves the switch, so no later case runs.
                    break;

                // An unrecognised filtre value falls through here, and every query field is left
                // as it was.
                default:
                    break;
            }
        }
    }
}
