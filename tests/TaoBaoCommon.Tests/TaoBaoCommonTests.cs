/*
 * Tests pin the behaviour of the TaoBaoCommon helpers by their results: marker-based text
 * extraction, whitespace folding, query-string reading and rewriting, and page fetching over HTTP.
 * The extraction tests show that a missing or empty marker yields "" rather than an error. The
 * fetch test runs a local HttpListener that echoes the method, query and body it received, so the
 * assertions can check both what was sent and how the answer was decoded.
 */
using System.IO;
using System.Net;
using System.Text;
using System.Threading.Tasks;
using TaoBaoCommon;
using Xunit;

namespace TaoBaoCommon.Tests
{
    public class ContentAnalyseTests
    {
        [Fact]
        public void ReadStringTakesTextBetweenMarkers()
        {
            // Only the first marker pair counts: the "3" in the second <b> is never reached.
            Assert.Equal("10.5", ContentAnalyse.ReadString("<b>10.5</b><b>3</b>", "<b>", "</b>"));
            Assert.Equal("", ContentAnalyse.ReadString("<b>10.5</b>", "<i>", "</b>"));
            Assert.Equal("", ContentAnalyse.ReadString("<b>10.5</b>", "<b>", "</i>"));
            // An empty right marker is treated as not found, so the result is "" and not the rest
            // of the text.
            Assert.Equal("", ContentAnalyse.ReadString("<b>10.5</b>", "<b>", ""));
        }

        [Fact]
        public void ReadStringWithTwoLeftMarkersTakesTextAfterBoth()
        {
            // The second left marker is searched after the first, so the text starts after the ">"
            // that closes the tag, which skips the href attribute.
            Assert.Equal("天", ContentAnalyse.ReadString("<a href=\"x\">天</a>", "<a", ">", "</a>"));
            Assert.Equal("", ContentAnalyse.ReadString("<a href=\"x\">天</a>", "<a", "#", "</a>"));
            Assert.Equal("", ContentAnalyse.ReadString("<a href=\"x\">天</a>", "<a", ">", ""));
        }

        [Fact]
        public void ReadStringsCollectsEveryPieceAndDropsAnUnfinishedOne()
        {
            // "3" has no closing "</li>", so it is dropped rather than returned up to the end of
            // the text.
            Assert.Equal(new[] { "1", "2" }, ContentAnalyse.ReadStrings("<li>1</li><li>2</li><li>3", "<li>", "</li>"));
            // With a middle marker, each piece starts after "<i>". The third item has no "<i>" and
            // gives nothing.
            Assert.Equal(new[] { "a", "b" }, ContentAnalyse.ReadStrings("<li><i>a</li><li><i>b</li><li>c</li>", "<li>", "<i>", "</li>"));
            Assert.Empty(ContentAnalyse.ReadStrings("<p>1</p>", "<li>", "</li>"));
        }

        [Fact]
        public void TrimFoldsLineBreaksTabsAndSpacesAndTightensTags()
        {
            // Traced: CRLF and tabs become spaces, the run of spaces folds to one, and spaces
            // inside angle brackets go. So "< a >" becomes "<a>", but the space after ">" stays.
            Assert.Equal("<a> x y</a>", ContentAnalyse.Trim("< a >\r\n x\t\t   y</ a>"));
        }
    }

    public class CommonFunctionTests
    {
        [Fact]
        public void TrimVbCRLFVbTabReplacesOnlyWhatIsAsked()
        {
            Assert.Equal("a b c", CommonFunction.TrimVbCRLFVbTab("a\r\nb\tc"));
            // With the last flag false the tab is kept while CRLF still becomes a space. A second
            // argument of 0 leaves the text untouched.
            Assert.Equal("a b\tc", CommonFunction.TrimVbCRLFVbTab("a\r\nb\tc", 1, true, false));
            Assert.Equal("a\r\nb\tc", CommonFunction.TrimVbCRLFVbTab("a\r\nb\tc", 0));
        }

        [Fact]
        public void TrimBlankFoldsRunsOfSpaces()
        {
            // A run of 20 spaces and a run of two both fold to a single space.
            Assert.Equal("a b c", CommonFunction.TrimBlank("a" + new string(' ', 20) + "b  c"));
        }
    }

    public class UrlAnalyseTests
    {
        [Fact]
        public void AnalyseSplitsAddressAndParameters()
        {
            var url = new UrlAnalyse();
            url.Analyse("http://item.taobao.com/detail_bid.htm?item_id=7&Bid_Page=1&is_start=false");
            Assert.Equal("http://item.taobao.com/detail_bid.htm", url.ShortUrl);
            // Parameter names match ignoring case: "bid_page" finds "Bid_Page". An absent name
            // gives "" and not null.
            Assert.Equal("1", url.GetParamValue("bid_page"));
            Assert.Equal("", url.GetParamValue("page"));

            // A second Analyse replaces the earlier state. With no query string, url is the whole
            // address and there is nothing to set, so SetParamValue returns false.
            url.Analyse("http://shop1.taobao.com/");
            Assert.Equal("http://shop1.taobao.com/", url.url);
            Assert.Equal("", url.GetParamValue("bid_page"));
            Assert.False(url.SetParamValue("bid_page", "2"));
        }

        [Fact]
        public void SetParamValueKeepsThePlaceAndRefusesAnAbsentName()
        {
            var url = new UrlAnalyse();
            url.Analyse("http://item.taobao.com/detail_bid.htm?item_id=7&bid_page=1&is_start=false");
            Assert.True(url.SetParamValue("bid_page", "3"));
            Assert.True(url.SetParamValue("is_start", "true"));
            Assert.False(url.SetParamValue("page", "3"));
            // Replaced values keep their place and order. The refused "page" leaves url unchanged.
            Assert.Equal("http://item.taobao.com/detail_bid.htm?item_id=7&bid_page=3&is_start=true", url.url);
        }
    }

    public class CatchWebContentTests
    {
        /// <summary>Answers one request with its method and body, in UTF-8.</summary>
        private static async Task<string> Serve(HttpListener listener)
        {
            HttpListenerContext context = await listener.GetContextAsync();
            string body = new StreamReader(context.Request.InputStream, Encoding.UTF8).ReadToEnd();
            byte[] answer = Encoding.UTF8.GetBytes("<p>" + context.Request.HttpMethod + " " + context.Request.Url.Query + " " + body + " 宝贝</p>");
            context.Response.OutputStream.Write(answer, 0, answer.Length);
            context.Response.Close();
            return body;
        }

        [Fact]
        public async Task GetContentSendsGetAndPost()
        {
            // The port is derived from the process id so runs on one machine are less likely to
            // clash; for example, pid 12345 gives 19345.
            int port = 19000 + System.Diagnostics.Process.GetCurrentProcess().Id % 1000;
            string prefix = "http://127.0.0.1:" + port + "/";
            using (var listener = new HttpListener())
            {
                listener.Prefixes.Add(prefix);
                listener.Start();
                // GetContent returns synchronously, so the listener must already be waiting before
                // the request is sent.
                Task<string> served = Serve(listener);
                // Without a body the request is a GET. The echo shows two spaces because the body
                // is empty.
                Assert.Equal("<p>GET ?id=1  宝贝</p>", CatchWebContent.GetContent(prefix + "item.htm?id=1"));
                await served;

                served = Serve(listener);
                // A second argument turns the request into a POST with that text as its body. The
                // Chinese text must survive UTF-8 in both directions.
                Assert.Equal("<p>POST  nick=小白&page=2 宝贝</p>", CatchWebContent.GetContent(prefix + "search", "nick=小白&page=2"));
                Assert.Equal("nick=小白&page=2", await served);
            }
        }
    }
}
