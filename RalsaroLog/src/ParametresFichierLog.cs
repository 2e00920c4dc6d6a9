/*
 * Holds the mutable options that EcrireFichierLog reads on every write to choose the folder, file
 * name, rollover mode and retention, so a change takes effect on the next write.
 */
using System;
using Microsoft.VisualBasic.ApplicationServices;

namespace Ralsaro.Log
{
    public class ParametresFichierLog
    {
        /// <summary>
        /// 0 means no size limit; any other value, in KB, makes files roll over by size.
        /// </summary>
        private int mTailleLimiteKo = 0;
        private bool mSeparerParJour = false;
        /// <summary>
        /// Defaults to the application's directory as reported by ApplicationBase.Info.
        /// </summary>
        private string mCheminFichierLog = new ApplicationBase().Info.DirectoryPath;
        /// <summary>
        /// Must be set before logging, because the file names and the cleanup pattern are all built
        /// from it.
        /// </summary>
        private string mBaseNomFichierLog = null;
        /// <summary>
        /// Number of days to keep old files; a negative value such as the default -1 disables
        /// deletion.
        /// </summary>
        private int mNbJourConservation = -1;
        private DateTime mDateCreation = DateTime.MinValue;
        /// <summary>
        /// Kept with its leading dot, because the daily and size-limited names append it as is and
        /// reuse compares it with Path.GetExtension.
        /// </summary>
        private string mExtension = ".txt";
        /// <summary>
        /// Off by default, so nothing is written until it is enabled.
        /// </summary>
        private bool mactif = false;


        public int TailleLimiteKo
        {
            get
            {
                return mTailleLimiteKo;
            }

            set
            {
                mTailleLimiteKo = value;
            }
        }


        public bool SeparerParJour
        {
            get
            {
                return mSeparerParJour;
            }
            set
            {
                mSeparerParJour = value;
            }
        }
        public string CheminFichierLog
        {
            get
            {
                return mCheminFichierLog;
            }
            set
            {
                mCheminFichierLog = value;
            }
        }
        public string BaseNomFichierLog
        {
            get
            {
                return mBaseNomFichierLog;
            }
            set
            {
                mBaseNomFichierLog = value;
            }
        }

        public int NbJourConservation
        {
            get
            {
                return mNbJourConservation;
            }
            set
            {
                mNbJourConservation = value;
            }
        }

        public bool Actif
        {
            get
            {
                return mactif;
            }
            set
            {
                mactif = value;
            }
        }

        public DateTime DateCreation
        {
            get
            {
                return mDateCreation;
            }
            set
            {
                mDateCreation = value;
            }
        }
        public string Extension
        {
            get
            {
                return mExtension;
            }
            set
            {
                mExtension = value;
            }
        }
    }
}
