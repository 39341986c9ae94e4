/*
 * Saves and loads a stock transfer-in voucher held in TradeINTSTOCKTRDS, following the trade-in
 * steps. post numbers the bill, validates it and writes inside the caller's transaction, wrapping
 * failures in DALException; postEntryMode owns its connection and transaction. The difference is
 * updateTrackNo, which stamps the bill number only onto ItRefMast rows and leaves AcRefMast
 * untouched.
 */
using System;
using System.Data;
using DataAccess;
using Inventory.DS;
using Common;

using Inventory.DS.TradeINTSTOCKTRDSTableAdapters;

namespace Inventory.DAL
{
    internal class TradeINTSTOCKTRDB
    {
        /// <summary>
        /// This method updates data in the dataset and updates in datatable.
        /// Satisfies add,regional-edit,deletion of records.
        /// Satisfies Transaction property
        /// </summary>
        /// <param name="tradeINTSTOCKTRDS"></param>
        /// <param name="entry"></param>
        /// <param name="tran"></param>
        /// <param name="dataBase"></param>
        /// <returns></returns>
        public bool post(TradeINTSTOCKTRDS tradeINTSTOCKTRDS, EntryEnum entry, IDbTransaction tran, DataBase dataBase)
        {
            try
            {
                // Billmast row 0 must exist, because the numbering calls, updateTrackNo and the
                // LogMast assignment all read Rows[0].
                dataBase.TrackUpdate(tradeINTSTOCKTRDS, entry, tran, "Billmast", "BillMastId");

                // This will be called only during add;
                NomastDB nomastDB = new NomastDB();

                if (entry == EntryEnum.Add)
                {
                    // Only Add generates a number. It runs before the duplicate check and before
                    // BillNo is copied into ItRefMast and LogMast, so those steps see the value it
                    // leaves.
                    nomastDB.createNewTransactionNumber(tradeINTSTOCKTRDS.Tables["Billmast"].Rows[0], "BillNO", "Dt",
                                                               tran, dataBase);
                }

                if (!nomastDB.validateDuplicateTransactionManualNumber(tradeINTSTOCKTRDS.Tables["Billmast"].Rows[0],
                                                                  tradeINTSTOCKTRDS.Tables["BillMast"],
                                                                   "BillNO", "Dt",
                                                                   tran, dataBase))
                {
                    throw new Exception("Duplicate Number");
                }

                //To update Track no field in ItRef & ItRefMast
                updateTrackNo(tradeINTSTOCKTRDS, tran, dataBase);
                //pass the Transaction Number to Logmast
                tradeINTSTOCKTRDS.Tables["LogMast"].Rows[0]["LogDesc"] = tradeINTSTOCKTRDS.Tables["Billmast"].Rows[0]["BillNo"];


                // Nothing is committed here; the caller's transaction decides. LogMast must
                // already hold a row, because LogDesc is set on Rows[0].
                dataBase.UpdateDataset(tradeINTSTOCKTRDS, entry, tran, "Billmast", "BillmastId");
                dataBase.UpdateDataForHO(tradeINTSTOCKTRDS, entry, tran, "Billmast", "BillMastId");
                return true;
            }
            catch (Exception ex)
            {
                // Failure messages gain ' [Updatefailure]', for example 'Duplicate Number
                // [Updatefailure]', and the original exception is kept as the inner exception.
                throw new DALException(ex.Message + " [Updatefailure]", ex, tradeINTSTOCKTRDS);
            }
        }

        /// <summary>
        /// Requests a new number whatever entry is and skips the LogMast assignment. It commits
        /// only after UpdateDataset and UpdateDataForHO succeed; on an exception Commit is skipped
        /// and the finally block disposes the transaction.
        /// </summary>
        public bool postEntryMode(TradeINTSTOCKTRDS tradeINTSTOCKTRDS, EntryEnum entry, int billTypeSecurity)
        {
            IDbTransaction tran = null;
            DataBase dataBase = new DataBase();
            try
            {
                Utility.fillEntryModeFlag(tradeINTSTOCKTRDS, billTypeSecurity);
                dataBase.prepareDsForUpdation(tradeINTSTOCKTRDS, "BillMast", entry);
                using (IDbConnection conn = dataBase.GetConnection())
                {
                    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted);
                    // This will be called only during add;
                    NomastDB nomastDB = new NomastDB();
                    nomastDB.createNewTransactionNumber(tradeINTSTOCKTRDS.Tables["Billmast"].Rows[0], "BillNo", "Dt",
                                                              tran, dataBase);

                    if (!nomastDB.validateDuplicateTransactionManualNumber(tradeINTSTOCKTRDS.Tables["Billmast"].Rows[0],
                                                                      tradeINTSTOCKTRDS.Tables["BillMast"],
                                                                       "BillNo", "Dt",
                                                                       tran, dataBase))
                    {
                        throw new Exception("Duplicate Number");
                    }

                    //To update Track no field in ItRef & ItRefMast
                    updateTrackNo(tradeINTSTOCKTRDS, tran, dataBase);

                    dataBase.UpdateDataset(tradeINTSTOCKTRDS, entry, tran);
                     dataBase.UpdateDataForHO(tradeINTSTOCKTRDS, entry, tran, "BillMast", "BillMastId");
                    tran.Commit();
                    return true;
                }

            }
            catch (Exception ex)
            {
                throw ex;
            }

            finally
            {
                // tran is null if the failure came before BeginTransaction, for example from
                // fillEntryModeFlag or prepareDsForUpdation.
                if (tran != null)
                {
                    tran.Dispose();
                }

            }
        }

        private void updateTrackNo(TradeINTSTOCKTRDS tradeINTSTOCKTRDS, IDbTransaction tran, DataBase dataBase)
        {
            // Deleted rows are skipped because their current values cannot be read or written;
            // every other ItRefMast row gets TrackNo equal to the header BillNo.
            foreach (DataRow dtRow in tradeINTSTOCKTRDS.Tables["ItRefMast"].Rows)
            {
                if (dtRow.RowState == DataRowState.Deleted)
                { continue; }

                dtRow["TrackNo"] = tradeINTSTOCKTRDS.Tables["Billmast"].Rows[0]["Billno"];

            }
        }


        /// <summary>
        /// This method calls data access method to get the stock transfer-in based on id
        /// </summary>
        /// <param name="tradeINTSTOCKTRDS"></param>
        /// <param name="billMastId"></param>
        public void fillByID(TradeINTSTOCKTRDS tradeINTSTOCKTRDS, string billMastId)
        {
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                // Loads the dataset by BillmastId through FillDatasetByID; the connection is
                // disposed as soon as that call returns.
                dataBase.FillDatasetByID(tradeINTSTOCKTRDS, cn, "BillmastId", billMastId);
            }
        }




    }
}
