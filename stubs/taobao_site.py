#!/usr/bin/env python3
"""Stand-in for the Taobao web site, which cannot be reached from here.

An HTTP server on 127.0.0.1 that the programs reach as their HTTP proxy
(http_proxy=http://127.0.0.1:PORT), so they keep the site's own addresses. Every page is rendered
from a JSON data file, read again whenever it changes:

  {"busy": K,                                   the first K requests after a change get the busy page
   "shops": [{"nick": "...", "url": "http://shop1001.taobao.com/", "title": "...",
              "items": [{"id": 1001, "title": "...", "price": 10.5, "priceType": "一口价",
                         "remain": "6天12小时", "start": "2026-12-01 10:00:00",
                         "end": "2026-12-08 10:00:00", "collections": 12, "views": 345,
                         "trades": [{"buyer": "...", "level": "3心", "price": 10.5,
                                     "amount": 2, "time": "2026-12-10 09:15:00"}]}]}]}

Addresses and the markup TaoBaoDB.CatchData reads (text is put in as the data file writes it):
  shop page      the shop's url
                 <a class="shop-url" href="URL">TITLE</a> ... <a class="seller-nick">NICK</a>
  item list      the shop's url with ?search=y&...&pageNum=N, 20 items a page, newest start first:
                 <ul class="item-list"><li class="item"><a class="item-name" href="ITEM URL">TITLE</a>
                 <span class="price-type">TYPE</span><span class="price">PRICE</span>
                 <span class="remain">REMAIN</span></li>...</ul>; past the last page: 没有对应的宝贝
  item page      http://item.taobao.com/item.htm?id=ID
                 <div class="detail"> 收藏人气：<em>N</em> 开始时间：<em>START</em> 结束时间：<em>END</em>
                 <script class="counter" src="COUNTER URL"></script>
                 <a class="trade-link" href="TRADE URL">, only when the item has trades
  view counter   http://count.taobao.com/counter6?keys=ICVT_7_ID answers jsonp({"ICVT_7_ID":VIEWS});
  trade pages    http://item.taobao.com/detail_bid.htm?item_id=ID&bid_page=N&is_start=false,
                 15 trades a page, newest first: <table class="bid-list"><tr class="bid">
                 <td class="buyer">B</td><td class="rank">L</td><td class="price">P</td>
                 <td class="amount">A</td><td class="date">T</td></tr>...</table>; past the last, no rows
  busy page      您的访问过于频繁，请稍后再试。
Any other address answers 404.

Start: python3 taobao_site.py DATA.json [PORT]   (port 8118 unless given)
"""
import json
import sys
import threading
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlsplit

ITEMS_A_PAGE = 20
TRADES_A_PAGE = 15
ITEM_URL = "http://item.taobao.com/item.htm?id=%s"
COUNTER_URL = "http://count.taobao.com/counter6?keys=ICVT_7_%s"
TRADE_URL = "http://item.taobao.com/detail_bid.htm?item_id=%s&bid_page=1&is_start=false"


class Site:
    def __init__(self, path):
        self.path = path
        self.text = None
        self.lock = threading.Lock()

    def load(self):
        """The data as the file holds it now, and whether this request gets the busy page."""
        with self.lock:
            with open(self.path, encoding="utf-8") as f:
                text = f.read()
            if text != self.text:
                self.text = text
                self.data = json.loads(text or "{}")
                self.busy = self.data.get("busy", 0)
            busy = self.busy > 0
            self.busy -= busy
            return self.data, busy


def page(body):
    return "<html><head><meta charset=\"utf-8\"></head><body>%s</body></html>" % body


def bare(url):
    return url.lower().split("?")[0].rstrip("/")


def render(data, url):
    """The page at url, or None."""
    parts = urlsplit(url)
    query = parse_qs(parts.query)
    number = lambda name: int(query.get(name, ["1"])[0])
    items = {}
    for shop in data.get("shops", []):
        for item in shop.get("items", []):
            items[str(item["id"])] = item
        if bare(url) != bare(shop["url"]):
            continue
        if query.get("search") != ["y"]:
            return page('<a class="shop-url" href="%s">%s</a> <span>掌柜：<a class="seller-nick">%s</a></span>'
                        % (shop["url"], shop.get("title", shop["nick"]), shop["nick"]))
        listed = sorted(shop.get("items", []), key=lambda i: i["start"], reverse=True)
        start = (number("pageNum") - 1) * ITEMS_A_PAGE
        listed = listed[start:start + ITEMS_A_PAGE]
        if not listed:
            return page('<div class="no-result">没有对应的宝贝</div>')
        return page('<ul class="item-list">%s</ul>' % "".join(
            '<li class="item"><a class="item-name" href="%s">%s</a><span class="price-type">%s</span>'
            '<span class="price">%s</span><span class="remain">%s</span></li>'
            % (ITEM_URL % i["id"], i["title"], i["priceType"], i["price"], i["remain"]) for i in listed))
    host_path = parts.netloc + parts.path
    if host_path == "item.taobao.com/item.htm" and query.get("id", [""])[0] in items:
        item = items[query["id"][0]]
        link = '<a class="trade-link" href="%s">成交记录</a>' % (TRADE_URL % item["id"]) if item.get("trades") else ""
        return page('<div class="detail"><h1>%s</h1><span>收藏人气：<em>%s</em></span><span>开始时间：<em>%s</em></span>'
                    '<span>结束时间：<em>%s</em></span><script class="counter" src="%s"></script>%s</div>'
                    % (item["title"], item["collections"], item["start"], item["end"], COUNTER_URL % item["id"], link))
    key = query.get("keys", [""])[0]
    if host_path == "count.taobao.com/counter6" and key.startswith("ICVT_7_") and key[7:] in items:
        return 'jsonp({"%s":%s});' % (key, items[key[7:]]["views"])
    if host_path == "item.taobao.com/detail_bid.htm" and query.get("item_id", [""])[0] in items:
        trades = sorted(items[query["item_id"][0]].get("trades", []), key=lambda t: t["time"], reverse=True)
        start = (number("bid_page") - 1) * TRADES_A_PAGE
        return page('<table class="bid-list"><tr><th>买家</th><th>信用</th><th>价格</th><th>数量</th><th>成交时间</th></tr>%s</table>'
                    % "".join('<tr class="bid"><td class="buyer">%s</td><td class="rank">%s</td><td class="price">%s</td>'
                              '<td class="amount">%s</td><td class="date">%s</td></tr>'
                              % (t["buyer"], t["level"], t["price"], t["amount"], t["time"])
                              for t in trades[start:start + TRADES_A_PAGE]))
    return None


class Handler(BaseHTTPRequestHandler):
    def do_GET(self):
        data, busy = self.server.site.load()
        url = self.path if self.path.startswith("http") else "http://" + self.headers["Host"] + self.path
        body = page("您的访问过于频繁，请稍后再试。") if busy else render(data, url)
        if body is None:
            self.send_error(404)
            return
        raw = body.encode("utf-8")
        self.send_response(200)
        self.send_header("Content-Type", "text/html; charset=utf-8")
        self.send_header("Content-Length", str(len(raw)))
        self.end_headers()
        self.wfile.write(raw)

    def log_message(self, format, *args):
        pass


if __name__ == "__main__":
    server = ThreadingHTTPServer(("127.0.0.1", int(sys.argv[2]) if len(sys.argv) > 2 else 8118), Handler)
    server.site = Site(sys.argv[1])
    server.serve_forever()
