/*
 * Holds one market tick for a symbol: trade time, price and volume, plus the bid and ask with
 * their sizes. Every setter returns early when the new value equals the stored one, and otherwise
 * just stores it.
 */
using System;

namespace M4.DataServer.Interface
{
	public class TickData
	{
        string _symbol;
		public string Symbol
		{
		
			get { return _symbol; }
			set
			{
				if (_symbol == value ) return;
				
				
				_symbol = value;
			}
		
		}

		DateTime _tradeDate;
		public DateTime TradeDate
		{
		
			get { return _tradeDate; }
			set
			{
				if (_tradeDate == value ) return;
				
				
				_tradeDate = value;
			}
		
		}
		double _price;
		public double Price
		{
		
			get { return _price; }
			set
			{
				// Comparison uses double ==, so NaN never equals itself and is always stored,
				// while 0.0 and -0.0 compare equal and the stored sign stays.
				if (_price == value ) return;
				
				
				_price = value;
			}
		
		}
		double _volume;
		public double Volume
		{
		
			get { return _volume; }
			set
			{
				if (_volume == value ) return;
				
				
				_volume = value;
			}
		
		}
		double _bid;
		public double Bid
		{
		
			get { return _bid; }
			set
			{
				if (_bid == value ) return;
				
				
				_bid = value;
			}
		
		}
		long _bidSize;
		public long BidSize
		{
		
			get { return _bidSize; }
			set
			{
				if (_bidSize == value ) return;
				
				
				_bidSize = value;
			}
		
		}
		double _ask;
		public double Ask
		{
		
			get { return _ask; }
			set
			{
				if (_ask == value ) return;
				
				
				_ask = value;
			}
		
		}
		long _askSize;
		public long AskSize
		{
		
			get { return _askSize; }
			set
			{
				if (_askSize == value ) return;
				
				
				_askSize = value;
			}
		
		}

	}

}
