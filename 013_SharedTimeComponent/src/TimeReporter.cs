/*
 * Builds a display string from this assembly's version and the current local time, formatted with
 * or without seconds according to the caller's flag.
 */
using System;
using Microsoft.VisualBasic;

namespace SharedTimeComponent
{
	/// <summary>
	/// Reports the current time together with the component's version.
	/// </summary>
	public class TimeReporter
	{
		public TimeReporter()
		{
		}

		public string GetTime(bool ShowSeconds)
		{
			string strReturn;
			System.Reflection.AssemblyName assemblyName;
		
			// Reads the version of the assembly containing this class, not that of the calling
			// program.
			assemblyName = System.Reflection.Assembly.GetExecutingAssembly().GetName();
			if(ShowSeconds==true)
			{
				strReturn = "Shared example version " + assemblyName.Version.ToString() + " Time is:" + DateAndTime.Now.ToLongTimeString();

			}
			else
			{
				// Short time format leaves out the seconds.
				strReturn = "Shared example version " + assemblyName.Version.ToString() + " Time is:" + DateAndTime.Now.ToShortTimeString();
		
			}

			return strReturn;
		}
	}
}
