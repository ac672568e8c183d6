/*
 * Fetches a URL's body as a string over HTTP, with one overload sending GET and the other POST
 * with a form body. Both read the whole response with the platform default encoding and return it.
 * Errors raised by the request, such as a failing status, reach the caller unhandled.
 */
using System;
using System.IO;
using System.Text;
using System.Net;

namespace TaoBaoCommon
{
    public class CatchWebContent
    {
        public static string GetContent(string strUrl)
        {
            Stream responseStream;
            var webRequest = (HttpWebRequest)WebRequest.Create(strUrl);
            webRequest.Method = "GET";
            webRequest.ContentType = "application/x-www-form-urlencoded ";
            using (var response = (HttpWebResponse)webRequest.GetResponse())
            {
                responseStream = response.GetResponseStream();
                StreamReader sr = new StreamReader(responseStream, Encoding.Default);
                String allContent = sr.ReadToEnd();
                sr.Close();
                responseStream.Close();
                webRequest.Abort();
                return allContent;
            }
        }

        public static string GetContent(string strUrl, string @params)
        {
            Stream responseStream;
            var webRequest = (HttpWebRequest)WebRequest.Create(strUrl);
            webRequest.Method = "POST";
            webRequest.ContentType = "application/x-www-form-urlencoded ";
            if (@params.Length > 0)
            {
                Stream requestStream;
                // Encodes with the same default encoding used to read the reply, and sets
                // ContentLength to the byte count, which can differ from the character count when
                // characters take more than one byte.
                var requestBytes = Encoding.Default.GetBytes(@params);
                webRequest.ContentLength = requestBytes.Length;
                using (requestStream = webRequest.GetRequestStream())
                {
                    requestStream.Write(requestBytes, 0, requestBytes.Length);
                    requestStream.Close();
                }
            }
            using (var response = (HttpWebResponse)webRequest.GetResponse())
            {
                responseStream = response.GetResponseStream();
                StreamReader sr = new StreamReader(responseStream, Encoding.Default);
                String allContent = sr.ReadToEnd();
                sr.Close();
                responseStream.Close();
                webRequest.Abort();
                return allContent;
            }
        }
    }
}
