/*
 * Plain data record for one trade: buyer, price, amount, date and buyer level.
 */
using System;

namespace TaoBaoCommon
{
    public class TaoBaoTrade
    {
        public string buyernick;
        public double price;
        public int amount;
        public System.DateTime tradedate;
        public string buyernickLevel;
    }
}
