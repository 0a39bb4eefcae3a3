/*
 * Handles the analysis form's events. The date pickers set the period (debut, fin) and the same
 * period one year earlier (debutAnt, finAnt), then the queries and reports are rebuilt. Other
 * handlers change each top-N count, save the turnover objective and print each report. The map
 * page calls AfficheFichesClients through the browser's scripting object; it opens a list form
 * whose labels open one card per client. Form Name and Text link the list, the cards and the label
 * highlights, so closing one form can update the others.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;


namespace TableauDeBordOptimum
{
    public partial class FrmAnalyse : Form
    {
        #region Methodes locales

        /// <summary>
        /// Builds finAnt and debutAnt as month-first text. The day is capped at the length of the
        /// target month, so a 29 February start with yearDebut 2023 becomes 02/28/2023 instead of
        /// throwing. Note the parameter order: day comes before month.
        /// </summary>
        private void CreerDateAnt(int yearDebut, int dayDebut, int monthDebut, int yearFin, int dayFin, int monthFin)
        {
            DateTime dateDebutSddN1 = new DateTime(yearDebut, monthDebut, Math.Min(dayDebut, DateTime.DaysInMonth(yearDebut, monthDebut)));
            // Month-first text, the same order used by the #...# date literals that are built from
            // debut and fin further down.
            debutAnt = dateDebutSddN1.ToString("MM/dd/yyyy");
            DateTime dateFinSddN1 = new DateTime(yearFin, monthFin, Math.Min(dayFin, DateTime.DaysInMonth(yearFin, monthFin)));
            finAnt = dateFinSddN1.ToString("MM/dd/yyyy");
        }

        /// <summary>
        /// Reads both pickers and sets the four shared date strings. The same day and month one
        /// year earlier are passed to CreerDateAnt, in its day-then-month order.
        /// </summary>
        private void ChangementDeDate()
        {
            // Example: an end date of 15/03/2025 gives yearFin 2024, monthFin 3, dayFin 15, so
            // finAnt becomes 03/15/2024.
            int yearFin = dtpDateFin.Value.Year - 1;
            int monthFin = dtpDateFin.Value.Month;
            int dayFin = dtpDateFin.Value.Day;

            int yearDebut = dtpDateDebut.Value.Year - 1;
            int monthDebut = dtpDateDebut.Value.Month;
            int dayDebut = dtpDateDebut.Value.Day;

            debut = dtpDateDebut.Value.ToString("MM/dd/yyyy");
            fin = dtpDateFin.Value.ToString("MM/dd/yyyy");

            CreerDateAnt(yearDebut, dayDebut, monthDebut, yearFin, dayFin, monthFin);
        }

        private void RegenerationDesRequete()
        {
            // A full reload: the filter goes back to "tous" before the queries are rebuilt, so a
            // filter chosen earlier (a top N, the objective) does not limit the rebuild to one panel.
            filtre = "tous";
            // The queries are rebuilt before the graphs are set up, so InitialisationDesGraph runs
            // with the new date strings and the "tous" filter already in place.
            ChangementVarQuery();
            InitialisationDesGraph();
        }
        #endregion

        #region Events

        #region Boutons
        private void btnValidDate_Click(object sender, EventArgs e)
        {
            // Recomputes the date strings first, because the rebuilt queries and the later map
            // callback both read them.
            ChangementDeDate();
            RegenerationDesRequete();
            // Asks the page in webMap to run its own reload function, so the map matches the new
            // period.
            webMap.Document.InvokeScript("reload");
        }

        /// <summary>
        /// The top argument is replaced at once by the number read from the combo box. The switch
        /// on the combo's Name picks which count field to store and which viewer to refresh.
        /// Controls are disabled around the work, and a combo not in the switch only disables and
        /// re-enables them.
        /// </summary>
        private void ChangementTop(int top, ComboBox cmbTop)
        {
            DesactiverLesControles();

            // int.Parse throws if the combo text is not a whole number.
            top = int.Parse(cmbTop.Text);

            switch (cmbTop.Name)
            {
                case "cmbTopMarque":
                    
                    // Seven progress steps for the single-query top reports; the prescriber case
                    // below uses eight.
                    ResetProgressBar(7, 0, 1, 0);
                    topMarque = top;

                    // The new count is already stored in topMarque when ChangementVarQuery runs.
                    ChangementVarQuery();
                    Analyse.FaireLesAnalysesTop(pbChargementReports, connWorkingDb, crvMarque, requeteAPMa, requetePeriode, requeteNomSociete, requeteAdresse1, requeteAdresse2, requeteCodePostal);
                    break;

                case "cmbTopMut":

                    topMut = top;

                    ResetProgressBar(7, 0, 1, 0);
                    ChangementVarQuery();
                    Analyse.FaireLesAnalysesTop(pbChargementReports, connWorkingDb, crvMutuelle, requeteAPMu, requetePeriode, requeteNomSociete, requeteAdresse1, requeteAdresse2, requeteCodePostal);
                    break;
                case "cmbTopFourn":

                    topFourn = top;

                    ResetProgressBar(7, 0, 1, 0);
                    ChangementVarQuery();
                    Analyse.FaireLesAnalysesTop(pbChargementReports, connWorkingDb, crvFournisseur, requeteAPF, requetePeriode, requeteNomSociete, requeteAdresse1, requeteAdresse2, requeteCodePostal);
                    break;
                case "cmbTopPres":

                    topPres = top;

                    ResetProgressBar(8, 0, 1, 0);
                    ChangementVarQuery();
                    // The prescriber analysis is the only one given two connections (connDbStats
                    // and connWorkingDb) and two queries, requeteAPrescripteurLun and
                    // requeteAPrescripteurLen.
                    Analyse.FaireLesAnalysesTop(pbChargementReports, connDbStats, connWorkingDb, crvAnalysePrescripteu, requeteAPrescripteurLun, requeteAPrescripteurLen, requetePeriode, requeteNomSociete, requeteAdresse1, requeteAdresse2, requeteCodePostal);
                    break;
            }

            ActiverLesControles();
        }
        #endregion

        #region Chargement
        /// <summary>
        /// Sets the default period: today back to the same day a year earlier. The order is dates,
        /// then queries, then graphs. The objective is then read and shown on one connection opened
        /// only for that step.
        /// </summary>
        private void FrmAnalyse1_Load(object sender, EventArgs e)
        {
            ChargementAdresse();

            dtpDateFin.Value = DateTime.Now;
            int year = DateTime.Now.Year - 1;

            // The day is capped for the previous year, so on 29 February the default start becomes
            // 28 February of the year before.
            DateTime dtpDateDebutDefaut = new DateTime(year, DateTime.Now.Month, Math.Min(DateTime.Now.Day, DateTime.DaysInMonth(year, DateTime.Now.Month)));
            dtpDateDebut.Value = dtpDateDebutDefaut;

            ChangementDeDate();

            ChangementVarQuery();

            InitialisationDesGraph();

            // ObtenirObjectif and ChargementObjectif both use this connection, so both must run
            // before the Close further down.
            connection = GestionDb.ConnectionDb(connection, workingDb);
            ChiffreDaffaire.objectif = ObtenirObjectif(connection);
            ChargementObjectif();

            pbChargementReports.PerformStep();

            // Loads map.html from the application folder. Setting ObjectForScripting to this form
            // lets the page's script call the form's public methods, such as AfficheFichesClients.
            webMap.Navigate("file:///" + Application.StartupPath + "\\map.html");
            webMap.ObjectForScripting = this;

            connection.Close();
            pbChargementReports.Visible = false;
        }

        private void btnPrint_Click(object sender, EventArgs e)
        {
            FrmImpression impression = new FrmImpression();
            impression.Show();
        }



        /// <summary>
        /// Turns the stored percentage into a multiplier written as text. For example "5" gives
        /// 0.05, then 1.05, returned as "1.05". A failed query or an unparseable value returns "0".
        /// </summary>
        public static string ObtenirObjectif(OleDbConnection connection)
        {
            double realObjectif;

            try
            {
                double objectif;

                // double.Parse uses the current culture, so the stored percentage must be written
                // the way the machine's culture expects.
                objectif = double.Parse(GestionDb.ValeurDeLaRequete(connection, requeteChiffreDaffaireOb)) / 100;

                realObjectif = objectif + 1;
            }
            catch
            {
                realObjectif = 0;
            }


            // Pasted into SQL, so written with a dot whatever the machine culture.
            return realObjectif.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Shows the objective amount with a euro sign and the raw percentage. txtPre keeps that
        /// percentage so the box can be restored when it is emptied.
        /// </summary>
        private void ChargementObjectif()
        {
            lblObjectifCA.Text = GestionDb.ValeurDeLaRequete(connection, requeteCaObjectif) + " €";
            txtPourcent.Text = GestionDb.ValeurDeLaRequete(connection, requeteChiffreDaffaireOb);
            txtPre = txtPourcent.Text;
        }

        private void btnValiderObjectif_Click(object sender, EventArgs e)
        {
            string ins;

            // An empty box is saved as 0.
            if (txtPourcent.Text != "")
            {
                ins = txtPourcent.Text;
            }
            else
            {
                ins = "0";
            }

            // Marks the rebuild as an objective change. varErreur is the message ExectionRequete
            // receives for this update.
            filtre = "objectif";
            varErreur = "le pourcentage de l'objectif de chiffre d'affaire n'est pas renseigné";

            connection = GestionDb.ConnectionDb(connection, workingDb);

            // Any single quote in the typed text is doubled, so it stays inside the SQL string
            // literal. The value is stored as text.
            requeteUpdateCA = "UPDATE Paramètres SET Objectif = '" + ins.Replace("'", "''") + "' ;";

            GestionDb.ExectionRequete(connection, requeteUpdateCA, varErreur);

            // Order matters here. The update runs first, then the queries are rebuilt, then
            // ChargementObjectif rereads the saved values (which also refreshes txtPre) before the
            // connection closes.
            ChangementVarQuery();

            ChargementObjectif();
            connection.Close();

            RefreshCaGlobale();
        }

        private void txtPourcent_TextChanged(object sender, EventArgs e)
        {
            // Acts only when Text is null; an empty box is restored by
            // VerificationSecuriteTxtPourcent instead.
            if (txtPourcent.Text == null)
            {
                txtPourcent.Text = txtPre;
            }
        }

        #endregion

        #region Top

        /// <summary>
        /// Returns early when the chosen count equals the current one, so picking the same value
        /// does not rerun the analysis. The parse throws on non-numeric text. The other three top
        /// combos follow the same pattern.
        /// </summary>
        private void cmbTopMarque_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (topMarque == int.Parse(cmbTopMarque.Text)) return;

            filtre = "topMarque";
            ChangementTop(topMarque, cmbTopMarque);
        }

        private void txtPourcent_KeyDown(object sender, KeyEventArgs e)
        {
            // Enter moves focus to the objective button and clicks it. Handled stops the key from
            // being processed further.
            if (e.KeyCode == Keys.Return)
            {
                btnValidObjectif.Focus();
                btnValidObjectif.PerformClick();
                e.Handled = true;
            }
        }

        /// <summary>
        /// Clicking the empty form takes focus away from the percentage box and restores it if it
        /// was left empty.
        /// </summary>
        private void FrmAnalyse_Click(object sender, EventArgs e)
        {
            btnPrint.Focus();
            VerificationSecuriteTxtPourcent();
        }

        /// <summary>
        /// fonction qui vérifie, si l'utilisateur n'a pas mit des valeurs farfelus dans la txtbox. et si 
        /// c'est le cas on remet l'ancienne valeur.
        /// </summary>
        private void VerificationSecuriteTxtPourcent()
        {
            // Only an empty box is put back to txtPre; any other text is left as typed.
            if (txtPourcent.Text == "")
            {
                txtPourcent.Text = txtPre;
            }
        }
        
        private void cmbTopPres_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (topPres == int.Parse(cmbTopPres.Text)) return;
            filtre = "topPres";
            ChangementTop(topPres, cmbTopPres);
        }

        private void cmbTopMut_SelectedIndexChanged_1(object sender, EventArgs e)
        {
            if (topMut == int.Parse(cmbTopMut.Text)) return;
            filtre = "topMut";
            ChangementTop(topMut, cmbTopMut);
        }

        private void cmbTopFourn_SelectedIndexChanged_1(object sender, EventArgs e)
        {
            if (topFourn == int.Parse(cmbTopFourn.Text)) return;
            filtre = "topFourn";
            ChangementTop(topFourn, cmbTopFourn);
        }
        #endregion

        #region Impression

        /// <summary>
        /// Swaps the statistics table and the map panel by flipping both, so only one shows as long
        /// as they start in opposite states. The &amp; in the caption makes the next letter the Alt
        /// shortcut. rTxtBox_ctrl is shown only with the map.
        /// </summary>
        private void btnMap_Click(object sender, EventArgs e)
        {
            tableLayoutPanel1.Visible = !tableLayoutPanel1.Visible;
            panelMap.Visible = !panelMap.Visible;

            if (panelMap.Visible)
            {
                ((Button)sender).Text = "&Stat";
                rTxtBox_ctrl.Visible = true;
            }
            else
            {
                ((Button)sender).Text = "&Map";
                rTxtBox_ctrl.Visible = false;
            }
        }

        /// <summary>
        /// Each print handler sends one report viewer's report to print through the viewer's own
        /// print command. The button name and the viewer name do not always match, for example
        /// btnDossier prints crvAnalyseLunettes.
        /// </summary>
        private void btnImprimerMarque_Click(object sender, EventArgs e)
        {
            crvMarque.PrintReport();
        }

        private void btnImpressionFourn_Click(object sender, EventArgs e)
        {
            crvFournisseur.PrintReport();
        }

        private void btnImprimerMut_Click(object sender, EventArgs e)
        {
            crvMutuelle.PrintReport();
        }

        private void btnImprimerPres_Click(object sender, EventArgs e)
        {
            crvAnalysePrescripteu.PrintReport();
        }

        private void btnImprimerCaG_Click(object sender, EventArgs e)
        {
            crvCAGlobal.PrintReport();
        }

        private void btnImpressionVendeur_Click(object sender, EventArgs e)
        {
            crvCAVendeur.PrintReport();
        }

        private void btnImpressionVendeurProduit_Click(object sender, EventArgs e)
        {
            crvCaVendeurProduit.PrintReport();
        }

        private void btnImpressionConseillerProduit_Click(object sender, EventArgs e)
        {
            crvCaConseillerProduit.PrintReport();
        }

        private void btnImpressionConseiller_Click(object sender, EventArgs e)
        {
            crvCaConseiller.PrintReport();
        }
        private void btnImprimerProvenance_Click(object sender, EventArgs e)
        {

            crvCaProvenance.PrintReport();
        }

        private void btnImprimerProduit_Click(object sender, EventArgs e)
        {
            crvCaProduit.PrintReport();
        }

        private void btnImprimerLL_Click(object sender, EventArgs e)
        {
            crvCaLl.PrintReport();
        }

        private void btnImprimerTranche_Click(object sender, EventArgs e)
        {
            crvTranche.PrintReport();
        }

        private void btnImprimerNc_Click(object sender, EventArgs e)
        {
            crvNC.PrintReport();
        }

        private void btnDossier_Click(object sender, EventArgs e)
        {
            crvAnalyseLunettes.PrintReport();
        }

        private void btnImprimerClient_Click(object sender, EventArgs e)
        {
            crvAnalyseClientele.PrintReport();
        }

        private void btnImprimerDevis_Click(object sender, EventArgs e)
        {
            crvAnalyseDevis.PrintReport();
        }
        #endregion Impression

        #region JS callBack
        /// <summary>
        /// Called by the map page with two corners as "lng,lat|lng,lat". It loads the matching
        /// clients whose first visit falls in the current period, then replaces the list window
        /// with one clickable label per client.
        /// </summary>
        public void AfficheFichesClients(string coords)
        {
            string monCoords = coords;
            string[] vectParts, coords1, coords2;

            vectParts = monCoords.Split('|');
            clients = new List<Client>();

            connection = GestionDb.ConnectionDb(connection, workingDb);

            // Index 0 of each pair is checked against longitude and index 1 against latitude. For
            // example "2.30,48.80|2.40,48.90" selects latitude 48.8 to 48.9 and longitude 2.3 to
            // 2.4. The first pair is used as the lower bound. Input without a "|" throws on
            // vectParts[1].
            coords1 = vectParts[0].Split(',');
            coords2 = vectParts[1].Split(',');

            // Coordinates pass through CoordonneeSql, so only number text reaches the SQL. The
            // inner join keeps only clients with an E_Mail row linked by Lien. The end date is
            // extended to 23:59:59 so visits on the last day count.
            string sql = "SELECT E_Mail, [Saisie des Clients].Nom, [Saisie des Clients].Prénom, [Saisie des Clients].[Date Naissance], [Saisie des Clients].[Date Première Visite], [Saisie des Clients].[Date Dernière Visite Optique], [Saisie des Clients].[Date Dernière Visite Lentille], [Saisie des Clients].Adresse1, [Saisie des Clients].Adresse2, [Saisie des Clients].CodePostal, [Saisie des Clients].Ville, [Saisie des Clients].Option FROM(E_Mail INNER JOIN[Saisie des Clients] ON E_Mail.Lien = [Saisie des Clients].N°) where (round(latitude,6) BETWEEN round(" + CoordonneeSql(coords1[1]) + ",6) AND round(" + CoordonneeSql(coords2[1]) + ",6)  AND round(longitude,6) BETWEEN round(" + CoordonneeSql(coords1[0]) + ",6) AND round(" + CoordonneeSql(coords2[0]) + ",6)) AND (([Date Première Visite]) >=#" + debut + "# And ([Date Première Visite])<=#" + fin + " 23:59:59#)";

            clients = GestionDb.RecupClientInfoFromPosition(sql, connection, clients);

            connection.Close();

            // Closing the old list also runs PanelClients_FormClosing, which closes any open
            // client cards.
            if (panelClients != null) panelClients.Close();

            // The closed list is kept only for its Location, so the new list reopens where the
            // user left the old one.
            Form oldPanelClient = panelClients;

            // AutoSize grows the list with its labels up to 600 pixels high; AutoScroll adds a
            // scroll bar past that.
            panelClients = new Form
            {
                Icon = new Icon(Application.StartupPath + "\\icones\\icone_optimum.ico"),
                AutoSize = true,
                Text = "Clients",
                FormBorderStyle = FormBorderStyle.Fixed3D,
                Size = new Size(0, 0),
                MaximumSize = new Size(int.MaxValue, 600),
                Name = "panelClients"
            };
            panelClients.FormClosing += PanelClients_FormClosing;

            if (oldPanelClient == null)
            {
                panelClients.StartPosition = FormStartPosition.Manual;
                // The first list takes panelMap's Location values.
                panelClients.Location = panelMap.Location;
            }
            else
            {
                panelClients.StartPosition = FormStartPosition.Manual;
                panelClients.Location = oldPanelClient.Location;
            }

            panelClients.BackColor = Color.White;
            panelClients.MinimizeBox = false;
            panelClients.MaximizeBox = false;

            panelClients.AutoScroll = true;
            panelClients.Show();
            //On créé les étiquettes
            Label lbl = new Label
            {
                AutoSize = true,
                MinimumSize = new Size(180, 40),
                Font = new Font("Arial", 14, FontStyle.Bold),
                Location = new Point(0, 0),
                Text = "Liste des Clients",
                TextAlign = ContentAlignment.TopCenter
            };

            // The title is Controls[0], so client i sits at Controls[i + 1];
            // PanelClient_FormClosing relies on this.
            panelClients.Controls.Add(lbl);

            for (int i = 0; i < clients.Count; i++)
            {
                // Each label's Name is its index in clients, which Label_Click reads back. Rows
                // are 30 pixels apart below the 40-pixel title: index 2 sits at y 100.
                lbl = new Label
                {
                    AutoSize = true,
                    MinimumSize = new Size(0, 30),
                    Name = i.ToString(),
                    Location = new Point(0, i * 30 + 40),
                    Text = clients[i].Nom + " " + clients[i].Prenom,
                    Font = new Font("Arial", 13),
                    TextAlign = ContentAlignment.MiddleLeft,
                    Cursor = Cursors.Hand
                };
                lbl.Click += Label_Click;
                panelClients.Controls.Add(lbl);
            }
        }

        /// <summary>
        /// Parses with the invariant culture and writes back in round-trip form with a dot. For
        /// example "48.8566" stays "48.8566". NumberStyles.Float does not accept a comma, so
        /// "48,85" and any other unparseable text become "0".
        /// </summary>
        private static string CoordonneeSql(string valeur)
        {
            double nombre;
            if (double.TryParse(valeur, NumberStyles.Float, CultureInfo.InvariantCulture, out nombre))
                return nombre.ToString("R", CultureInfo.InvariantCulture);
            return "0";
        }

        private void PanelClients_FormClosing(object sender, FormClosingEventArgs e)
        {
            // The forms are collected first and closed afterwards, because closing a form removes
            // it from Application.OpenForms while that collection is being enumerated.
            List<Form> formsToClose = new List<Form>();

            foreach (Form item in Application.OpenForms)
            {
                // Matches by title, so every open form titled "Client" is closed, meaning all the
                // cards.
                if (item.Text == "Client")
                    formsToClose.Add(item);
            }

            foreach (Form item in formsToClose)
            {
                item.Close();
            }
        }

        /// <summary>
        /// Toggles one client card. A LightBlue label means its card is open. Clicking it again
        /// clears the highlight and closes forms named with that index. Otherwise the label is
        /// highlighted and a new card is built.
        /// </summary>
        private void Label_Click(object sender, EventArgs e)
        {
            int i = int.Parse(((Label)sender).Name);

            if (((Label)sender).BackColor == Color.LightBlue)
            {
                ((Label)sender).BackColor = Color.Empty;
                List<Form> formsToClose = new List<Form>();

                foreach (Form item in Application.OpenForms)
                {
                    if (item.Name == i.ToString())
                        formsToClose.Add(item);
                }

                foreach (Form item in formsToClose)
                {
                    item.Close();
                }
            }
            else
            {
                ((Label)sender).BackColor = Color.LightBlue;

                // panelClient keeps the last card opened. A new card reuses that card's Location,
                // and the first card is centred on the screen.
                Form oldPanelClient = panelClient;

                panelClient = new Form
                {
                    Size = new Size(30, 30),
                    Name = i.ToString(),
                    Text = "Client",
                    BackColor = Color.White,
                    Icon = new Icon(Application.StartupPath + "\\icones\\icone_optimum.ico"),
                    AutoSize = true,
                    MinimizeBox = false,
                    MaximizeBox = false,
                    FormBorderStyle = FormBorderStyle.Fixed3D,
                };
                panelClient.FormClosing += PanelClient_FormClosing;

                if (oldPanelClient == null)
                {
                    panelClient.StartPosition = FormStartPosition.CenterScreen;
                }
                else
                {
                    panelClient.StartPosition = FormStartPosition.Manual;
                    panelClient.Location = oldPanelClient.Location;
                }

                panelClient.AutoScroll = true;

                // on affiche les informations sur le client sous la forme suivante

                //Nom :....  Prénom :....
                //Adresse :..........
                //          ..........
                //Code Postal..... Ville.....
                //Date de Naissance : ....
                //Date première visite : .....
                //Date dernière visite : ...
                //Portable : ...
                //E_mail : ...

                Label lbl;
                //Nom
                lbl = new Label
                {
                    MinimumSize = new Size(0, 40),
                    Font = new Font("Arial", 14, FontStyle.Bold),
                    Location = new Point(0, 0),
                    Dock = DockStyle.Top,
                    Text = "Fiche Client",
                    TextAlign = ContentAlignment.TopCenter
                };           

                // line counts rows; AddLabel places row n at y = n * 30 + 40, below the 40-pixel
                // title.
                int line = 0;

                panelClient.Controls.Add(lbl);
                //Nom
                lbl = AddLabel(line, 0, "Nom :", true);
                panelClient.Controls.Add(lbl);

                Label lbl2 = AddLabel(line, lbl.Width, clients[i].Nom, false);
                panelClient.Controls.Add(lbl2);

                //Prénom
                Label lbl3 = AddLabel(line, lbl.Width + lbl2.Width, "Prénom :", true);
                panelClient.Controls.Add(lbl3);

                Label lbl4 = AddLabel(line, lbl.Width + lbl2.Width + lbl3.Width, clients[i].Prenom, false);
                
                line++;
                panelClient.Controls.Add(lbl4);
                //Adresse
                if(clients[i].Adresse1 != "")
                {
                    Label lblAdr = AddLabel(line, 0, "Adresse :", true);
                    panelClient.Controls.Add(lblAdr);
                    panelClient.Controls.Add(AddLabel(line, lblAdr.Width, clients[i].Adresse1, false));
                    line++;

                    if (clients[i].Adresse2 != "")
                    {
                        panelClient.Controls.Add(AddLabel(line, 0, "   " + clients[i].Adresse2, false));
                        line++;
                    }
                }
                else
                {
                    if (clients[i].Adresse2 != "")
                    {
                        Label lblAdr = AddLabel(line, 0, "Adresse :", true);
                        panelClient.Controls.Add(lblAdr);
                        panelClient.Controls.Add(AddLabel(line, lblAdr.Width, clients[i].Adresse2, false));
                        line++;
                    }
                }

                //Code postal + Ville

                panelClient.Controls.Add(AddLabel(line, 0, "   " + clients[i].CodePostal + " " + clients[i].Ville, false));
                line++;

                //Date de naissance
                Label lblNaissance = AddLabel(line, 0, "Naissance :", true);
                panelClient.Controls.Add(lblNaissance);
                panelClient.Controls.Add(AddLabel(line, lblNaissance.Width, clients[i].DateDeNaissance, false));
                line++;

                //date première visite
                Label lblProfil = AddLabel(line, 0, "Date première Visite :", true);
                panelClient.Controls.Add(lblProfil);
                panelClient.Controls.Add(AddLabel(line, lblProfil.Width, clients[i].DatePremièreVisite, false));
                line++;

                //date dernière visite
                Label lblDateDernièreVisite = AddLabel(line, 0, "Date Dernière Visite :", true);
                panelClient.Controls.Add(lblDateDernièreVisite);
                panelClient.Controls.Add(AddLabel(line, lblDateDernièreVisite.Width, clients[i].DateDernièreVisite, false));
                line++;

                //Portable
                if (clients[i].Portable != "" && clients[i].Portable != "0")
                {
                    Label lblTéléphone = AddLabel(line, 0, "Portable :", true);
                    panelClient.Controls.Add(lblTéléphone);
                    panelClient.Controls.Add(AddLabel(line, lblTéléphone.Width, "0" + clients[i].Portable, false));
                    line++;
                }
                //Email
                if (clients[i].Email != "")
                {
                    Label lblMail = AddLabel(line, 0, "e-mail :", true);
                    panelClient.Controls.Add(lblMail);
                    panelClient.Controls.Add(AddLabel(line, lblMail.Width, clients[i].Email, false));
                }

                panelClient.Show();
            }
        }

        /// <summary>
        /// Clears the list label's highlight when a card closes, whatever the reason. Index i maps
        /// to Controls[i + 1] because of the title label. The count check skips the reset when the
        /// list has fewer controls than that.
        /// </summary>
        private void PanelClient_FormClosing(object sender, FormClosingEventArgs e)
        {
            int i = int.Parse(((Form)sender).Name);
            if (panelClients.Controls.Count > i + 1) ((Label)panelClients.Controls[i + 1]).BackColor = Color.Empty;
        }

        private static Label AddLabel(int line, int posx, string text, bool bold)
        {
            Label lbl = new Label();
            lbl.AutoSize = true;
            lbl.MinimumSize = new Size(0, 30);

            if (bold)
            {
                lbl.Font = new Font("Arial", 13, FontStyle.Bold);
            }
            else
            {
                lbl.Font = new Font("Arial", 13);
                lbl.Click += labelCopy;
                lbl.MouseMove += Label_MouseMove;
                lbl.Cursor = Cursors.Hand;
            }

            lbl.Location = new Point(posx, line * 30 + 40);
            lbl.Text = text;
            lbl.TextAlign = ContentAlignment.MiddleLeft;

            return lbl;
        }

        private static void Label_MouseMove(object sender, MouseEventArgs e)
        {
            // Shows the shared tool tooltip on the label each time the mouse moves over it.
            tool.Show("Copier dans le presse papier", (Label)sender);
        }

        private static void labelCopy(object sender, EventArgs e)
        {
            // Copies the clicked label's full text, including any leading spaces, then shows a
            // popup quoting it.
            string lbl = ((Label)sender).Text;
            Clipboard.SetText(lbl);

            Tulpep.NotificationWindow.PopupNotifier pop = new Tulpep.NotificationWindow.PopupNotifier
            {
                TitleText = "Optimum Map",
                ContentText = "\"" + lbl + "\"\n Copier dans le presse papier !"
            };

            pop.Popup();
        }
        #endregion JS callBack

        #endregion

        /// <summary>
        /// Disposes the components container before the base form, only when called with disposing
        /// true.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
