using System;
using System.IO;
using System.Security;
using System.Security.Cryptography;

namespace Ralsaro.IO
{
    public sealed class General
    {
        /// <summary>
        /// Méthode pour le calcul du checksum MD5 d'un fichier.
        /// </summary>
        /// <param name="chemin_fichier">Chemin du fichier où calculer le checksum MD5.</param>
        /// <returns>Chaine au format hexadécimal du checksum MD5 du fichier spécifié.</returns>
        public static string MD5SumFichier(string chemin_fichier)
        {
            string chk_sum_fichier = "";
            
            // Vérification de l'existence du fichier
            if (!File.Exists(chemin_fichier))
                throw new Exception("Fichier " + chemin_fichier + " inexistant.");

            // Calcul du checksum MD5
            System.IO.FileStream fichier = null;
            try
            {
                fichier = File.Open(chemin_fichier, FileMode.Open, FileAccess.Read);
                MD5CryptoServiceProvider md5 = new MD5CryptoServiceProvider();
                byte[] md5_octets = md5.ComputeHash(fichier);
                // Écriture décimal chaine hexa
                string chk_sum_octets_tmp = "";
                foreach (byte octet_chksum_tmp in md5_octets)
                {
                    if (octet_chksum_tmp < 0x10)
                        chk_sum_octets_tmp += "0" + octet_chksum_tmp.ToString("X");
                    else
                        chk_sum_octets_tmp += octet_chksum_tmp.ToString("X");
                }
                chk_sum_fichier = chk_sum_octets_tmp;
                fichier.Close();
            }
            catch (Exception exc)
            {
                throw;
            }
            finally { 
				if(fichier!=null)
					fichier.Close(); }
            return chk_sum_fichier;
        }
        
        #region Définition de types
        /// <summary>
        /// Type énuméré listant les types d'ouverture du fichier (mode ouverture, mode accès...)
        /// </summary>
        public enum eTypeOuvertureFichier
        {
            /// <summary>
            /// Ouvert en lecture seule
            /// </summary>
            LectureSeuleNonBlocante
        }
        #endregion
    }
}
