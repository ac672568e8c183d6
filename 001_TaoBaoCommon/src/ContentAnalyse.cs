/*
 * Extracts substrings from page text using delimiter markers. The ReadString overloads return the
 * first piece found between a left marker, optionally followed by a second left marker, and a
 * right marker. The ReadStrings overloads return every such piece in order. Trim normalizes
 * whitespace so that markers still match despite line breaks and indentation.
 */
using System.Collections.Generic;
using Microsoft.VisualBasic;

namespace TaoBaoCommon
{
    public class ContentAnalyse
    {
        /// <summary>
        /// Finds the first strLeft, then the first strRight after it, and returns the text between
        /// them. For example, "a[x]b[y]" with "[" and "]" gives "x". Returns "" if either marker is
        /// missing or strRight is empty.
        /// </summary>
        public static string ReadString(string strContent, string strLeft, string strRight)
        {
            string retStr = "";
            int ipos = strContent.IndexOf(strLeft);
            if (ipos >= 0)
            {
                retStr = strContent.Substring(ipos + strLeft.Length);
                ipos = retStr.IndexOf(strRight);
                if ((ipos >= 0) && (strRight.Length > 0))
                {
                    retStr = retStr.Substring(0, ipos);
                }
                else
                {
                    retStr = "";
                }
            }
            return retStr;
        }

        /// <summary>
        /// Works like the two-marker version, but after strLeft1 it also skips past the first
        /// strLeft2, narrowing a generic left marker. Any missing marker yields "".
        /// </summary>
        public static string ReadString(string strContent, string strLeft1, string strLeft2, string strRight)
        {
            string retStr = "";
            int ipos = strContent.IndexOf(strLeft1);
            if (ipos >= 0)
            {
                retStr = strContent.Substring(ipos + strLeft1.Length);
                ipos = retStr.IndexOf(strLeft2);
                if (ipos >= 0)
                {
                    retStr = retStr.Substring(ipos + strLeft2.Length);
                    ipos = retStr.IndexOf(strRight);
                    if ((ipos >= 0) && (strRight.Length > 0))
                    {
                        retStr = retStr.Substring(0, ipos);
                    }
                    else
                    {
                        retStr = "";
                    }
                }
                else
                {
                    retStr = "";
                }
            }
            return retStr;
        }

        /// <summary>
        /// Repeatedly cuts the content past a left marker and the right marker that follows it,
        /// collecting the text between. It stops at the first marker not found, so an unclosed
        /// final piece is dropped. For example, "&lt;b&gt;1&lt;/b&gt;&lt;b&gt;2&lt;/b&gt;" gives
        /// ["1","2"]. No match gives an empty list, never null.
        /// </summary>
        public static List<string> ReadStrings(string strContent, string SplitLeft, string SplitRight)
        {
            int iPos;
            string strValue;
            List<string> retList = new List<string>();

            while (true)
            {
                iPos = strContent.IndexOf(SplitLeft);
                if (iPos < 0) break;
                strContent = strContent.Substring(iPos + SplitLeft.Length);

                iPos = strContent.IndexOf(SplitRight);
                if (iPos < 0) break;
                strValue = strContent.Substring(0, iPos);
                retList.Add(strValue);

                // Resuming the search after the right marker keeps the collected pieces from
                // overlapping.
                strContent = strContent.Substring(iPos + SplitRight.Length);
            }
            return retList;
        }

        /// <summary>
        /// Applies the three-marker ReadString logic in a loop: each piece needs SplitLeft1, then
        /// SplitLeft2, then SplitRight, and the search resumes after SplitRight.
        /// </summary>
        public static List<string> ReadStrings(string strContent, string SplitLeft1, string SplitLeft2, string SplitRight)
        {
            int iPos;
            string strValue;
            List<string> retList = new List<string>();

            while (true)
            {
                iPos = strContent.IndexOf(SplitLeft1);
                if (iPos < 0) break;
                strContent = strContent.Substring(iPos + SplitLeft1.Length);

                iPos = strContent.IndexOf(SplitLeft2);
                if (iPos < 0) break;
                strContent = strContent.Substring(iPos + SplitLeft2.Length);

                iPos = strContent.IndexOf(SplitRight);
                if (iPos < 0) break;
                strValue = strContent.Substring(0, iPos);
                retList.Add(strValue);
                strContent = strContent.Substring(iPos + SplitRight.Length);
            }
            return retList;
        }

        /// <summary>
        /// Turns line breaks and tabs into spaces, shortens space runs from longest to shortest,
        /// then removes spaces just inside tag brackets, so "&lt; td &gt;" becomes "&lt;td&gt;".
        /// The CRLF pair is replaced before lone CR and LF so that it yields one space, not two.
        /// </summary>
        public static string Trim(string strContent)
        {
            strContent = Strings.Replace(strContent, "\r\n", " ");
            strContent = Strings.Replace(strContent, "\r", " ");
            strContent = Strings.Replace(strContent, "\n", " ");
            strContent = Strings.Replace(strContent, "\t", " ");
            strContent = Strings.Replace(strContent, "\t", " ");
            strContent = Strings.Replace(strContent, "        ", " ");
            strContent = Strings.Replace(strContent, "      ", " ");
            strContent = Strings.Replace(strContent, "    ", " ");
            strContent = Strings.Replace(strContent, "  ", " ");
            strContent = Strings.Replace(strContent, "  ", " ");
            strContent = Strings.Replace(strContent, "< ", "<");
            strContent = Strings.Replace(strContent, "</ ", "</");
            strContent = Strings.Replace(strContent, " >", ">");
            return strContent;
        }
    }
}
