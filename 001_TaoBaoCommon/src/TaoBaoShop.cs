/*
 * Plain data record for a shop: identifying text, update times, an item count and two price
 * totals.
 */
using System;

namespace TaoBaoCommon
{
    public class TaoBaoShop
    {
        public string nick;
        public string url;

        public string title;

        public DateTime lastUpdate;
        public DateTime UpdateDate;
        public int ItemCount;
        public double TotalPrice;
        public double TotalPrice1;
    }
}
