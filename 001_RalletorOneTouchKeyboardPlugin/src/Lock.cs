using System.Collections.Generic;
using System.Drawing;
using Ralletor.Runtime.InteropServices;
using Ralletor.OneTouchKeyboard.Plugin.My.Resources;

namespace Ralletor.OneTouchKeyboard.Plugin
{
	/// <summary>
	/// Windows をロックして、ユーザーがロックを解除するためにパスワードを入力させます。
	/// </summary>
	public class Lock : CommandBase
	{
		/// <summary>
		/// The bitmap is loaded once per type and reused. The image does not change with the XP
		/// check that Name makes.
		/// </summary>
		static readonly Bitmap commandImage = Resources.Lock;

		/// <summary>
		/// <see cref="Lock"/> のろインスタンスを既定値で初期化します。
		/// </summary>
		public Lock()
		{
		}

		#region ICommand メンバ

		/// <summary>
		/// コマンド名を返します。
		/// </summary>
		public override string Name { get { return CommandHelper.IsWindowsXP() ? "ユーザーの切り替え" : "ロック"; } }

		/// <summary>
		/// コマンドの動作や実行効果などの詳細な説明を返します。
		/// </summary>
		public override string Description { get { return "このコンピューターをロックします。"; } }

		/// <summary>
		/// コマンドの分類を返します。
		/// </summary>
		public override string Category { get { return "終了オプション"; } }

		#endregion

		#region CommandBase メソッド

		/// <summary>
		/// コマンドに関連づけられている画像を返します。
		/// </summary>
		/// <param name="param">コマンドのキーと値。</param>
		/// <returns>コマンドに関連づけられている画像。</returns>
		public override Image this[Dictionary<string, string> param] { get { return commandImage; } }

		/// <summary>
		/// アイコンパックのファイル名を調べます。
		/// </summary>
		public override string get_IconPackName(Dictionary<string, string> param) { return ExitOptionHelper.IconPackName; }

		/// <summary>
		/// インデックスを調べます。
		/// </summary>
		public override int get_IconIndex(Dictionary<string, string> param) { return 3; }

		/// <summary>
		/// コマンドを実行します。
		/// </summary>
		/// <param name="param">コマンドのキーと値。</param>
		public override void Execute(Dictionary<string, string> param)
		{
			// Lock goes through NativeMethod, while the other commands here use
			// NativeMethodManaged.
			NativeMethod.LockWorkStation();
			// Raised right after the lock request returns without throwing. The call's result is
			// not checked.
			OnExecuted(ExecutedEventArgs.Empty);
		}

		#endregion

	}
}
