/*
 * Describes one candidate location of the config file for a single format version and turns it
 * into a full path or URL. BuildConfigSourceList makes one candidate per version, in the given
 * order. ToString joins base, framework name, version and file name with / for URLs or \ for
 * folders.
 */
using System;
using System.Collections;

namespace nsHTMLBrowserFramework.nsConfig
{
	internal class TConfigSource
	{
		public readonly string Base;
		public readonly string Framework;
		public readonly string Version;
		public readonly string FileName;
		public readonly bool IsUrl;

		public TConfigSource(string ABase, string AVersion, bool AIsUrl)
		{
			if (ABase == null)
			{
				throw new ArgumentNullException("ABase", "ABase darf nicht null sein");
			}
			if (AVersion == null)
			{
				throw new ArgumentNullException("AVersion", "AVersion darf nicht null sein");
			}

			Base = ABase;
			Framework = THTMLBrowserFrameworkInfo.FrameworkName;
			Version = AVersion;
			FileName = THTMLBrowserFrameworkInfo.FrameworkConfigFile;
			IsUrl = AIsUrl;
		}

		public static TConfigSource[] BuildConfigSourceList(string ABase, bool AIsUrl, string[] AVersionList)
		{
			if (ABase == null)
			{
				throw new ArgumentNullException("ABase", "ABase darf nicht null sein");
			}
			if (AVersionList == null)
			{
				throw new ArgumentNullException("AVersionList", "AVersionList darf nicht null sein");
			}

			ArrayList lConfigSourceList = new ArrayList();

			foreach (string lVersion in AVersionList)
			{
				TConfigSource lConfigSource = new TConfigSource(ABase, lVersion, AIsUrl);
				lConfigSourceList.Add(lConfigSource);
			}

			return (TConfigSource[]) lConfigSourceList.ToArray(typeof(TConfigSource));
		}

		public override string ToString()
		{
			if (IsUrl)
			{
				// E.g. base http://host/Cfg with version 1.1 gives
				// http://host/Cfg/HTML.Browser.Framework/1.1/HTMLBrowserFramework.config. A trailing
				// separator on Base is kept, which doubles it.
				return this.Base + "/" + this.Framework + "/" + this.Version + "/" + this.FileName;
			}

			return this.Base + "\\" + this.Framework + "\\" + this.Version + "\\" + this.FileName;
		}
	}
}
