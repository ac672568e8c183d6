/*
 * Plain data record for one listed item, holding its links, title, price, counters, status and
 * update times. The constructor only presets TradeUrl to empty and State to a fixed status text.
 */
using System;

namespace TaoBaoCommon
{
    public class TaoBaoItem
    {
        public long itemid;
        public string url;
        public string title;
        public string TradeUrl;
        public double Price;
        public string pricetype;
        public string remaindate;

        public long ViewCount;
        public long CollectionCount;
        public string State;
        public DateTime UpdateDate;

        public DateTime lastUpdate;
        public long TradeCount3;

        public TaoBaoItem()
        {
            TradeUrl = "";
            State = "上架";
        }
    }
}
