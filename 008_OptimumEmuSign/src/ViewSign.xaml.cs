/*
 * Shows a signature window whose InkCanvas the user signs. On Valider, the ink is rendered to a
 * bitmap and saved as signCust.png beside the executable, and each outcome is reported through
 * GestionXml.GenererRetour, which writes the reply XML and closes the window. Each failure stage
 * has its own code: 11 initialisation, 21 rendering, 22 encoder lookup, 23 encoder parameters and
 * 24 saving, while 0 means success and 40 cancellation. The constructor reads the request first,
 * so later replies can carry its methode. Progress lines are appended to fichierLOG throughout.
 */
using System;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Windows.Ink;
using System.Drawing.Imaging;
using Optimum_EmuSign.Classe_Utilitaire;
using System.IO;
using System.Drawing;

namespace Optimum_EmuSign
{
    /// <summary>
    /// Logique d'interaction pour ViewSign.xaml
    /// </summary>
    public partial class ViewSign : Window
    {
        public ViewSign()
        {
            // The log is deleted at start-up so fichierLOG holds only this run's lines; later
            // appends recreate it.
            if (File.Exists(System.Windows.Forms.Application.StartupPath + @"\fichierLOG"))
            {
                File.Delete(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
            }
            try
            {
                InitializeComponent();
                // The label shows the option5 text; a missing or unreadable request yields null,
                // which leaves the label without content instead of throwing.
                lblRes.Content = GestionXml.GetStringLbl();
            }
            catch (Exception err)
            {
                // A failure in InitializeComponent or in the label assignment gives reply code 11,
                // with the exception message as reponse, and closes the window.
                GestionXml.GenererRetour(this, "Erreur d'initialisation", 11, err.Message);
            }
            // This line sits outside the try, so it is appended even after an initialisation
            // failure.
            StreamWriter SW = File.AppendText(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
            SW.WriteLine("Initialisation du composant...");
            SW.Close();
        }

        private void btnValider_Click(object sender, RoutedEventArgs e)
        {
            double _Width = ikcSignature.ActualWidth;
            double _Height = ikcSignature.ActualHeight;
            // At 96 DPI one device-independent unit is one pixel, so the bitmap matches the canvas
            // size after rounding: 300.4 by 150.6 units gives 300 by 151 pixels.
            RenderTargetBitmap _Sign = new RenderTargetBitmap((Int32)Math.Round(_Width), (Int32)Math.Round(_Height), 96d, 96d, PixelFormats.Default);
            try
            {
                DrawingVisual _Visual = new DrawingVisual();
                using (DrawingContext _DrawingContext = _Visual.RenderOpen())
                {
                    // Painting the canvas with a VisualBrush into a rectangle starting at (0,0)
                    // captures its current look, strokes included, at the bitmap's origin rather
                    // than at the canvas's place in the window.
                    VisualBrush _VisualBrush = new VisualBrush(ikcSignature);
                    _DrawingContext.DrawRectangle(_VisualBrush, null, new Rect(new System.Windows.Point(), new System.Windows.Size(_Width, _Height)));
                    StreamWriter SW = File.AppendText(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
                    SW.WriteLine("Récupération de l'image de retour encodé...");
                    SW.Close();
                }
                // Render runs after the using block because a DrawingVisual's content is committed
                // only when its DrawingContext is closed.
                _Sign.Render(_Visual);
            }
            catch (Exception err)
            {
                // After error 21 the window is closed and the click ends.
                GestionXml.GenererRetour(this, "Erreur recuperation de la signature", 21, err.Message);
                return;
            }
            // WPF and GDI+ bitmaps are different types, so the rendered image goes through an
            // in-memory BMP to become a System.Drawing.Bitmap that can be saved with a chosen
            // encoder and parameters.
            BmpBitmapEncoder _BmpBitmapEncoder = new BmpBitmapEncoder();
            _BmpBitmapEncoder.Frames.Add(BitmapFrame.Create(_Sign));
            System.IO.MemoryStream _MemoryStream = new System.IO.MemoryStream();
            _BmpBitmapEncoder.Save(_MemoryStream);
            System.Drawing.Bitmap input = new Bitmap(_MemoryStream);

            ImageCodecInfo myImageCodecInfo = null;
            try
            {
                // The lookup returns null rather than throwing when no PNG encoder exists, so this
                // catch covers only exceptions from the encoder enumeration or the log writes.
                myImageCodecInfo = GestionEncode.TrouverEncodeurImage("png");
                StreamWriter SW = File.AppendText(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
                SW.WriteLine("Récurération des informations d'encodage...");
                SW.Close();
            }
            catch(Exception err)
            {
                GestionXml.GenererRetour(this, "Erreur recuperation des info d'encodage", 22, err.Message);
                return;
            }
            EncoderParameters myEncoderParameters = new EncoderParameters(1);
            try
            {
                // Quality 85 is the only parameter, matching the single slot allocated in
                // EncoderParameters.
                EncoderParameter myEncoderParameter =
                new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (System.Int64)85);
                if (myImageCodecInfo == null){
                    return;
                }
                myEncoderParameters.Param[0] = myEncoderParameter;
                StreamWriter SW = File.AppendText(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
                SW.WriteLine("Définition des paramètres d'encodage par rapport au codec...");
                SW.Close();
            }
            catch(Exception err)
            {
                GestionXml.GenererRetour(this, "Erreur encodage de la signature", 23, err.Message);
                return;
            }

            // The copy does not depend on the memory stream the input bitmap was loaded from, so
            // input can be disposed before saving.
            Bitmap sortie = new Bitmap(input);
            input.Dispose();
            try{
                // Saving replaces any earlier signCust.png in the start-up folder.
                sortie.Save(System.Windows.Forms.Application.StartupPath + "/signCust.png", myImageCodecInfo, myEncoderParameters);
                sortie.Dispose();
                StreamWriter SW = File.AppendText(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
                SW.WriteLine("Sauvegarde de l'image Sign.png...");
                SW.Close();
            }
            catch(Exception err){
                GestionXml.GenererRetour(this, "Erreur sauvegarde de l'image", 24, err.Message);
                return;
            }
            // Reached only when every stage above succeeded; code 0 carries both a success message
            // and a reply text.
            GestionXml.GenererRetour(this, "La fonction s'est déroulée avec Succès", 0, "Tout s'est bien deroulé");
        }

        private void btnAnnuler_Click(object sender, RoutedEventArgs e)
        {
            // Cancelling writes code 40 with an empty reponse and closes the window before the log
            // line is appended.
            GestionXml.GenererRetour(this, "Annulation", 40);
            StreamWriter SW = File.AppendText(System.Windows.Forms.Application.StartupPath + @"\fichierLOG");
            SW.WriteLine("Le bouton \"Annuler\" a était pressé...");
            SW.Close();
        }

        private void Window_MouseLeftButtonDown(object sender, MouseButtonEventArgs e)
        {
            // DragMove lets the user move the borderless-style window by pressing the left button
            // on any area that passes this event through.
            DragMove();
        }
    }
}
