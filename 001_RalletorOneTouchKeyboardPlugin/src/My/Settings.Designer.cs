using System.Runtime.CompilerServices;
using System.Configuration;
using System.Diagnostics;
using System.CodeDom.Compiler;
using Microsoft.VisualBasic;

namespace Ralletor.OneTouchKeyboard.Plugin.My {
	[global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
	[global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "9.0.0.0")]
	[global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
	internal sealed class MySettings : global::System.Configuration.ApplicationSettingsBase {
		
		private static MySettings defaultInstance = ((MySettings)(global::System.Configuration.SettingsBase.Synchronized(new MySettings())));
		
		[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
		public MySettings() {
		}
		
		public static MySettings Default {
			get {
				return defaultInstance;
			}
		}
	}
}

namespace Ralletor.OneTouchKeyboard.Plugin.My
{
	[global::Microsoft.VisualBasic.HideModuleNameAttribute(), global::System.Diagnostics.DebuggerNonUserCodeAttribute(), global::Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute(), global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
	internal sealed class MySettingsProperty {
		
		[global::System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")]
		internal static global::Ralletor.OneTouchKeyboard.Plugin.My.MySettings Settings {
			get {
				return global::Ralletor.OneTouchKeyboard.Plugin.My.MySettings.Default;
			}
		}
	}
}
