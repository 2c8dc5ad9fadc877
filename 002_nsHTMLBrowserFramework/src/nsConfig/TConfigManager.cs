/*
 * Locates and loads a product's settings. GetConfigFromProductGuid reads ConfigPath or ConfigUrl
 * from the product GUID's machine-wide registry key and builds one source per supported version.
 * It hands each source to GetConfig in turn until one yields a TConfigData. GetConfig reads the
 * file from disk or downloads it, and returns null when it is absent so the next version is tried.
 */
using System;
using System.IO;
using System.Net;
using Microsoft.Win32;

namespace nsHTMLBrowserFramework.nsConfig
{
	public class TConfigManager
	{
		private const string cProductKey = @"Software\BELNORO.Products";

		/// <summary>
		/// A non-empty ConfigPath wins over ConfigUrl, and having neither throws. Every failure, a
		/// missing product key included, is rethrown wrapped, with the original as its inner
		/// exception.
		/// </summary>
		private TConfigSource[] GetConfigSourceFromRegistry(string AProductGuid)
		{
			try
			{
				RegistryKey lRegistryLocalMachine = Registry.LocalMachine;
				if (lRegistryLocalMachine == null)
				{
					throw new Exception("HKEY_LOCAL_MACHINE steht nicht zur Verfügung");
				}
				try
				{
					string lSubKeyName = cProductKey + @"\" + AProductGuid;
					RegistryKey lRegistryKey = lRegistryLocalMachine.OpenSubKey(lSubKeyName, false);
					if (lRegistryKey == null)
					{
						throw new Exception("HKEY_LOCAL_MACHINE\\" + lSubKeyName + " steht nicht zur Verfügung");
					}
					try
					{
						string lConfigPath = (string) lRegistryKey.GetValue("ConfigPath", string.Empty);
						if (lConfigPath != "")
						{
							return TConfigSource.BuildConfigSourceList(lConfigPath, false, THTMLBrowserFrameworkInfo.SupportedFrameworkConfigVersion);
						}

						string lConfigUrl = (string) lRegistryKey.GetValue("ConfigUrl", string.Empty);
						if (lConfigUrl != "")
						{
							return TConfigSource.BuildConfigSourceList(lConfigUrl, true, THTMLBrowserFrameworkInfo.SupportedFrameworkConfigVersion);
						}

						throw new Exception("HKEY_LOCAL_MACHINE\\" + lSubKeyName + " enthält keine Config-Informationen");
					}
					finally
					{
						lRegistryKey.Close();
					}
				}
				finally
				{
					lRegistryLocalMachine.Close();
				}
			}
			catch(Exception lException)
			{
				throw new Exception("Fehler beim Zugriff auf die System-Registry", lException);
			}
		}

		/// <summary>
		/// Returns the subkey names under the products key, the same parent
		/// GetConfigSourceFromRegistry reads a product GUID from. Returns null when that key does
		/// not exist.
		/// </summary>
		public string[] GetProductListFromRegistry()
		{
			try
			{
				RegistryKey lRegistryLocalMachine = Registry.LocalMachine;
				if (lRegistryLocalMachine == null)
				{
					throw new Exception("HKEY_LOCAL_MACHINE steht nicht zur Verfügung");
				}
				try
				{
					RegistryKey lRegistryKey = lRegistryLocalMachine.OpenSubKey(cProductKey, false);
					if (lRegistryKey == null)
					{
						return null;
					}
					try
					{
						return lRegistryKey.GetSubKeyNames();
					}
					finally
					{
						lRegistryKey.Close();
					}
				}
				finally
				{
					lRegistryLocalMachine.Close();
				}
			}
			catch (Exception lException)
			{
				throw new Exception("Fehler beim lesen der ProductList", lException);
			}
		}

		public TConfigData GetConfigFromProductGuid(string AProductGuid)
		{
			if (AProductGuid == null)
			{
				throw new ArgumentNullException("AProductGuid", "AProductGuid darf nicht null sein");
			}

			TConfigSource[] aConfigSources = GetConfigSourceFromRegistry(AProductGuid);
			if (aConfigSources == null)
			{
				throw new Exception("Fehler beim lesen der ConfigSourceList");
			}

			// Sources follow SupportedFrameworkConfigVersion, so folder 1.1 is tried before 1.0.
			// Only an absent file moves on; a file that exists but fails to parse throws out of
			// this loop.
			foreach (TConfigSource iConfigSource in aConfigSources)
			{
				TConfigData lConfigData = GetConfig(iConfigSource);
				if (lConfigData != null)
				{
					return lConfigData;
				}
			}

			throw new Exception("Für Product[" + AProductGuid + "] keine Config gefunden");
		}

		private TConfigData GetConfig(TConfigSource AConfigSource)
		{
			if (AConfigSource == null)
			{
				throw new ArgumentNullException("AConfigSource", "AConfigSource darf nicht null sein");
			}

			if (AConfigSource.IsUrl)
			{
				Stream lHTTPStream = ReadConfigFromHTTP(AConfigSource.ToString());
				if (lHTTPStream == null)
				{
					return null;
				}

				try
				{
					return new TConfigData(lHTTPStream);
				}
				finally
				{
					// Closed after parsing; TConfigData reads the whole document in its
					// constructor and keeps no reference to the stream.
					lHTTPStream.Close();
				}
			}
			else
			{
				// When File.Exists is false, for example for a missing version folder, this
				// returns null so the caller tries the next version.
				string lFilePath = AConfigSource.ToString();
				if (!(File.Exists(lFilePath)))
				{
					return null;
				}

				Stream lFileStream = File.OpenRead(lFilePath);
				try
				{
					return new TConfigData(lFileStream);
				}
				finally
				{
					lFileStream.Close();
				}
			}
		}

		/// <summary>
		/// Buffers the whole response in a MemoryStream. Any download error, such as an HTTP 404,
		/// returns null and is treated like a missing file.
		/// </summary>
		private Stream ReadConfigFromHTTP(string AUrl)
		{
			try
			{
				WebClient lWebClient = new WebClient();
				byte[] lBytes = lWebClient.DownloadData(AUrl);
				if (lBytes == null)
				{
					return null;
				}

				return new MemoryStream(lBytes);
			}
			catch (Exception)
			{
				return null;
			}
		}
	}
}
