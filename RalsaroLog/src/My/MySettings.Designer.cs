using System.CodeDom.Compiler;
using System.ComponentModel;
using System.Configuration;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using Microsoft.VisualBasic.CompilerServices;
namespace Ralsaro.Log.My
{
	[GeneratedCode("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "15.7.0.0")]
	[EditorBrowsable(EditorBrowsableState.Advanced)]
	internal sealed class MySettings : ApplicationSettingsBase
	{
		private static MySettings defaultInstance = (MySettings)SettingsBase.Synchronized(new MySettings());
		public static MySettings Default
		{
			get
			{
				return defaultInstance;
			}
		}
		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("")]
		public string NomFichierLog
		{
			get
			{
				return Conversions.ToString(this["NomFichierLog"]);
			}
			set
			{
				this["NomFichierLog"] = value;
			}
		}
		[UserScopedSetting]
		[DebuggerNonUserCode]
		[DefaultSettingValue("False")]
		public bool TailleLimite
		{
			get
			{
				return Conversions.ToBoolean(this["TailleLimite"]);
			}
			set
			{
				this["TailleLimite"] = value;
			}
		}
	}
}
