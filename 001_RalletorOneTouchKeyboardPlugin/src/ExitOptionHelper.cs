/*
 * Holds the single icon pack file name that all the exit-option command classes return from
 * get_IconPackName.
 */
namespace Ralletor.OneTouchKeyboard.Plugin
{
	abstract class ExitOptionHelper
	{
		private ExitOptionHelper()
		{
		}

		public static readonly string IconPackName = "ExitOptionIconPack.dll";

	}
}
