/*
 * Defines the log-off command in the exit-option category, with fixed texts, one shared bitmap,
 * and icon index 2 in the ExitOptionHelper pack. Execute asks NativeMethodManaged.ExitWindows for
 * a log-off with the Force option, then raises the executed notification. The param dictionary is
 * ignored throughout.
 */
using System.Collections.Generic;
using System.Drawing;
using Ralletor.Runtime.InteropServices;
using Ralletor.OneTouchKeyboard.Plugin.My.Resources;

namespace Ralletor.OneTouchKeyboard.Plugin
{
	/// <summary>
	/// 実行中のプログラムをすべて閉じて、現在のユーザーをログオフします。
	/// ログオフ後は、再びログオンしたりユーザーを切り替えたりできます。
	/// </summary>
	public class LogOff : CommandBase
	{
		/// <summary>
		/// Loaded once at type initialization from the LogOff resource, so all instances return
		/// this one Bitmap object.
		/// </summary>
		static readonly Bitmap commandImage = Resources.LogOff;

		/// <summary>
		/// <see cref="LogOff"/> のろインスタンスを既定値で初期化します。
		/// </summary>
		public LogOff()
		{
		}

		#region ICommand メンバ

		/// <summary>
		/// コマンド名を返します。
		/// </summary>
		public override string Name { get { return "ログオフ"; } }

		/// <summary>
		/// コマンドの動作や実行効果などの詳細な説明を返します。
		/// </summary>
		public override string Description { get { return "プログラムを閉じて、ログオフします。"; } }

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
		public override int get_IconIndex(Dictionary<string, string> param) { return 2; }

		/// <summary>
		/// コマンドを実行します。
		/// </summary>
		/// <param name="param">コマンドのキーと値。</param>
		public override void Execute(Dictionary<string, string> param)
		{
			// The option is fixed to Force, and nothing in param can change it.
			NativeMethodManaged.ExitWindows(
				NativeMethodManaged.ExitWindowsType.LogOff,
				NativeMethodManaged.ExitWindowsOption.Force);
			// Reached only after ExitWindows returns normally; if it throws, the executed
			// notification is skipped.
			OnExecuted(ExecutedEventArgs.Empty);
		}

		#endregion

	}
}
