using System;
using System.Data;
using Inventory.DAL;
using Inventory.DS;
using Common;
using DataAccess;
using BusinessRules;

namespace Inventory
{
	/// <summary>
	/// Runs a stock journal save inside one database transaction. It can only be created from
	/// within the assembly.
	/// </summary>
	public class StkJournalCOM
	{
		internal StkJournalCOM()
		{
		}

		/// <summary>
		/// validates the dataset and Execute the Updation logic.
		/// </summary>
		/// <param name="stkJournalDS">StkJournalDS containing the records being updated</param>
		/// <param name="errorData">Object holding error information</param>
		/// <param name="entry">Indiactes the entry EntryEnum.Insert/EntryEnum.Modify/EntryEnum.Delete</param>
		/// <returns>true/false</returns>
		/// 
		public bool post(StkJournalDS stkJournalDS, ErrorData errorData, EntryEnum entry)
		{
			bool isUpdationSuccess = false;
			DataBase dataBase = new DataBase();
			IDbTransaction tran = null;
			StkJournalDB stkJournalDB = new StkJournalDB();
			try
			{				
				dataBase.prepareDsForUpdation(stkJournalDS, "BillMast", entry);

				TranDB tranDB = new TranDB();
				// The item lock list and the rack-wise setting are read before the transaction
				// opens. Rack-wise checks apply only when config #CM392 is 1.
				string lockItMastIDString = tranDB.getLockItmastIDList(stkJournalDS.Tables["ItRef_F"], entry);

				ConfigMast configMast = new ConfigMast();

				bool isRackWiseValidate = ((int)configMast.getConfigNByID("#CM392") == 1) ? true : false;

				using(IDbConnection conn = dataBase.GetConnection())
				{
					//wrap trasaction and opening connection around the data adapter objects
					tran = conn.BeginTransaction(IsolationLevel.ReadCommitted);
				
					// call sevice component validation 
					if(!tranValidate(stkJournalDS, errorData, tran, dataBase, entry, lockItMastIDString, isRackWiseValidate))
					{
						tran.Rollback();
						tran.Dispose();
						return false;
					}
					
					// call DB update
					isUpdationSuccess = stkJournalDB.post(stkJournalDS, entry, tran, dataBase);
					if(isUpdationSuccess)
						tran.Commit();
					else
						tran.Rollback();
				}
			}
			catch(Exception e)
			{
				// Every failure is rethrown as DALException with " [Updatefailure]" added to the
				// message, so callers get an exception here rather than false.
				throw new DALException(e.Message + " [Updatefailure]", e, stkJournalDS);
			}
			finally
			{
				if(tran != null)
					tran.Dispose();
			}
			return isUpdationSuccess;
		}

		/// <summary>
		/// Call this within a transaction.
		/// </summary>
		/// <param name="stkJournalDS"></param>
		/// <param name="errorData"></param>
		/// <param name="tran"></param>
		/// <param name="dataBase"></param>
		/// <param name="entry"></param>
		/// <returns></returns>
		private bool tranValidate(StkJournalDS stkJournalDS, ErrorData errorData, IDbTransaction tran, DataBase dataBase, EntryEnum entry, string lockItMastIDString, bool isRackWiseValidate)
		{
			// The items are locked first, so physical stock is checked against balances that
			// concurrent postings on those items cannot change before the commit.
			TranDB.lockItMast(dataBase, tran, lockItMastIDString);

			bool isValid = true;

			InventoryHelper inventoryHelper = new InventoryHelper();
			isValid = inventoryHelper.physicalStockValidate(stkJournalDS, errorData, tran, dataBase, entry, stkJournalDS.Tables["Goodsmast"].Rows[0]["LocId"].ToString(), isRackWiseValidate);
			if(!isValid)
				return isValid;
			
			return isValid;
		}
	}
}
