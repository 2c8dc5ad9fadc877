/*
 * Holds the framework's fixed folder name, the config file name and the config versions to try,
 * newest first.
 */
namespace nsHTMLBrowserFramework
{
	internal class THTMLBrowserFrameworkInfo
	{
		public const string FrameworkName = "HTML.Browser.Framework";
		public const string FrameworkConfigFile = "HTMLBrowserFramework.config";

		public static readonly string[] SupportedFrameworkConfigVersion = new string[] { "1.1", "1.0" };
	}
}
