/*
 * Defines the hibernate command in the exit-option category, with a fixed name, description and
 * category, one shared bitmap, and icon index 4 in the ExitOptionHelper pack. Execute requests the
 * hibernate power state through NativeMethodManaged.SetSystemPowerState and then raises the
 * executed notification. No member reads the param dictionary.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using Ralletor.Runtime.InteropServices;
using Ralletor.OneTouchKeyboard.Plugin.My.Resources;

namespace Ralletor.OneTouchKeyboard.Plugin
{
	/// <summary>
	/// プログラムの状態をメモリに保存し、ハードディスクに同じ状態を書き込んだ後、
	/// コンピューターを停止します。
	/// </summary>
	public class Hibernate : CommandBase
	{
		/// <summary>
		/// Read once when the type is initialized, so every instance and every indexer call returns
		/// this same Bitmap object, whatever param holds.
		/// </summary>
		static readonly Bitmap commandImage = Resources.Hibernate;

		/// <summary>
		/// <see cref="Hibernate"/> のろインスタンスを既定値で初期化します。
		/// </summary>
		public Hibernate()
		{
		}

		#region ICommand メンバ

		/// <summary>
		/// コマンド名を返します。
		/// </summary>
		public override string Name { get { return "休止状態"; } }

		/// <summary>
		/// コマンドの動作や実行効果などの詳細な説明を返します。
		/// </summary>
		public override string Description
		{
			get
			{
				// Environment.NewLine splits the text into three lines using the platform's
				// newline sequence.
				return "現在のデスクトップの状態をハードディスクに保存し、" +
					Environment.NewLine + "コンピューターをシャットダウンします。次回起動したときには、" +
					Environment.NewLine + "現在の状態が再現されます。";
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
		public override int get_IconIndex(Dictionary<string, string> param) { return 4; }

		/// <summary>
		/// コマンドを実行します。
		/// </summary>
		/// <param name="param">コマンドのキーと値。</param>
		public override void Execute(Dictionary<string, string> param)
		{
			// OnExecuted below runs only after this call returns; if it throws, no executed
			// notification is raised.
			NativeMethodManaged.SetSystemPowerState(NativeMethodManaged.SystemPowerState.Hibernate, false);
			OnExecuted(ExecutedEventArgs.Empty);
		}

		#endregion

	}
}
