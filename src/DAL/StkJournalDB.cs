/*
 * Saves a stock journal and reads it back for display. post runs inside a transaction the caller
 * owns. It records the change, numbers the BillMast header and checks that the number is unique.
 * It then copies the header's number fields into the ItRefMast, LogMast and GoodsMast rows before
 * writing the whole dataset and its head-office copy. fillByID loads a saved journal by
 * BillMastId, and the three query methods return plain DataSets of item, unit and line detail for
 * one BillMastId; each read opens its own connection and disposes it when its query ends.
 */
using System;
using System.Data;
using Inventory.DS;
using Common;
using DataAccess;

namespace Inventory.DAL
{
    class StkJournalDB
    {
        /// <summary>
        /// Posts the Specified StockJournal
        /// </summary>
        /// <param name="stkJournalDS"></param>
        /// <param name="entry"></param>
        /// <param name="tran"></param>
        /// <param name="dataBase"></param>
        /// <returns></returns>
        public bool post(StkJournalDS stkJournalDS, EntryEnum entry, IDbTransaction tran, DataBase dataBase)
        {
            // The transaction is neither begun nor committed here, so the caller must commit or
            // roll back tran. The method returns true on success and never returns false: every
            // failure, a duplicate number included, leaves as a DALException whose message ends in
            // " [Updatefailure]" and which carries the dataset.
            try
            {
                // TrackUpdate is called before any number is assigned, so it gets the rows as the
                // caller passed them.
                dataBase.TrackUpdate(stkJournalDS, entry, tran, "BillMast", "BillMastId");
                //Post header Table 
                DataRow dr = stkJournalDS.Tables["BillMast"].Rows[0];

                NomastDB loNomastDB = new NomastDB();
                // A number is generated only for a new entry; an edit keeps the BillNo already in
                // the header row, and both cases then pass through the duplicate check. The header
                // is always the first BillMast row, so that table must hold at least one row.
                if (entry == EntryEnum.New)
                {
                    loNomastDB.createNewTransactionNumber(dr, "BillNO", "Dt", tran, dataBase);
                }

                // The check runs after numbering, so a freshly generated number is validated too.
                // A false result becomes an exception, which the catch below wraps like any other
                // failure.
                if (!loNomastDB.validateDuplicateTransactionManualNumber(dr, stkJournalDS.Tables["BillMast"], "BillNo", "Dt", tran, dataBase))
                {
                    throw new Exception("Duplicate Number");
                }
                // This must follow numbering, because it copies the final BillNo into the
                // ItRefMast rows.
                updateTrackNo(stkJournalDS, tran, dataBase);
                // LogMast and GoodsMast are read only through their first row, so each needs a row
                // by now. The GoodsMast row takes the header's Pfix, VcNo, Sfix and BillNo, so
                // both headers end up carrying the same number.
                stkJournalDS.Tables["LogMast"].Rows[0]["LogDesc"] = stkJournalDS.Tables["BillMast"].Rows[0]["BillNo"];
                stkJournalDS.Tables["GoodsMast"].Rows[0]["Pfix"] = stkJournalDS.Tables["BillMast"].Rows[0]["Pfix"];
                stkJournalDS.Tables["GoodsMast"].Rows[0]["Vcno"] = stkJournalDS.Tables["BillMast"].Rows[0]["VcNo"];
                // The lowercase "billmast" still resolves, because the DataTableCollection indexer
                // falls back to a case-insensitive match when only one table matches.
                stkJournalDS.Tables["GoodsMast"].Rows[0]["Sfix"] = stkJournalDS.Tables["billmast"].Rows[0]["Sfix"];
                stkJournalDS.Tables["GoodsMast"].Rows[0]["BillNo"] = stkJournalDS.Tables["BillMast"].Rows[0]["BillNo"];

                // All tables are written only after every copied value is in place, and the
                // head-office update follows on the same transaction.
                dataBase.UpdateDataset(stkJournalDS, entry, tran, "BillMAst", "BillMastID");
                dataBase.UpdateDataForHO(stkJournalDS, entry, tran, "BillMast", "BillMastID");
                return true;
            }
            catch (Exception ex)
            {
                // ex is kept as the inner exception, so the original exception and its stack trace
                // stay reachable through the wrapper.
                throw new DALException(ex.Message + " [Updatefailure]", ex, stkJournalDS);
            }
        }
        /// <summary>
        /// Update table to reffer master table
        /// </summary>
        /// <param name="stkJournalDS"></param>
        /// <param name="tran"></param>
        /// <param name="dataBase"></param>
        private void updateTrackNo(StkJournalDS stkJournalDS, IDbTransaction tran, DataBase dataBase)
        {
            // An empty ItRefMast table leaves nothing to do.
            foreach (DataRow dr in stkJournalDS.Tables["ItRefMast"].Rows)
            {
                // Writing to a row marked Deleted throws DeletedRowInaccessibleException, so such
                // rows are skipped and go to the database as deletes, unchanged.
                if (dr.RowState == DataRowState.Deleted)
                    continue;
                // For example, with BillNo 145 in the header, every remaining row gets TrackNo
                // 145.
                dr["TrackNo"] = stkJournalDS.Tables["BillMast"].Rows[0]["Billno"];
            }
        }

        //Gets the Specified Id 
        public void fillByID(StkJournalDS stkJournalDS, string BillMastId)
        {
            DataBase dataBase = new DataBase();
            // The using block disposes this connection once FillDatasetByID returns or throws.
            using (IDbConnection tran = dataBase.GetConnection())
            {
                dataBase.FillDatasetByID(stkJournalDS, tran, "BillmastID", BillMastId);
            }
        }

        /// <summary>
        /// get the Batch name form Batch Table for the given billmastID
        /// </summary>
        /// <param name="billmastID"></param>
        /// <returns>DataSet</returns>
        public DataSet getStkJournalItemBatchBybillmastId(string billmastID)
        {
            DataBase dataBase = new DataBase();
            string strSQLCommand = "";
            IDbConnection conn = null;
            DataSet dataset = new DataSet();
            try
            {
                // One row comes back per active ItRef_F line of the bill, with its item name and
                // code and the TrackNo of the linked ItRefMast row. Lines whose item or ItRefMast
                // row fails the R and T tests are dropped by the inner joins.
                strSQLCommand = " SELECT ItRef_F.ItRef_FId,ItRef_F.ItmastId, ItMast.ItName, ItMast.CitCode,  ItRefMast.TrackNo,ItRefmast.ItREfmastid  FROM ItRef_F "
                    + Settings.dbNoLockString + " INNER JOIN ItMast " + Settings.dbNoLockString + " ON ItRef_F.ItmastId = ItMast.ItMastID "
                    + " INNER JOIN ItRefMast " + Settings.dbNoLockString + " ON ItRef_F.ItRefMastId = ItRefMast.ItRefMastID " +
                    " WHERE ItRef_F.R = 0 AND ItMast.T = 0 AND ItMast.R = 0 AND " +
                    " ItRefMast.R = 0 AND ItRef_F.BillMastID = '" + escapeSql(billmastID) + "'";
                conn = dataBase.GetConnection();

                dataset = dataBase.ExecuteDataset(conn, CommandType.Text, strSQLCommand);

            }
            finally
            {
                // The connection is created inside try so that finally can dispose it; if
                // GetConnection itself throws, conn stays null and nothing is disposed.
                if (conn != null)
                    conn.Dispose();
            }
            return dataset;

        }
        /// <summary>
        /// For getting the Unit When the Item is selected
        /// </summary>
        /// <param name="BillMastId"></param>
        /// <returns></returns>
        public DataSet getStkJournalUnitListByBillMastID(string BillMastId)
        {
            DataBase dataBase = new DataBase();
            string strSQLCommand = "";
            IDbConnection conn = null;
            DataSet dataset = new DataSet();
            try
            {
                // One row comes back per active ItRef_F line with its UnitId and unit name; a line
                // whose unit fails the R and T tests is dropped by the inner join.
                strSQLCommand = "SELECT ItRef_F.ItRef_FId,ItRef_F.UnitId,Unit.UnitName  FROM ItRef_F "
                            + Settings.dbNoLockString + " INNER JOIN Unit " + Settings.dbNoLockString + " ON ItRef_F.UnitId = Unit.UnitId "
                            + " WHERE Unit.T = 0 AND Unit.R = 0 AND ItRef_F.R = 0  AND ItRef_F.BillmastID ='"
                            + escapeSql(BillMastId) + "'";
                conn = dataBase.GetConnection();
                dataset = dataBase.ExecuteDataset(conn, CommandType.Text, strSQLCommand);
            }
            finally
            {
                if (conn != null)
                    conn.Dispose();
            }
            return dataset;

        }


        public DataSet getStockJournal(string billmastid)
        {
            // The bill's ItRefDet lines are listed with quantities, rates and the item name from
            // ItAll, ordered by Slno. This query adds no Settings.dbNoLockString, and a bill with
            // nonzero R or T yields an empty table.
            string SQL = "SELECT Billmast.BillmastId, Billmast.Dt, Billmast.BillNo, Billmast.RefNo, ItRefDet.Cr, ItRefDet.Dr, ItRefDet.Rate, ItRefDet.PurchQty, ItRefDet.SalesQty,ItRefDet.TradeCode, ItAll.ItName"
                            + " FROM Billmast INNER JOIN  ItRefDet ON Billmast.BillmastId = ItRefDet.BillMastId INNER JOIN "
                            + " ItAll ON ItRefDet.ItMastId = ItAll.ItMastID "
                            + " where billmast.billmastid ='" + escapeSql(billmastid) + "' and billmast.r = 0 and billmast.T = 0 and ItRefDet.R= 0 "
                            + " ORDER BY ItRefDet.Slno";
            DataSet Ds;
            DataBase dataBase = new DataBase();
            using (IDbConnection conn = dataBase.GetConnection())
            {
                Ds = dataBase.ExecuteDataset(conn, CommandType.Text, SQL);

            }

            return Ds;
        }

        private static string escapeSql(string value)
        {
            // Each single quote is doubled so the value can sit inside a quoted SQL literal, e.g.
            // A'B becomes A''B. Null is returned as null, and string concatenation then turns it
            // into an empty literal ''.
            return value == null ? value : value.Replace("'", "''");
        }
    }
}
