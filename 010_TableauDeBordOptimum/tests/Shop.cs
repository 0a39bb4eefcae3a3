using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;

namespace TableauDeBordOptimum.Tests
{
    /// <summary>A shop folder: Donnee.accdb and DbStats.accdb made from databases/, a few sales, clients and visits,
    /// and the request file LORRONIX_Api_tabBord.xml naming the shop database.</summary>
    static class Shop
    {
        static string Ago(int days, int hour = 0) =>
            DateTime.Today.AddDays(-days).AddHours(hour).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);

        public static string Repo()
        {
            var d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(d.FullName, "databases"))) d = d.Parent;
            return d.FullName;
        }

        public static void Make(string dir)
        {
            string db = Path.Combine(Repo(), "databases"), w = Path.Combine(dir, "Donnee.accdb"), s = Path.Combine(dir, "DbStats.accdb");
            AccessEngine.Database.Create(w, Path.Combine(db, "Donnee.sql"));
            AccessEngine.Database.Create(s, Path.Combine(db, "DbStats.sql"));
            AccessEngine.Database.Run(w, $@"
INSERT INTO Paramètres (RaisonSociale,[Adresse ligne 1],[Adresse ligne 2],[Code Postal],Ville,Objectif,latitude,longitude) VALUES ('Optique Centrale','1 rue de la Paix','BP 12','29200','Brest','5',48.39,-4.48);
INSERT INTO [Saisie des Vendeurs] VALUES ('V1','Alice'),('V2','Bruno');
INSERT INTO [Codes de Répartition] VALUES ('MON','Montures'),('VER','Verres'),('LEN','Lentilles'),('SOL','Solaires');
INSERT INTO Provenances VALUES (1,'Bouche à oreille'),(2,'Internet');
INSERT INTO Civilité VALUES (1,'Monsieur'),(2,'Madame');
INSERT INTO Stocks VALUES ('S1','Rayban','Luxottica'),('S2','Silhouette','Silhouette Intl'),('S3','Oakley','Luxottica'),('S4','Lafont','Lafont SA');
INSERT INTO [Saisie des Clients] ([N°],Nom,Prénom,Genre,[Date Naissance],Option,Adresse1,Adresse2,CodePostal,Ville,[Date Première Visite],[Date Dernière Visite Optique],[Date Dernière Visite Lentille]) VALUES
 (1,'Martin','Paul',1,'1980-05-04 00:00:00',612345678,'3 rue Haute','','29200','Brest','{Ago(60)}','{Ago(60)}',NULL),
 (2,'Durand','Julie',2,'2010-02-01 00:00:00',NULL,'','8 allée Verte','29480','Le Relecq','{Ago(150)}',NULL,'{Ago(150)}'),
 (3,'Petit','Louis',1,'1950-07-07 00:00:00',NULL,'5 quai Nord','','29200','Brest','{Ago(1000)}','{Ago(30)}',NULL);
INSERT INTO E_Mail (Lien,E_Mail,latitude,longitude) VALUES (1,'paul@example.org',48.40,-4.47),(2,'julie@example.org',48.45,-4.40),(3,'louis@example.org',48.41,-4.46);
INSERT INTO [Fiche Technique Optique] (Lien,[Date Visite],[Facture Editée le]) VALUES (1,'{Ago(60)}','{Ago(60)}'),(3,'{Ago(30)}','{Ago(30)}');
INSERT INTO [Fiche Technique Lentille] (Lien,[Date Visite 1],[Facture Editée le]) VALUES (2,'{Ago(150)}','{Ago(150)}');
INSERT INTO Caisse ([N° Journalier],[Date Vente],[Code Vendeur],Code_conseiller,[Nom Client],[Numéro_Client],Provenance,Type_Dossier,Flag_Supprime) VALUES
 (1,'{Ago(60)}','V1','V2','Martin',1,1,'O',0),(2,'{Ago(150)}','V2','V1','Durand',2,2,'L',0),(3,'{Ago(30)}','V1','V1','MGEN',3,1,'O',0),
 (4,'{Ago(400)}','V1','V1','Petit',3,1,'O',0),(5,'{Ago(0, 18)}','V2','V2','Martin',1,2,'O',0),(6,'{Ago(10)}','V1','V1','Petit',3,1,'O',-1);
INSERT INTO Operations ([CléCommune],CodePDT,CodeBarre,[Prix TTC],RemiseC,txTVA,Quantite,Px_Vente) VALUES
 (1,'MON','S1',120,12,20,1,120),(1,'VER','',300,0,20,2,150),(1,'DEC','',-50,0,0,1,-50),(2,'LEN','',80,0,20,1,80),(3,'MON','S2',200,0,20,1,200),
 (3,'MUT','',-30,0,0,1,-30),(3,'AVM','',-40,0,0,1,-40),(4,'MON','S1',400,0,20,1,400),(5,'SOL','S3',150,0,20,1,150),(5,'MON','S4',90,0,20,1,90),
 (6,'MON','S4',1000,0,20,1,1000);
");
            AccessEngine.Database.Run(s, $@"
INSERT INTO T_VisitesLunettes VALUES (1,'{Ago(60)}','Progressifs',420,-1,0,'Dr House'),(3,'{Ago(30)}','Unifocaux',200,-1,0,'Dr Who'),(5,'{Ago(20)}','Unifocaux',90,-1,-1,'Dr Who'),
 (6,'{Ago(5)}','Unifocaux',60,-1,0,'Dr Quinn'),(7,'{Ago(6)}','Unifocaux',70,-1,0,'Dr Watson');
INSERT INTO T_VisitesLentilles VALUES (2,'{Ago(150)}',80,'Dr House');
INSERT INTO T_DetailsUnion VALUES (1,'{Ago(60)}','Montures',120),(3,'{Ago(30)}','Montures',200);
INSERT INTO T_Devis VALUES (1,'{Ago(70)}','Progressifs',-1),(2,'{Ago(80)}','Vision de Près',0),(3,'{Ago(40)}','Progressifs',0);
");
            File.WriteAllText(Path.Combine(dir, "LORRONIX_Api_tabBord.xml"),
                "<CLASSIC_II><requete><fonction><TabBord><donnees><WorkingDb>" + w + "</WorkingDb></donnees></TabBord></fonction></requete></CLASSIC_II>");
        }

        public static string Xdotool(string args)
        {
            var psi = new ProcessStartInfo("xdotool", args) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            using (Process x = Process.Start(psi))
            {
                string o = x.StandardOutput.ReadToEnd();
                x.WaitForExit(5000);
                return o;
            }
        }
    }
}
