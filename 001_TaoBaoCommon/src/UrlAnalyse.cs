/*
 * Splits a URL at its query string into a base part and a list of raw name=value pairs, lets
 * callers read or replace a pair by name, and rebuilds the full URL from the edited pairs. Analyse
 * must run first. Until then, and for a URL without a query, the pair list is null, and lookups
 * return "" or false.
 */
namespace TaoBaoCommon
{
    public class UrlAnalyse
    {
        private string _url;
        private string[] _params;

        public string ShortUrl
        {
            get
            {
                return _url;
            }
        }

        public string url
        {
            get
            {
                if (_params == null) return _url;
                if (_params.Length == 0) return _url;

                int i;
                string ParamStr = "";
                for (i = 0; i <= _params.Length - 1; i++)
                {
                    ParamStr += "&" + _params[i];
                }
                ParamStr = ParamStr.Substring(1);

                ParamStr = _url + "?" + ParamStr;
                return ParamStr;
            }
        }

        /// <summary>
        /// Matches the first pair that starts with name plus '=', ignoring case, and returns the
        /// rest of that pair as stored, not URL-decoded. A missing name gives "".
        /// </summary>
        public string GetParamValue(string name)
        {
            if (_params == null) return "";
            if (_params.Length == 0) return "";
            name = name + "=";
            int i;
            string ParamValue = "";
            for (i = 0; i <= _params.Length - 1; i++)
            {
                if (_params[i].StartsWith(name,true,null))
                {
                    ParamValue = _params[i].Substring(name.Length);
                    break;
                }
            }
            return ParamValue;
        }

        /// <summary>
        /// Rewrites the first matching pair in place, using the caller's spelling of name. Returns
        /// false, without adding a pair, when none matches.
        /// </summary>
        public bool SetParamValue(string name, string value)
        {
            if (_params == null) return false;
            if (_params.Length == 0) return false;
            name = name + "=";
            int i;
            for (i = 0; i <= _params.Length - 1; i++)
            {
                if (_params[i].StartsWith(name, true, null))
                {
                    _params[i] = name + value;
                    return true;
                }
            }
            return false;
        }

        public void Analyse(string url)
        {
            int pos = url.IndexOf("?");
            // Requires pos > 0, so a '?' at index 0 is treated as no query and the whole text
            // becomes the base.
            if (pos > 0)
            {
                string ParamStr = url.Substring(pos + 1);
                _url = url.Substring(0, pos);
                _params = ParamStr.Split('&');
            }
            else
            {
                _url = url;
                _params = null;
            }
        }
    }
}
