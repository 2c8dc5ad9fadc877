/*
 * Wraps a string in BBCode tag pairs for bold, underline, italic, code and PHP code. The input is
 * put between the tags unchanged, with no escaping.
 */
namespace Logik
{
    public class BBCode
    {
        public BBCode()
        {
        }
    
        /// <summary>
        /// Each method returns the opening tag, the input and the closing tag, so Fett("x") gives
        /// "[B]x[/B]".
        /// </summary>
        public static string Fett(string Eingabe)
        {
            return "[B]" + Eingabe + "[/B]";
        }

        public static string Unterstrichen(string Eingabe)
        {
            return "[U]" + Eingabe + "[/U]";
        }

        public static string kursiv(string Eingabe)
        {
            return "[I]" + Eingabe + "[/I]";
        }

        public static string Code(string Eingabe)
        {
            return "[CODE]" + Eingabe + "[/CODE]";
        }

        public static string PHPCode(string Eingabe)
        {
            return "[PHP]" + Eingabe + "[/PHP]";
        }
    }
}
