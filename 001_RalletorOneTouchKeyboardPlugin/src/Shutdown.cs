/*
 * Defines the shutdown command in the exit-option category, with fixed texts, one shared bitmap,
 * and icon index 0 in the ExitOptionHelper pack. Execute makes the same
 * NativeMethodManaged.ExitWindows call as LogOff, differing only in passing the Shutdown type, and
 * then raises the executed notification. The param dictionary is never read.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using Ralletor.Runtime.InteropServices;
using Ralletor.OneTouchKeyboard.Plugin.My.Resources;

namespace Ralletor.OneTouchKeyboard.Plugin
{
	/// <summary>
	/// コンピューターを停止し、対応していれば電源を切ります。
	/// </summary>
	public class Shutdown : CommandBase
	{
		/// <summary>
		/// Read once at type initialization, so every instance and every indexer call returns this
		/// same Bitmap.
		/// </summary>
		static readonly Bitmap commandImage = Resources.Shutdown;

		/// <summary>
		/// <see cref="Shutdown"/> のろインスタンスを既定値で初期化します。
		/// </summary>
		public Shutdown()
		{
		}

		#region ICommand メンバ

		/// <summary>
		/// コマンド名を返します。
		/// </summary>
		public override string Name { get { return "シャットダウン"; } }

		/// <summary>
		/// コマンドの動作や実行効果などの詳細な説明を返します。
		/// </summary>
		public override string Description
		{
			get
			{
				// The two parts are joined by Environment.NewLine, giving a two-line description.
				return "開いているプログラムを全て閉じて、Windows をシャットダウンしてから" +
					Environment.NewLine + "コンピューターの電源を切ります。";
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
		public override int get_IconIndex(Dictionary<string, string> param) { return 0; }

		/// <summary>
		/// コマンドを実行します。
		/// </summary>
		/// <param name="param">コマンドのキーと値。</param>
		public override void Execute(Dictionary<string, string> param)
		{
			// Force is fixed here, and param has no say in the exit type or option.
			NativeMethodManaged.ExitWindows(
				NativeMethodManaged.ExitWindowsType.Shutdown,
				NativeMethodManaged.ExitWindowsOption.Force);
			// Runs only if ExitWindows returns without throwing.
			OnExecuted(ExecutedEventArgs.Empty);
		}

		#endregion

	}
}
