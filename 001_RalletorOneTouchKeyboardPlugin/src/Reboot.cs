using System;
using System.Collections.Generic;
using System.Drawing;
using Ralletor.Runtime.InteropServices;
using Ralletor.OneTouchKeyboard.Plugin.My.Resources;

namespace Ralletor.OneTouchKeyboard.Plugin
{
	/// <summary>
	/// 実行中のプログラムをすべて閉じて、Windows をシャットダウンしてから Windows を再起動します。
	/// </summary>
	public class Reboot : CommandBase
	{
		/// <summary>
		/// The bitmap is loaded once, when the type is initialized, and shared by every instance.
		/// </summary>
		static readonly Bitmap commandImage = Resources.Reboot;

		/// <summary>
		/// <see cref="Reboot"/> のろインスタンスを既定値で初期化します。
		/// </summary>
		public Reboot()
		{
		}

		#region ICommand メンバ

		/// <summary>
		/// コマンド名を返します。
		/// </summary>
		public override string Name { get { return "再起動"; } }

		/// <summary>
		/// コマンドの動作や実行効果などの詳細な説明を返します。
		/// </summary>
		public override string Description
		{
			get
			{
				// The two-line text is built with Environment.NewLine, in the same way as the
				// Shutdown description.
				return "開いているプログラムを全て閉じて、Windows をシャットダウンしてから" +
					Environment.NewLine + "Windows を再起動します。";
			}
		}

		/// <summary>
		/// コマンドの分類を返します。
		/// </summary>
		public override string Category { get { return "終了オプション"; } }

		#endregion

		#region CommandBase メソッド

		/// <summary>
		/// コマンドに関連づけられている画像を返します。
		/// </summary>
		public override Image this[Dictionary<string, string> param] { get { return commandImage; } }

		/// <summary>
		/// アイコンパックのファイル名を調べます。
		/// </summary>
		public override string get_IconPackName(Dictionary<string, string> param) { return ExitOptionHelper.IconPackName; }

		/// <summary>
		/// インデックスを調べます。
		/// </summary>
		public override int get_IconIndex(Dictionary<string, string> param) { return 5; }

		/// <summary>
		/// コマンドを実行します。
		/// </summary>
		/// <param name="param">コマンドのキーと値。</param>
		public override void Execute(Dictionary<string, string> param)
		{
			// Same call as Shutdown and LogOff, differing only in ExitWindowsType. The Force
			// option is passed and the result is not checked.
			NativeMethodManaged.ExitWindows(
				NativeMethodManaged.ExitWindowsType.Reboot,
				NativeMethodManaged.ExitWindowsOption.Force);
			// Raised only if ExitWindows returns without throwing. Listeners may run while Windows
			// is restarting.
			OnExecuted(ExecutedEventArgs.Empty);
		}

		#endregion

	}
}
