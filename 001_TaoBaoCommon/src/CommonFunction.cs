/*
 * Helpers that flatten whitespace in text: line breaks and tabs become spaces, runs of spaces are
 * shortened, and control or fullwidth characters are mapped to plain spaces or ASCII.
 */
using Microsoft.VisualBasic;
using System.Text;

namespace TaoBaoCommon
{
    public class CommonFunction
    {
        /// <summary>
        /// Count repeats the replacement passes, but the first pass already removes every CRLF pair
        /// and tab. A lone CR or LF is left in place.
        /// </summary>
        public static string TrimVbCRLFVbTab(string str, long Count = 10, bool blnCrlf = true, bool blnTab = true)
        {
            for (long i = 1; i <= Count; i++)
            {
                if (blnCrlf) str = str.Replace("\r\n", " ");
                if (blnTab) str = str.Replace("\t", " ");
            }
            return str;
        }

        /// <summary>
        /// Replaces long runs first, then shorter ones, so most runs collapse to one space. For
        /// example, three spaces become two on the first two-space pass and one on the next.
        /// </summary>
        public static string TrimBlank(string str)
        {
            str = str.Replace("          ", " ");
            str = str.Replace("          ", " ");
            str = str.Replace("        ", " ");
            str = str.Replace("        ", " ");
            str = str.Replace("      ", " ");
            str = str.Replace("      ", " ");
            str = str.Replace("    ", " ");
            str = str.Replace("    ", " ");
            str = str.Replace("  ", " ");
            str = str.Replace("  ", " ");
            str = str.Replace("  ", " ");
            return str;
        }
        /// <summary>
        /// Walks the text one character at a time. Codes 0–32 become a space, and fullwidth forms
        /// 65281–65374 shift down by 65248 to ASCII, so 65313 becomes 65 ('A').
        /// </summary>
        private static string trimchar(string strvalue)
        {
            string stemp;
            int idecvalue;
            int ilength = Strings.Len(strvalue);
            StringBuilder stringBuilder = new StringBuilder();
            for (int k = 1; k <= ilength; k++)
            {
                stemp = Strings.Mid(strvalue, k, 1);
                idecvalue = Strings.AscW(stemp);
                if (idecvalue >= 0 && idecvalue <= 32)
                {
                    stemp = " ";
                }
                else if (idecvalue >= 65281 && idecvalue <= 65374)
                {
                    stemp = Strings.ChrW(idecvalue - 65248).ToString();
                }
                stringBuilder.Append(stemp);
            }
            return stringBuilder.ToString();
        }
    }
}
