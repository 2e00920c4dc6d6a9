using System;
using System.IO;
using System.Text;

namespace Ralsaro.IO
{
    /// <summary>
    /// Classe de gestion d'un fichier.
    /// </summary>
    /// <remarks>
    /// Permet de lire des fichiers avec plus de souplesse que ce que permet d'habitude .Net:
    /// - Possibilité de lire un fichier actuellement ouvert en écriture par une autre application.
    /// </remarks>
    public class Fichier
    {
        #region Attributs

        /// <summary>
        /// Chemin du fichier.
        /// </summary>
        private string mCheminFichier;

        /// <summary>
        /// Type d'ouverture du fichier, mode ouverture, mode accès...
        /// </summary>
        private Ralsaro.IO.General.eTypeOuvertureFichier mTypeOuvertureFichier;

        /// <summary>
        /// Objet permettant la lecture du fichier un octet à la fois.
        /// </summary>
        private FileStream mFileStream;

        /// <summary>
        /// Encodage par défaut (code page utilisée pour l'encodage des caractères).
        /// </summary>
        /// <remarks>
        /// Il sera déterminé automatiquement à partir du BOM s'il est présent dans le fichier, sinon ca sera cet encodage par défaut qui sera utilisé.
        /// </remarks>
        private Encoding mEncodageParDefaut;

        /// <summary>
        /// Accesseur pour l'encodage par défaut (code page utilisée pour l'encodage des caractères).
        /// </summary>
        /// <remarks>
        /// Il sera déterminé automatiquement à partir du BOM s'il est présent dans le fichier, sinon ca sera cet encodage par défaut qui sera utilisé.
        /// </remarks>
        public Encoding EncodageParDefaut
        {
            get { return mEncodageParDefaut; }
            set { mEncodageParDefaut = value; }
        }

        #endregion

        #region Methodes

        /// <summary>
        /// Constructeur de la classe de gestion des fichiers
        /// </summary>
        /// <param name="chemin_fichier">Chemin du fichier.</param>
        /// <param name="type_ouverture">Type d'ouverture du fichier, mode ouverture, mode accès...</param>
        public Fichier(string chemin_fichier, Ralsaro.IO.General.eTypeOuvertureFichier type_ouverture)
        {
            mCheminFichier = "";
            mTypeOuvertureFichier = General.eTypeOuvertureFichier.LectureSeuleNonBlocante;
            mEncodageParDefaut = Encoding.Default;

            mCheminFichier = chemin_fichier;
            mTypeOuvertureFichier = type_ouverture;
            mEncodageParDefaut = this.GetEncoding();
            switch (mTypeOuvertureFichier)
            {
                case General.eTypeOuvertureFichier.LectureSeuleNonBlocante:
                    mFileStream = new FileStream(mCheminFichier, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
                    break;
                default:
                    throw new NotSupportedException("Type d'ouverture de fichier non pris en compte \"" + mTypeOuvertureFichier.ToString() + "\".");
            }
        }

        /// <summary>
        /// Se positionner au début du fichier.
        /// </summary>
        public void RevenirAuDebutDuFichier()
        {
            switch (mTypeOuvertureFichier)
            {
                case General.eTypeOuvertureFichier.LectureSeuleNonBlocante:
                    try
                    {
                        mFileStream.Position = 0;
                    }
                    catch(Exception exc)
                    {
                    }
                    break;
                default:
                    throw new NotSupportedException("Type d'ouverture de fichier non pris en compte \"" + mTypeOuvertureFichier.ToString() + "\".");
            }
        }

        /// <summary>
        /// Se positionner au décalage/offset spécifié.
        /// </summary>
        /// <param name="offset">Offset/décalage à partir du début du fichier.</param>
        public void SePositionnerALOffset(long offset)
        {
            mFileStream.Seek(offset, System.IO.SeekOrigin.Begin);
        }

        /// <summary>
        /// Lire une ligne du fichier.
        /// </summary>
        /// <param name="encoding">Encodage utilisé dans le fichier à ouvrir. Si null on détermine automatiquement en fonction du BOM, s'il n'y a pas de BOM on utilisera la page de code par défaut de cette classe.</param>
        /// <returns>Ligne du fichier.</returns>
        public string LireLigne(Encoding encoding = null)
        {
            string ligne = "";
            byte[] ligne_octets = new byte[0];
            int i;
            
            // Détermination de l'encodage, passé en paramètre ou déterminé automatiquement par le BOM ou utilisation de l'encodage par défaut.
            if (encoding == null)
                encoding = mEncodageParDefaut;
            // Sauter les marques d'encodage pour ne pas qu'elles soient choisies comme première ligne (BOM, UTF7, UTF8, UTF32, codes page 949 et spécifiques à une langue...).
            // A file without the mark is read from its first byte.
            if (mFileStream.Position <= 0 && encoding.GetPreamble().Length > 0)
            {
                byte[] marque = new byte[encoding.GetPreamble().Length];
                mFileStream.Read(marque, 0, marque.Length);
                if (!System.Linq.Enumerable.SequenceEqual(marque, encoding.GetPreamble()))
                    mFileStream.Position = 0;
            }

            switch (mTypeOuvertureFichier)
            {
                case General.eTypeOuvertureFichier.LectureSeuleNonBlocante:
                    // The file is read one code unit at a time: one byte, two in UTF-16, four in UTF-32.
                    byte[] unite = new byte[encoding.GetByteCount("\n")];
                    i = mFileStream.Read(unite, 0, unite.Length) == unite.Length ? 0 : -1;
                    while (i >= 0)
                    {
                        string caractere_courant = encoding.GetString(unite);
                        if (caractere_courant == "\r" || caractere_courant == "\n")
                        {
                            if (caractere_courant != "\r")
                                break;
                            i = mFileStream.Read(unite, 0, unite.Length) == unite.Length ? 0 : -1;
                            if (i < 0 || encoding.GetString(unite) == "\n")
                                break;
                            mFileStream.Seek(-unite.Length, System.IO.SeekOrigin.Current);
                            break;
                        }
                        Array.Resize(ref ligne_octets, ligne_octets.Length + unite.Length);
                        unite.CopyTo(ligne_octets, ligne_octets.Length - unite.Length);
                        i = mFileStream.Read(unite, 0, unite.Length) == unite.Length ? 0 : -1;
                    }
                    break;
                default:
                    throw new NotSupportedException("Type d'ouverture de fichier non pris en compte \"" + mTypeOuvertureFichier.ToString() + "\".");
            }
            ligne = encoding.GetString(ligne_octets);

            if (ligne_octets.Length <= 0 && i <= -1)
            {
                ligne = null;
            }
            return ligne;
        }

        /// <summary>
        /// Lire le nombre d'octet spécifié.
        /// </summary>
        /// <param name="nb_octet_a_lire">Nombre d'octet à lire</param>
        /// <returns>Tableau d'octet du nombre spécifié.</returns>
        public byte[] LireOctets(long nb_octet_a_lire)
        {
            byte[] octets = new byte[nb_octet_a_lire-1 + 1];
            for (int i = octets.Length - 1; i >= 0; i--)
            {
                octets[i] = 0;
            }
            switch (mTypeOuvertureFichier)
            {
                case General.eTypeOuvertureFichier.LectureSeuleNonBlocante:
                    int i = mFileStream.ReadByte();
                    byte octet_courant;
                    long index = 0;
                    while (i >= 0 && index <= nb_octet_a_lire - 1)
                    {
                        octet_courant = (byte)i;
                        octets[index] = octet_courant;
                        index++;
                        if (index <= nb_octet_a_lire - 1)
                            i = mFileStream.ReadByte();
                    }
                    if (index < nb_octet_a_lire)
                        Array.Resize(ref octets, (int)index);
                    break;
                default:
                    throw new NotSupportedException("Type d'ouverture de fichier non pris en compte \"" + mTypeOuvertureFichier.ToString() + "\".");
            }
            return octets;
        }

        /// <summary>
        /// Vérifie si le fichier a atteint l'octet de fin de fichier.
        /// </summary>
        /// <returns>Vrai si le fichier est positionné à l'octet de fin de fichier</returns>
        public bool FinDeFichier()
        {
            bool fin_de_fichier = true;

            switch (mTypeOuvertureFichier)
            {
                case General.eTypeOuvertureFichier.LectureSeuleNonBlocante:
                    if (mFileStream.ReadByte() < 0)
                    {
                        fin_de_fichier = true;
                    }
                    else
                    {
                        mFileStream.Seek(-1, System.IO.SeekOrigin.Current);
                        fin_de_fichier = false;
                    }
                    break;
                default:
                    throw new NotSupportedException("Type d'ouverture de fichier non pris en compte \"" + mTypeOuvertureFichier.ToString() + "\".");
            }

            return fin_de_fichier;
        }

        /// <summary>
        /// Retourne le décalage/l'offset de lecture actuel du fichier.
        /// </summary>
        /// <returns>Décalage/offset de lecture actuel du fichier.</returns>
        public long PositionActuelle()
        {
            return mFileStream.Position;
        }

        /// <summary>
        /// Retourne la taille du fichier en octets.
        /// </summary>
        /// <returns>Taille du fichier en octets.</returns>
        public long TailleFichier()
        {
            return mFileStream.Length;
        }

        /// <summary>
        /// Fermer le fichier.
        /// </summary>
        public void FermerFichier()
        {
            switch (mTypeOuvertureFichier)
            {
                case General.eTypeOuvertureFichier.LectureSeuleNonBlocante:
                    mFileStream.Close();
                    break;
                default:
                    throw new NotSupportedException("Type d'ouverture de fichier non pris en compte \"" + mTypeOuvertureFichier.ToString() + "\".");
            }
        }

        /// <summary>
        /// Déterminer automatiquement l'encodage d'un fichier.
        /// </summary>
        /// <returns>Type System.Text.Encoding de l'encodage détecté ou si pas trouvé Type System.Text.Encoding de l'encodage par défaut.</returns>
        public Encoding GetEncoding()
        {
            Encoding encoding_detecte;
            byte[] ligne_entete_fichier = new byte[4];

            // Lire la ligne d'entête du fichier
            using (FileStream fichier_teste = new FileStream(mCheminFichier, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            {
                fichier_teste.Read(ligne_entete_fichier, 0, 4);
            }
            // Analyser pour comparer au codes des BOM standards ou si null utiliser encodage pas défaut
            if (ligne_entete_fichier[0] == 0x2b && ligne_entete_fichier[1] == 0x2f && ligne_entete_fichier[2] == 0x76)
            {
                encoding_detecte = Encoding.UTF7;
            }
            else if (ligne_entete_fichier[0] == 0xef && ligne_entete_fichier[1] == 0xbb && ligne_entete_fichier[2] == 0xbf)
            {
                encoding_detecte = new System.Text.UTF8Encoding(true);
            }
            else if (ligne_entete_fichier[0] == 0xff && ligne_entete_fichier[1] == 0xfe && !(ligne_entete_fichier[2] == 0 && ligne_entete_fichier[3] == 0))
            {
                encoding_detecte = Encoding.Unicode;
            }
            else if (ligne_entete_fichier[0] == 0xfe && ligne_entete_fichier[1] == 0xff)
            {
                encoding_detecte = Encoding.BigEndianUnicode;
            }
            else if (ligne_entete_fichier[0] == 0xff && ligne_entete_fichier[1] == 0xfe && ligne_entete_fichier[2] == 0 && ligne_entete_fichier[3] == 0)
            {
                encoding_detecte = new System.Text.UTF32Encoding(false, true);
            }
            else if (ligne_entete_fichier[0] == 0 && ligne_entete_fichier[1] == 0 && ligne_entete_fichier[2] == 0xfe && ligne_entete_fichier[3] == 0xff)
            {
                encoding_detecte = new System.Text.UTF32Encoding(true, true);
            }
            else
            {
                encoding_detecte = Encoding.Default;
            }
            return encoding_detecte;
        }

        /// <summary>
        /// Teste l'existence d'un fichier.
        /// </summary>
        /// <param name="chemin_fichier">Chemin du fichier.</param>
        /// <returns>Vrai si le fichier existe</returns>
        public static bool Existe(string chemin_fichier)
        {
            return System.IO.File.Exists(chemin_fichier);
        }

        /// <summary>
        /// Supprime un fichier.
        /// </summary>
        /// <param name="chemin_fichier">Chemin du fichier à supprimer.</param>
        public static void Supprimer(string chemin_fichier)
        {
            System.IO.File.Delete(chemin_fichier);
        }
        #endregion
    }
}
