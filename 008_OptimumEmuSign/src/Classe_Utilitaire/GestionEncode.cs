/*
 * Looks up an installed GDI+ image encoder by MIME subtype (for example "png" becomes "image/png")
 * and returns the first encoder whose MIME type matches exactly; when none matches, it appends a
 * line to the log and returns null.
 */
using Optimum_EmuSign.Classe_Utilitaire;
using System.Drawing.Imaging;
using System.IO;

namespace Optimum_EmuSign.Classe_Utilitaire
{
    public abstract class GestionEncode
    {
        public static ImageCodecInfo TrouverEncodeurImage(string typeEncode)
        {
            string mimeType = "image/" + typeEncode;
            foreach (ImageCodecInfo encodeur in ImageCodecInfo.GetImageEncoders())
            {
                if (encodeur.MimeType == mimeType)
                    return encodeur;
            }
            StreamWriter SW = File.AppendText(@".\fichierLOG");
            SW.WriteLine("Obtention du codec de l'image + renvoie de celui-ci si possible...");
            SW.Close();
            return null;
        }
    }
}
