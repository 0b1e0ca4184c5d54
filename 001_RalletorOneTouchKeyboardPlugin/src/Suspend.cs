/*
 * Defines the suspend command in the exit-option category, choosing its image, name, description
 * and icon index by whether CommandHelper.IsWindowsXP() reports XP. For example, on XP it shows
 * the Standby bitmap, the name スタンバイ and icon index 4; otherwise it shows the Sleep bitmap, the
 * name スリープ and index 1. Execute requests the suspend power state through
 * NativeMethodManaged.SetSystemPowerState, then raises the executed notification.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using Ralletor.Runtime.InteropServices;
using Ralletor.OneTouchKeyboard.Plugin.My.Resources;

namespace Ralletor.OneTouchKeyboard.Plugin
{
	/// <summary>
	/// プログラムの状態をメモリに保存した後、コンピューターを低電力の状態にします。
	/// コンピューターはすばやく低電力の状態に入り、すばやく復帰できます。
	/// 低電力の状態になると、コンピューターおよび画面の電源が切れます。
	/// </summary>
	public class Suspend : CommandBase
	{
		/// <summary>
		/// Chosen once at type initialization, while Name, Description and the icon index call
		/// IsWindowsXP again on each access.
		/// </summary>
		static readonly Bitmap commandImage = CommandHelper.IsWindowsXP() ? Resources.Standby : Resources.Sleep;

		/// <summary>
		/// <see cref="Suspend"/> のろインスタンスを既定値で初期化します。
		/// </summary>
		public Suspend()
		{
		}

		#region ICommand メンバ

		/// <summary>
		/// コマンド名を返します。
		/// </summary>
		/// <remarks>XP 以降は「スリープ」に改称されました。</remarks>
		public override string Name { get { return CommandHelper.IsWindowsXP() ? "スタンバイ" : "スリープ"; } }

		/// <summary>
		/// コマンドの動作や実行効果などの詳細な説明を返します。
		/// </summary>
		/// <remarks>XP 以降は「スリープ」に改称されました。</remarks>
		public override string Description
		{
			get
			{
				// Each branch joins two lines with Environment.NewLine, and the XP test picks
				// which wording is returned.
				return CommandHelper.IsWindowsXP() ? "コンピューターを低電力状態にし、Windows セッションを" +
					Environment.NewLine + "すばやく再開できるようにします。" :
					"すばやく作業を再開できるように、セッションをメモリに保持して" + Environment.NewLine +
					"コンピューターを低電力の状態にします。";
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
		public override int get_IconIndex(Dictionary<string, string> param)
		{
			// Index 4 on XP is the same index Hibernate returns, so both commands draw the same
			// icon from the pack there.
			return CommandHelper.IsWindowsXP() ? 4 : 1;
		}

		/// <summary>
		/// コマンドを実行します。
		/// </summary>
		/// <param name="param">コマンドのキーと値。</param>
		public override void Execute(Dictionary<string, string> param)
		{
			// OnExecuted below is reached only after this call returns without throwing.
			NativeMethodManaged.SetSystemPowerState(NativeMethodManaged.SystemPowerState.Suspend, false);
			OnExecuted(ExecutedEventArgs.Empty);
		}

		#endregion

	}
}
