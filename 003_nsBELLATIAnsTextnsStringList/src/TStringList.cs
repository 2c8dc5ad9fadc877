/*
 * Keeps an ordered list of text lines and treats each line as a "name=value" pair when it contains
 * an equals sign. Lines come in through the constructors, Add or Insert, and every path stores a
 * fresh copy of the string and rejects null lines. The lookup methods use the private GetName
 * helper to split a line at its first "=". ToString joins the lines back with "\r\n", so its
 * output can be passed to the string constructor again. Blank lines and surrounding spaces are
 * lost on that round trip.
 */
using System;

namespace nsBELLATIA.nsText.nsStringList
{

	/// <summary>
	/// Klasse zum Umgang mit einer Liste von Strings (in <c>ArrayList</c> zusammengefaßt).
	/// </summary>
	public class TStringList
	{
		/// <summary>
		/// Namen aus der gesamten Zeile isolieren
		/// </summary>
		/// <returns>Liefert einen aus <c>ALine</c> extrahierten Namen.</returns>
		private string GetName(string ALine)
		{
			string sValue;
			int iPos;

			// A null line has no name, so the empty string is returned.
			if (ALine == null)
				return string.Empty;

			// Only the first "=" counts, so "a=b=c" has the name "a".
			iPos = ALine.IndexOf("=");
			// When the line has no "=" or starts with one, the whole line is returned untrimmed.
			// For example, "debug" and "=x" come back unchanged.
			if (iPos <= 0)
			{
				// Steht kein "=" oder nur ein "=" ganz vorne, soll die ganze Zeile in der 'StringList'
				// stehen.
				return ALine;
			}
			else
			{
				// For " port = 80" the name is " port ", which Trim turns into "port".
				sValue = ALine.Substring(0, iPos);
				return sValue.Trim();
			}
		}

		/// <summary>
		/// Holds the lines in insertion order, as strings.
		/// </summary>
		private System.Collections.ArrayList _alStringList;

		// ***************************************
		// *              Konstruktoren          *
		// ***************************************

		/// <summary>
		/// Der StandardKonstruktor, '_alStringList' wird mit der Kapazität Null initialisiert.
		/// </summary>
		public TStringList()
		{
			_alStringList = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Konstruktor, der einen übergebenen String in seine Zeilen zerlegt und
		/// in der <c>ArrayList</c> ablegt.
		/// </summary>
		/// <param name="AStringList">Zeilenumbruch mit '\r\n'</param>
		public TStringList(string AStringList) : this()
		{
			string[] alsValues;
			string sTrimedValue;

			if (AStringList == null)
				throw new ArgumentNullException("AStringList", "AStringList darf nicht null sein");


			if (AStringList.Length > 0)
			{
				// Splitting on '\n' alone also handles "\r\n" input, because Trim below removes
				// the leftover '\r'. For example, "a=1\r\n\r\nb=2" yields "a=1" and "b=2".
				alsValues = AStringList.Split('\n');
				foreach (string sValue in alsValues)
				{
					sTrimedValue = sValue.Trim(); 
					if (sTrimedValue.Length > 0) // Leerzeilen nicht mitnehmen
					{
						Add(sTrimedValue);
					}
				}
			}
		}

		/// <summary>
		/// Kopierender Konstruktor.
		/// </summary>
		/// <param name="AStringList">Die zu kopierende Liste.</param>
		public TStringList(TStringList AStringList) : this()
		{
			if (AStringList == null)
				throw new ArgumentNullException("AStringList", "AStringList darf nicht null sein");

			// Reads through Item and Add, so each line is copied and null entries are rejected.
			for (int i = 0; i < AStringList.Count; i++)
			{
				Add(AStringList.Item(i));
			}
		}

		/// <summary>
		/// Konstruktor, der ein Array vom Typ String in seine Liste übernimmt.
		/// </summary>
		/// <param name="AStringList">Das zu kopierende String-Array.</param>
		public TStringList(string[] AStringList) : this()
		{
			if (AStringList == null)
				throw new ArgumentNullException("AStringList", "AStringList darf nicht null sein");

			// Add throws on the first null element, and any elements before it stay in the list.
			for (int i = 0; i < AStringList.Length; i++)
			{
				Add(AStringList[i]);
			}
		}

		// ***************************************
		// *                Methoden             *
		// ***************************************

		/// <summary>
		/// Fügt eine neue Zeile am Ende der vorhandenen Zeilen an.
		/// </summary>
		/// <param name="ALine">Die anzufügende StringLine.</param>
		/// <returns>Liefert die ID des hinzugefügten Eintrags (mit dem Wert '0' beginnend).</returns>
		public int Add(string ALine)
		{
			if (ALine == null)
				throw new ArgumentNullException("ALine", "ALine darf nicht null sein");

			// Stores a new string instance built from the characters of ALine. The return value is
			// the ArrayList index, which equals the previous Count.
			return _alStringList.Add(new string(ALine.ToCharArray()));
		}

		/// <summary>
		/// Fügt eine neue Zeile an der angegebenen Position der Liste ein.
		/// </summary>
		/// <param name="AIndex">Die gewünschte Position.</param>
		/// <param name="ALine">Die neue StringLine.</param>
		public void Insert(int AIndex, string ALine)
		{
			if (ALine == null)
				throw new ArgumentNullException("ALine", "ALine darf nicht null sein");

			// ArrayList.Insert accepts AIndex from 0 to Count inclusive and throws
			// ArgumentOutOfRangeException outside that range.
			_alStringList.Insert(AIndex, new string(ALine.ToCharArray()));
		}

		/// <summary>
		/// Löscht die Zeile am Index <c>AIndex</c>.
		/// </summary>
		/// <param name="AIndex">Der zu löschende Index.</param>
		public void Delete(int AIndex)
		{
			// RemoveAt shifts every later line down by one, so indices kept by the caller become
			// stale.
			_alStringList.RemoveAt(AIndex);
		}

		/// <summary>
		/// Liefert den Wert des Eintrags am Index <c>AIndex</c>.
		/// </summary>
		/// <param name="AIndex">Der gewünschte Index.</param>
		/// <returns>Liefert den Wert des Eintrags am angegeben Index.</returns>
		public string Item(int AIndex)
		{
			// Throws ArgumentOutOfRangeException when AIndex is negative or not less than Count.
			return (string) _alStringList[AIndex];
		}

		/// <summary>
		/// Liefert die Anzahl der vorhandenen Einträge.
		/// </summary>
		public int Count
		{
			get
			{
				return _alStringList.Count;
			}
		}

		/// <summary>
		/// Liefert den Index der Zeile an der der entsprechende Wert in der Form
		/// 'Wert=xyz' steht.
		/// </summary>
		/// <param name="AName">Der gesuchte Wert.</param>
		/// <returns>Liefert den gewünschten Index oder den Wert '-1', falls 'AName' nicht in
		/// der StringList enthalten ist.</returns>
		public int IndexOfName(string AName)
		{
			for (int i = 0; i < _alStringList.Count; i++)
			{
				// The match is case-sensitive and returns the first matching line only. A line
				// without "=" matches when the whole line equals AName, and a null AName never
				// matches.
				if (GetName(Item(i)).Equals(AName))
					return i;
			}
			return -1;
		}

		/// <summary>
		/// Liefert den Namen der Zeile in der 'StringList', die sich am Index 'AIndex' befindet.
		/// An diesem Index muß etwas stehen.
		/// Aufruf eines 'NameOfIndex' für einen Index des kein Wert entspricht ist nicht zulässig
		/// und führt zu einem Absturz.
		/// </summary>
		/// <param name="AIndex">Der Index eines ListenEintrags.</param>
		/// <returns>Liefert den Namen der Zeile am angegebenen Index.</returns>
		public string NameOfIndex(int AIndex)
		{
			string sValue;

			sValue = Item(AIndex);
			
			// Passing an index outside the list throws in Item before GetName is reached.
			return GetName(sValue);
		}

		/// <summary>
		/// Liefert den Wert der Zeile in der StringList, die sich am Index 'AIndex' befindet.
		/// An diesem Index muß etwas stehen. Aufruf eines 'ValueOfIndex' für einen Index des kein
		/// Wert entspricht ist nicht zulässig und führt zu einem Absturz.
		/// </summary>
		/// <param name="AIndex">Der Inex des Eintrags, der ausgelesen werden soll.</param>
		/// <returns>Liefert den Wert am Eintrag Index.</returns>
		public string ValueOfIndex(int AIndex)
		{
			string sValue;
			string sRetValue;
			int iPos;

			sValue = Item(AIndex);
			if (sValue == null)
				return string.Empty;
			
			// Steht kein '=' in der Zeile, dann geben wir nichts zurück
			iPos = sValue.IndexOf("=");
			if (iPos == -1) 
			{
				return string.Empty;
			}

			// For "port = 80 " the text after "=" is " 80 ", which is returned as "80". For "=x"
			// the result is "x".
			sRetValue = sValue.Substring(iPos+1);
			return sRetValue.Trim();
		}

		/// <summary>
		/// Liefert den Wert des reinen reinen Names 'AName'. Der Name steht in den Zeilen
		/// in der Form 'AName = x' oder 'AName':
		/// Es wird der x- oder bzw '<c>null</c>' geliefert, falls der Name nicht existiert.
		/// </summary>
		/// <param name="AName">Name des gewünschten Werts.</param>
		/// <returns>Liefert den gewünschten Wert.</returns>
		public string ValueOfName(string AName)
		{
			int iIndex;

			iIndex = IndexOfName(AName);
			// A missing name yields null. A name found on a line without "=" yields the empty
			// string, so callers can tell the two cases apart.
			if (iIndex == -1)
			{
				return null;
			}

			return ValueOfIndex(iIndex);
		}


		/// <summary>
		/// Anfügen der Einträge der übergebenen <c>StringList</c> an die eigene <c>StringList</c>.
		/// </summary>
		/// <param name="AStringList">Die zu übernehmende Liste.</param>
		public void ImportStrings(TStringList AStringList)
		{
			if (AStringList == null)
				throw new ArgumentNullException("AStringList", "AStringList darf nicht null sein");

			// Each line is copied into this list through Add, and the source list is left
			// unchanged.
			for (int i = 0; i < AStringList.Count; i++)
			{
				Add(AStringList.Item(i));
			}
		}

		/// <summary>
		/// Löscht die gesamte Liste.
		/// </summary>
		public void Clear()
		{
			// Replaces the backing list instead of emptying it, so Count becomes zero.
			_alStringList = new System.Collections.ArrayList();
		}

		// ***************************************
		// *                  Overrides          *
		// ***************************************

		/// <summary>
		/// Gibt den Inhalt der Liste in aufbereiteter Darstellung zurück.
		/// </summary>
		/// <returns>Inhalt der Liste, je Eintrag eine Zeile.</returns>
		public override string ToString()
		{
			string sRet;

			sRet = "";
			for (int i = 0; i < _alStringList.Count; i++)
			{
				// Every entry, the last one included, is followed by "\r\n", and an empty list
				// gives "". String concatenation here rebuilds the result on each pass.
				sRet += Item(i) + "\r\n";
			}
			return sRet;

		}
	}
}
