/*
 * Each method creates a StockBookDB and returns its result as is. StkJournal.validateItRefDet uses
 * getStockBookByStockBookActId to find the free-stock books for its quantity check.
 */
#region Using Directives

using System.Data;
using Microsoft.JScript;

using Inventory.DS;
using Inventory.DAL;
using DataAccess;
using Common;
using BusinessRules;
using SmUtils;

#endregion

namespace Inventory
{
	public class StockBook
	{
		public DataSet getStockBook()
		{
			StockBookDB stockBookDB = new StockBookDB();
			return stockBookDB.getStockBook();
		}

		public DataSet getStockBookByStockBookActId(string stockBookActID) 
		{
			StockBookDB stockBookDB = new StockBookDB();
			return stockBookDB.getStockBookByStockBookActId(stockBookActID);
		}

		public string getName(string stockBookID)
		{
			StockBookDB stockBookDB = new StockBookDB();
			return stockBookDB.getName(stockBookID);
		}
	}
}
