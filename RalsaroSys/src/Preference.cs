using System;
using System.IO;
using System.Globalization;
using System.Xml.Serialization;
using System.Runtime.CompilerServices;
using Ralsaro.Conversion;
using Microsoft.Win32;

namespace Ralsaro.Sys {
	public class Preference {

		//-- Attributs -----------------------------------------------------------------------------

		private static string mCodeLogiciel = "";

		private const string SUBKEY = @"Software\SN Ralsaro";


		//-- Méthodes relevant de l'instance -------------------------------------------------------

		/// <summary>
		/// Needs to be called inside main method to be functionnal to define the preference key to use
		/// </summary>
		/// <param name="code_logiciel"></param>
		public static void Init(string code_logiciel) {
			Preference.mCodeLogiciel = code_logiciel;
		}

		//-- Propriétés ----------------------------------------------------------------------------

		/// <summary>
		/// Code du logiciel
		/// </summary>
		public static string CodeLogiciel {
			get { return mCodeLogiciel; }
			set { mCodeLogiciel = value; }
		}


		//-- Méthodes ------------------------------------------------------------------------------

		/// <summary>
		/// Lecture d'une préférence de type chaîne de caractères, clef fonction du code logiciel
		/// </summary>
		/// <param name="nom_preference">Le nom de la clef sous laquelle est stockée la préférence</param>
		/// <returns>La valeur de la préférence, chaîne vide si elle n'existe pas</returns>
		// Mono's registry does not stand two threads opening the same key at once (a read may come
		// back empty), so every read and write here runs one at a time.
		[MethodImpl(MethodImplOptions.Synchronized)]
		public static string GetPreference(string nom_preference) {
			if (mCodeLogiciel.Length <= 0)
				throw new Exception("Aucun code logiciel défini pour récupérer une préférence.");
			// Plus besoin de connaitre la méthode utilisée pour créer la valeur : on a imposé un format en string
			RegistryKey key = Registry.CurrentUser.OpenSubKey(SUBKEY + @"\" + mCodeLogiciel);
			if (key == null)
				key = Registry.CurrentUser.CreateSubKey(SUBKEY + @"\" + mCodeLogiciel);
			string val = (string) key.GetValue(nom_preference, "");
			key.Close();
			return val;
		}

		/// <summary>
		/// Lecture d'une préférence générale de type chaîne de caractères, commune à tous les logiciels
		/// </summary>
		/// <param name="nom_preference">Le nom de la clef sous laquelle est stockée la préférence</param>
		/// <returns>La valeur de la préférence, chaîne vide si elle n'existe pas</returns>
		[MethodImpl(MethodImplOptions.Synchronized)]
		public static string GetPreferenceGenerale(string nom_preference) {
			// Plus besoin de connaitre la méthode utilisée pour créer la valeur : on a imposé un format en string
			RegistryKey key = Registry.CurrentUser.OpenSubKey(SUBKEY);
			if (key == null)
				key = Registry.CurrentUser.CreateSubKey(SUBKEY);
			string val = (string) key.GetValue(nom_preference, "");
			key.Close();
			return val;
		}

	/// <summary>
		/// Ecriture d'une préférence de type chaîne de caractères, clef fonction du code logiciel
		/// </summary>
		/// <param name="nom_preference">Le nom de la clef sous laquelle est stockée la préférence</param>
		/// <param name="valeur">valeur de la préférence</param>
		[MethodImpl(MethodImplOptions.Synchronized)]
		public static void SetPreference(string nom_preference, string valeur) {
			// Clef de base de l'application (c:\cu\Software\Sn Ralsaro)
			RegistryKey key = Registry.CurrentUser.OpenSubKey(SUBKEY + @"\" + mCodeLogiciel, true);
			if (key == null)
				key = Registry.CurrentUser.CreateSubKey(SUBKEY + @"\" + mCodeLogiciel);
			key.SetValue(nom_preference, valeur, RegistryValueKind.String);
			key.Close();
		}

		/// <summary>
		/// Ecriture d'une préférence de type decimal, clef fonction du code logiciel
		/// </summary>
		/// <param name="nom_preference">Le nom de la clef sous laquelle est stockée la préférence</param>
		/// <param name="valeur">valeur de la préférence</param>
		[MethodImpl(MethodImplOptions.Synchronized)]
		public static void SetPreference(string nom_preference, double valeur) {
			// On va la stocker en string afin d'être insensible aux séparateurs de décimaux
			RegistryKey key = Registry.CurrentUser.OpenSubKey(SUBKEY + @"\" + mCodeLogiciel, true);
			if (key == null)
				key = Registry.CurrentUser.CreateSubKey(SUBKEY + @"\" + mCodeLogiciel);
			key.SetValue(nom_preference, valeur.ToString(CultureInfo.InvariantCulture), RegistryValueKind.String);
			key.Close();
		}

		/// <summary>
		/// Ecriture d'une préférence de type bool, clef fonction du code logiciel
		/// </summary>
		/// <param name="nom_preference">Le nom de la clef sous laquelle est stockée la préférence</param>
		/// <param name="valeur">valeur de la préférence</param>
		[MethodImpl(MethodImplOptions.Synchronized)]
		public static void SetPreference(string nom_preference, bool valeur) {
			// Clef de base de l'application (c:\cu\Software\Sn Ralsaro)
			RegistryKey key = Registry.CurrentUser.OpenSubKey(SUBKEY + @"\" + mCodeLogiciel, true);
			if (key == null)
				key = Registry.CurrentUser.CreateSubKey(SUBKEY + @"\" + mCodeLogiciel);
			key.SetValue(nom_preference, Conversion.Conversion.BoolToString(valeur));
			key.Close();
		}

		/// <summary>
		/// Ecriture d'une préférence générale de type chaîne de caractères, commune à tous les logiciels
		/// </summary>
		/// <param name="nom_preference">Le nom de la clef sous laquelle est stockée la préférence</param>
		/// <param name="valeur">valeur de la préférence</param>
		[MethodImpl(MethodImplOptions.Synchronized)]
		public static void SetPreferenceGenerale(string nom_preference, string valeur) {
			// Clef de base de l'application (c:\cu\Software\Sn Ralsaro)
			RegistryKey key = Registry.CurrentUser.OpenSubKey(SUBKEY, true);
			if (key == null)
				key = Registry.CurrentUser.CreateSubKey(SUBKEY);
			key.SetValue(nom_preference, valeur, RegistryValueKind.String);
			key.Close();
		}

		//-- Méthodes de lecture de types spécifiques ----------------------------------------------

		/// <summary>
		/// Lecture d'une préférence de type integer
		/// </summary>
		/// <param name="nom_preference"></param>
		/// <returns></returns>
		public static int GetPreferenceInteger(string nom_preference) {
			int retour = 0;
			retour = Conversion.Conversion.StringToInteger(GetPreference(nom_preference), retour, true);
			return retour;
		}

		/// <summary>
		/// Lecture d'une préférence de type double
		/// </summary>
		/// <param name="nom_preference"></param>
		/// <returns></returns>
		public static double GetPreferenceDouble(string nom_preference, double retour = Double.NaN) {
			retour = Conversion.Conversion.StringToDouble(GetPreference(nom_preference), retour,false);
			return retour;
		}

		/// <summary>
		/// Lecture d'une préférence sérialisée en XML
		/// </summary>
		/// <param name="nom_preference"></param>
		/// <returns></returns>
		public static object GetPreferenceXmlType(string nom_preference, Type t) {
			string s = GetPreference(nom_preference);
			if (String.IsNullOrEmpty(s))
				return null;
			XmlSerializer xmlser = new XmlSerializer(t);
			return xmlser.Deserialize(new StringReader(s));
		}
	}
}
