/*
 * Saves and loads one trade-in voucher held in a TradeINDS, whose Billmast row 0 is the header.
 * post runs inside a transaction the caller owns, while postEntryMode opens its own connection and
 * transaction and commits them. Both follow the same order: number the bill, reject a duplicate
 * number, stamp the number onto the ItRefMast and AcRefMast rows, then call UpdateDataset and
 * UpdateDataForHO. The other methods are reads that fill or return DataSets.
 */
using System;
using System.Data;
using DataAccess;
using Inventory.DS;
using Common;

using Inventory.DS.TradeINDSTableAdapters ;

namespace Inventory.DAL
{
    internal class TradeINDB
    {

        /// <summary>
        /// This method updates data in the dataset and updates in datatable.
        /// Satisfies add,regional-edit,deletion of records.
        /// Satisfies Transaction property
        /// </summary>
        /// <param name="tradeINDS"></param>
        /// <param name="entry"></param>
        /// <param name="tran"></param>
        /// <param name="dataBase"></param>
        /// <returns></returns>
        public bool post(TradeINDS tradeINDS, EntryEnum entry, IDbTransaction tran, DataBase dataBase)
        { 
            // Table and column names differ only in case here ('Billmast' and 'BillMast', 'BillNO'
            // and 'BillNo'). DataSet and DataRow lookups fall back to case-insensitive matching,
            // so each pair resolves to the same table and column.
            try
            {
                NomastDB nomastDB = new NomastDB();
                dataBase.TrackUpdate(tradeINDS, entry, tran, "Billmast", "BillMastId");
                // This will be called only during add;
                if (entry == EntryEnum.Add)
                {
                    // Only Add generates a number; it gets the header row and its BillNO and Dt
                    // names. This runs before updateTrackNo and the LogMast line, which copy
                    // BillNo, so they see whatever value is left there.
                    nomastDB.createNewTransactionNumber(tradeINDS.Tables["Billmast"].Rows[0], "BillNO", "Dt",
                                                               tran, dataBase);
                }

                if (!nomastDB.validateDuplicateTransactionManualNumber(tradeINDS.Tables["Billmast"].Rows[0],
                                                                  tradeINDS.Tables["BillMast"],
                                                                   "BillNo", "Dt",
                                                                   tran, dataBase))
                {
                    throw new Exception("Duplicate Number");
                }

                //To update Track no field in ItRef & ItRefMast
                updateTrackNo(tradeINDS, tran, dataBase);

                //pass the Transaction Number to Logmast
                tradeINDS.Tables["LogMast"].Rows[0]["LogDesc"] = tradeINDS.Tables["Billmast"].Rows[0]["BillNo"];

                // The dataset is written only after all the in-memory changes above, so the saved
                // child and log rows already carry the bill number. LogMast must hold at least one
                // row. Nothing is committed here; the caller commits or rolls back tran.
                dataBase.UpdateDataset(tradeINDS, entry, tran, "Billmast", "BillmastId");

                dataBase.UpdateDataForHO(tradeINDS, entry, tran, "Billmast", "BillMastId");
                return true;
            }
            catch (Exception ex)
            {
                // Every failure, including the duplicate check, is rethrown as a DALException. Its
                // message has ' [Updatefailure]' appended, the dataset is attached, and the
                // original exception is kept as the inner exception.
                throw new DALException(ex.Message + " [Updatefailure]", ex, tradeINDS);
            }
        }


        /// <summary>
        /// Unlike post, this method sets the entry mode flags, prepares the dataset and owns the
        /// transaction. It requests a new number whatever entry is, leaves LogMast.LogDesc unset,
        /// and calls UpdateDataset without table and key names.
        /// </summary>
        public bool postEntryMode(TradeINDS tradeINDS, EntryEnum entry, int billTypeSecurity)
        {
            IDbTransaction tran = null;
            DataBase dataBase = new DataBase();
            try
            {
                Utility.fillEntryModeFlag(tradeINDS,billTypeSecurity);
                dataBase.prepareDsForUpdation(tradeINDS, "BillMast", entry);
                using (IDbConnection conn = dataBase.GetConnection())
                {
                    // Commit is reached only after every step succeeds; an exception skips it, and
                    // the finally block then disposes the uncommitted transaction.
                    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted);
                    // This will be called only during add;
                    NomastDB nomastDB = new NomastDB();
                    nomastDB.createNewTransactionNumber(tradeINDS.Tables["Billmast"].Rows[0], "BillNo", "Dt",
                                                              tran, dataBase);

                    if (!nomastDB.validateDuplicateTransactionManualNumber(tradeINDS.Tables["Billmast"].Rows[0],
                                                                      tradeINDS.Tables["BillMast"],
                                                                       "BillNo", "Dt",
                                                                       tran, dataBase))
                    {
                        throw new Exception("Duplicate Number");
                    }

                    //To update Track no field in ItRef & ItRefMast
                    updateTrackNo(tradeINDS, tran, dataBase);

                    dataBase.UpdateDataset(tradeINDS, entry, tran);
                    dataBase.UpdateDataForHO(tradeINDS, entry, tran, "BillMast", "BillMastId");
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
                // tran stays null when the failure happens before BeginTransaction, for example in
                // fillEntryModeFlag.
                if (tran != null)
                {
                    tran.Dispose();
                }

            }
        }

        private void updateTrackNo(TradeINDS tradeINDS, IDbTransaction tran, DataBase dataBase)
        {
            // Deleted rows are skipped because reading or writing their current values throws
            // DeletedRowInaccessibleException. Every other ItRefMast row gets TrackNo, and every
            // other AcRefMast row gets RefNo, set to the header's BillNo; bill 105 stamps 105 on
            // each.
            foreach (DataRow dtRow in tradeINDS.Tables["ItRefMast"].Rows)
            {
                if (dtRow.RowState == DataRowState.Deleted)
                { continue; }

                dtRow["TrackNo"] = tradeINDS.Tables["Billmast"].Rows[0]["Billno"];

            }
           
           foreach (DataRow dtRow in tradeINDS.Tables["AcRefMast"].Rows)
            {
                if (dtRow.RowState == DataRowState.Deleted)
                { continue; }

                dtRow["RefNo"] = tradeINDS.Tables["Billmast"].Rows[0]["Billno"];

            }
        }
        /// <summary>
        /// This method calls data access method to get TradeIN based on id
        /// </summary>
        /// <param name="tradeInDS"></param>
        /// <param name="billMastId"></param>
        public void fillByID(TradeINDS tradeInDS, string billMastId)
        {
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                // Passes the key column name and id to FillDatasetByID; the connection is disposed
                // when that call returns.
                dataBase.FillDatasetByID(tradeInDS, cn, "BillmastId", billMastId);
            }
        }

        public DataSet getItMigOpBalList(string secID)
        {
         
            // Returns all Mig_ItOpBal columns plus BatchName repeated under the alias TrackNo, for
            // one secId, sorted by ItName. This query has no R = 0 condition.
            String sqlString = "SELECT Mig_ItOpBal.*,Mig_ItOpBal.BatchName as TrackNo"
                               + " FROM Mig_ItOpBal "
                               + " WHERE Mig_ItOpBal.secId ='" + escapeSql(secID) + "'"
                                + " ORDER BY Mig_ItOpBal.ItName";

            DataSet dsResult;
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

        public DataSet getLast10InwardList(String filterExpr)
        {
            // TOP 10 with ORDER BY DT desc is applied inside the derived table TOPINTBL, before
            // the joins, so filterExpr must refer to ItRefDet columns. The inner joins can drop
            // some of those ten rows, and ACSUB is left-joined, so NAME may be null.
            String sqlString =  "SELECT TOPINTBL.*,VoucherBillType.Name AS VCSUBTYPENAME, " 
                                +"VoucherBillType.Pfix AS VCSUBTYPEPFIX," +
                                " ACCOUNT.ACCOUNT AS ACPARENTNAME,ACSUB.NAME "
                                +"FROM (SELECT TOP 10 itmastid,dt,phypurchqty,VCTYPESUBID,ACMASTID,ACSUBID,GOODSMASTID,"
                                +"BILLMASTID FROM ItRefDet WHERE R = 0 AND T = 0 AND VCTYPEID IN('#11','#19','#126','#4','#28','#50','#120','#42')"
                                +" AND PhyPurchQty <> 0 AND "+filterExpr+" ORDER BY DT desc) AS TOPINTBL"
                                +" INNER JOIN VoucherBillType ON TOPINTBL.VCTYPESUBID = VoucherBillType.VoucherBillTypeID"
                                +" INNER JOIN ACCOUNT ON ACCOUNT.ACMASTID = TOPINTBL.ACMASTID"
                                +" LEFT OUTER JOIN ACSUB ON ACSUB.ACMASTID = TOPINTBL.ACSUBID";

           
            DataSet dsResult;
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

         public  DataSet getTrReceiveStatus(string strBillmastID)
        {
            // Returns bills whose BillAdd.TrBillmastID equals the given id. SELECT * returns the
            // columns of both tables, so billmastid appears twice.
            String sqlString = " SELECT * from  Billmast"
             +" inner join billadd on billmast.billmastid = billadd.billmastid "
            +" where billmast.r=0 and billmast.t =0 and billadd.r=0 and billadd.T = 0 "
            +"and billadd.TrBillmastID = '" + escapeSql(strBillmastID) + "'";

         
            DataSet dsResult;
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;

        }

        private static string escapeSql(string value)
        {
            // Same apostrophe doubling as the other escapeSql helpers.
            return value == null ? null : value.Replace("'", "''");
        }


    }
}
