/*
 * Provides the logging helpers: parsing a verbosity code into a message level, formatting an event
 * for a caller-supplied output delegate, and writing LigneLog entries to disk files.
 * EcrireFichierLog picks the target file name from the ParametresFichierLog of an IFichierLog. The
 * user settings NomFichierLog and TailleLimite carry the current file name and the previous mode
 * from one call to the next, so all calls share that state process-wide. When it creates a new
 * file, it first deletes expired files and persists the settings; then each call appends one line.
 */
using System;
using System.IO;
using Microsoft.VisualBasic;

namespace Ralsaro.Log
{
    public static class General
    {
        /// <summary>
        /// Levels are numbered 1 to 4, going from error to debug.
        /// </summary>
        public enum eTypeMessageLog
        {
            Erreur = 1,
            Attention = 2,
            Information = 3,
            Debug = 4
        }

        /// <summary>
        /// Matching is exact and case-sensitive: "E" or "1" give Erreur, "A", "W" or "2" give
        /// Attention, and "D" or "4" give Debug. Anything else, including "I", "3", lowercase
        /// letters and null, falls back to Information.
        /// </summary>
        public static General.eTypeMessageLog StringToeTypeMessageLog(string verbosite)
        {
            switch (verbosite)
            {
                case "E":
                case "1":
                    return General.eTypeMessageLog.Erreur;
                case "A":
                case "W":
                case "2":
                    return General.eTypeMessageLog.Attention;
                case "D":
                case "4":
                    return General.eTypeMessageLog.Debug;
                default:
                    return General.eTypeMessageLog.Information;
            }
        }

        public delegate void DelegateOnMessageLog(string s);

        /// <summary>
        /// Prefixes the message with the current time, not a time carried by the event, and a
        /// one-letter level tag, then hands the whole line to f. A level outside the four known
        /// values keeps the "[?]" tag.
        /// </summary>
        public static void OnMessageLog(MessageLogEventArgs e, DelegateOnMessageLog f)
        {
            string sTypeTxt = "[?]";
            switch (e.TypeMessage)
            {
                case eTypeMessageLog.Information:
                    sTypeTxt = "[I]";
                    break;
                case eTypeMessageLog.Attention:
                    sTypeTxt = "[A]";
                    break;
                case eTypeMessageLog.Erreur:
                    sTypeTxt = "[E]";
                    break;
                case eTypeMessageLog.Debug:
                    sTypeTxt = "[D]";
                    break;
            }
            f(DateAndTime.Now.ToString() + " : " + sTypeTxt + " " + e.Message);
        }

        /// <summary>
        /// Returns the size in bytes, or -1 when no file exists at that path; a directory path also
        /// gives -1.
        /// </summary>
        private static long GetFileLength(string sPathFile)
        {
            FileInfo oFileInfo = new FileInfo(sPathFile);
            long lngLength;

            if (oFileInfo.Exists)
            {
                lngLength = oFileInfo.Length;
            }
            else
            {
                lngLength = -1;
            }

            oFileInfo = null;
            return lngLength;
        }

        /// <summary>
        /// Clears the remembered name in memory only, without saving, so the next size-limited
        /// write starts a new timestamped file.
        /// </summary>
        public static void EffacerNomFichierLog()
        {
            Log.My.MySettings.Default.NomFichierLog = null;
        }

        /// <summary>
        /// A default or out-of-range date is replaced by the current time. The result is
        /// "yyyyMMdd", with "-HHmmss" added when the time of day is not exactly midnight, so a
        /// midnight value yields only the date part.
        /// </summary>
        public static string GetHorodatageFichier(DateTime d = default(DateTime))
        {
            if (DateTime.Compare(d, DateTime.MinValue) <= 0 || DateTime.Compare(d, DateTime.MaxValue) >= 0)
            {
                d = DateAndTime.Now;
            }

            string sHorodatage = Strings.Format(d, "yyyyMMdd");
            if (d.TimeOfDay != TimeSpan.Zero)
            {
                sHorodatage += "-" + Strings.Format(d, "HHmmss");
            }

            return sHorodatage;
        }

        /// <summary>
        /// Does nothing unless Actif is set, and catches every exception, so a failed write never
        /// reaches the caller.
        /// </summary>
        public static void EcrireFichierLog(IFichierLog ifichierdelog, LigneLog lignelog)
        {
            if (ifichierdelog.ParametresFichierLog.Actif)
            {
                try
                {
                    string sFichier = null;
                    string sNomFichier = null;
                    string sNomFichierLog = Log.My.MySettings.Default.NomFichierLog;
                    bool bTailleLimite = Log.My.MySettings.Default.TailleLimite;
                    int lngFileSize = 0;
                    // Guarantees a trailing backslash so the file name can be appended directly.
                    string sCheminLog = ifichierdelog.ParametresFichierLog.CheminFichierLog + (!ifichierdelog.ParametresFichierLog.CheminFichierLog.EndsWith("\\") ? "\\" : "");

                    // Daily files without a size limit give one file per date, named
                    // base_dd_MM_yyyy plus Extension appended as given. TailleLimite is cleared so
                    // that a later switch to a size-limited mode will not reuse this file.
                    if (ifichierdelog.ParametresFichierLog.SeparerParJour && ifichierdelog.ParametresFichierLog.TailleLimiteKo == 0)
                    {
                        sNomFichier = ifichierdelog.ParametresFichierLog.BaseNomFichierLog + "_" + Strings.Format(DateAndTime.Now, "dd_MM_yyyy") + ifichierdelog.ParametresFichierLog.Extension;
                        Log.My.MySettings.Default.TailleLimite = false;
                    }
                    else if (!ifichierdelog.ParametresFichierLog.SeparerParJour && ifichierdelog.ParametresFichierLog.TailleLimiteKo != 0)
                    {
                        //ATTENTION : la méthode Math.Ceiling ne fonctionne pas comme on l'attend (-> arrondi au supérieur en toutes circonstances ...).
                        lngFileSize = checked((int)Math.Round(Math.Floor(GetFileLength(sCheminLog + sNomFichierLog) / 1024d + 0.5)));
                        // Size is rounded to the nearest KB by adding 0.5 before flooring: 1535
                        // bytes gives 1 KB and 1536 gives 2. A missing file or a null name gives
                        // -1 bytes, which rounds to 0. The remembered file is reused only if it
                        // exists, is under the limit, was written in a size-limited mode, and has
                        // an extension exactly equal to Extension, dot included.
                        if (sNomFichierLog != null
                            && File.Exists(sCheminLog + sNomFichierLog)
                            && lngFileSize < ifichierdelog.ParametresFichierLog.TailleLimiteKo
                            && bTailleLimite
                            && string.CompareOrdinal(Path.GetExtension(sNomFichierLog), ifichierdelog.ParametresFichierLog.Extension) == 0)
                        {
                            sNomFichier = sNomFichierLog;
                        }
                        else
                        {
                            // Otherwise a fresh name stamped down to the second starts a new file.
                            sNomFichier = ifichierdelog.ParametresFichierLog.BaseNomFichierLog + "_" + Strings.Format(DateAndTime.Now, "dd_MM_yyyy_HH_mm_ss") + ifichierdelog.ParametresFichierLog.Extension;
                        }
                        // Records that this call used a size-limited mode; the next call reads it
                        // back through bTailleLimite.
                        Log.My.MySettings.Default.TailleLimite = true;
                    }
                    else if (ifichierdelog.ParametresFichierLog.SeparerParJour && ifichierdelog.ParametresFichierLog.TailleLimiteKo != 0)
                    {
                        //ATTENTION : la méthode Math.Ceiling ne fonctionne pas comme on l'attend (-> arrondi au supérieur en toutes circonstances ...).
                        lngFileSize = checked((int)Math.Round(Math.Floor(GetFileLength(sCheminLog + sNomFichierLog) / 1024d + 0.5)));
                        if (sNomFichierLog != null)
                        {
                            // Same reuse rule as the size-only case, plus the file's last write
                            // must fall on today's date, so the first write of each day rolls over
                            // even when the file is under the limit.
                            if (File.Exists(sCheminLog + sNomFichierLog)
                                && DateTime.Compare(File.GetLastWriteTime(sCheminLog + sNomFichierLog).Date, DateAndTime.Now.Date) == 0
                                && lngFileSize < ifichierdelog.ParametresFichierLog.TailleLimiteKo
                                && bTailleLimite
                                && string.CompareOrdinal(Path.GetExtension(sNomFichierLog), ifichierdelog.ParametresFichierLog.Extension) == 0)
                            {
                                sNomFichier = sNomFichierLog;
                            }
                            else
                            {
                                sNomFichier = ifichierdelog.ParametresFichierLog.BaseNomFichierLog + "_" + Strings.Format(DateAndTime.Now, "dd_MM_yyyy_HH_mm_ss") + ifichierdelog.ParametresFichierLog.Extension;
                            }
                        }
                        else
                        {
                            // With no remembered name, a timestamped file is always started.
                            sNomFichier = ifichierdelog.ParametresFichierLog.BaseNomFichierLog + "_" + Strings.Format(DateAndTime.Now, "dd_MM_yyyy_HH_mm_ss") + ifichierdelog.ParametresFichierLog.Extension;
                        }
                        Log.My.MySettings.Default.TailleLimite = true;
                    }
                    else
                    {
                        Log.My.MySettings.Default.TailleLimite = false;
                        // With neither daily splitting nor a size limit, a single fixed file is
                        // used, and a dot is added when Extension lacks one.
                        sNomFichier = ifichierdelog.ParametresFichierLog.BaseNomFichierLog + (ifichierdelog.ParametresFichierLog.Extension.StartsWith(".") ? "" : ".") + ifichierdelog.ParametresFichierLog.Extension;
                    }

                    sFichier = sCheminLog;

                    // File.Exists is false for a directory path, so CreateDirectory runs on every
                    // call. It does nothing when the directory exists, and a failure is ignored
                    // here and caught at the write instead.
                    if (!File.Exists(sFichier))
                    {
                        try
                        {
                            Directory.CreateDirectory(sFichier);
                        }
                        catch (Exception)
                        {
                            //tant pis ...
                        }
                    }

                    sFichier = sFichier + sNomFichier;

                    // Cleanup and saving of settings happen only when the chosen file does not
                    // exist yet, that is, once per new file.
                    if (!File.Exists(sFichier))
                    {
                        //nettoyage des anciens fichiers de log
                        if (ifichierdelog.ParametresFichierLog.NbJourConservation >= 0)
                        {
                            // Runs only when NbJourConservation is 0 or more; the default -1 keeps
                            // everything.
                            DirectoryInfo di = new DirectoryInfo(ifichierdelog.ParametresFichierLog.CheminFichierLog);
                            FileInfo[] diTabFichiers = di.GetFiles(ifichierdelog.ParametresFichierLog.BaseNomFichierLog + "*" + ifichierdelog.ParametresFichierLog.Extension);

                            foreach (FileInfo diFile in diTabFichiers)
                            {
                                // Deletes files whose last write date is before today minus N
                                // days. With N = 7, a file last written 8 days ago is deleted and
                                // one written 7 days ago is kept; N = 0 removes every file not
                                // written today.
                                if (DateTime.Compare(diFile.LastWriteTime.Date, DateAndTime.Now.Date.AddDays(-ifichierdelog.ParametresFichierLog.NbJourConservation)) < 0)
                                {
                                    diFile.Delete();
                                }
                            }
                        }

                        //création nouveaux fichiers de log
                        StreamWriter oFile = File.CreateText(sFichier);
                        // The name and the TailleLimite flag set above are persisted together by
                        // Save, before the new empty file is closed.
                        Log.My.MySettings.Default.NomFichierLog = sNomFichier;
                        Log.My.MySettings.Default.Save();
                        oFile.Close();
                    }

                    //ajout ligne log
                    StreamWriter oStreamWriter = File.AppendText(sFichier);
                    // WriteLine uses LigneLog.ToString, so the line reads date, time, level tag
                    // and message.
                    oStreamWriter.WriteLine(lignelog);
                    oStreamWriter.Close();
                }
                catch (Exception)
                {
                }
            }
        }
    }
}
