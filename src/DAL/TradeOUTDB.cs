/*
 * Saves, loads and exports a trade-out voucher held in TradeOUTDS. post and postEntryMode follow
 * the trade-in sequence: number the Billmast header row, reject a duplicate number, copy the
 * number into ItRefMast.TrackNo and AcRefMast.RefNo, then call UpdateDataset and UpdateDataForHO.
 * post uses the caller's transaction, while postEntryMode owns and commits its own. ExportTR
 * gathers one bill's lines, the item, batch, configuration and unit rows they reference, and the
 * whole Unit table into one untyped DataSet.
 */
using System;
using System.Data;
using DataAccess;
using Inventory.DS;
using Common;

using Inventory.DS.TradeOUTDSTableAdapters ;

namespace Inventory.DAL
{
    internal class TradeOUTDB
    {

        /// <summary>
        /// This method updates data in the dataset and updates in datatable.
        /// Satisfies add,regional-edit,deletion of records.
        /// Satisfies Transaction property
        /// </summary>
        /// <param name="tradeOUTDS"></param>
        /// <param name="entry"></param>
        /// <param name="tran"></param>
        /// <param name="dataBase"></param>
        /// <returns></returns>
        public bool post(TradeOUTDS tradeOUTDS, EntryEnum entry, IDbTransaction tran, DataBase dataBase)
        { 
            try
            {
                dataBase.TrackUpdate(tradeOUTDS, entry, tran, "Billmast", "BillMastId");
                
                NomastDB nomastDB = new NomastDB();
                // This will be called only during add;
                if (entry == EntryEnum.Add)
                {
                    // Add is the only mode that generates a number. It runs before the duplicate
                    // check, updateTrackNo and the LogMast line, which all read BillNo.
                    nomastDB.createNewTransactionNumber(tradeOUTDS.Tables["Billmast"].Rows[0], "BillNO", "Dt",
                                                               tran, dataBase);
                }


                // This call reads Tables["BillMast"] while nearby lines use "Billmast". DataSet
                // lookup falls back to case-insensitive matching, so both name the same header
                // table.
                if (!nomastDB.validateDuplicateTransactionManualNumber(tradeOUTDS.Tables["BillMast"].Rows[0],
                                                                  tradeOUTDS.Tables["BillMast"],
                                                                   "BillNO", "Dt",
                                                                   tran, dataBase))
                {
                    throw new Exception("Duplicate Number");
                }

                //To update Track no field in ItRef & ItRefMast
                updateTrackNo(tradeOUTDS, tran, dataBase);
                //pass the Transaction Number to Logmast
                tradeOUTDS.Tables["LogMast"].Rows[0]["LogDesc"] = tradeOUTDS.Tables["Billmast"].Rows[0]["BillNo"];

                // The dataset is written only after the number is on every child row; committing
                // is left to whoever owns tran.
                dataBase.UpdateDataset(tradeOUTDS, entry, tran, "Billmast", "BillmastId");
                dataBase.UpdateDataForHO(tradeOUTDS, entry, tran, "Billmast", "BillMastId");

                return true;
            }
            catch (Exception ex)
            {
                // Every failure, including the duplicate check, surfaces as a DALException whose
                // message ends in ' [Updatefailure]' and which carries the dataset.
                throw new DALException(ex.Message + " [Updatefailure]", ex, tradeOUTDS);
            }
        }


        /// <summary>
        /// Requests a new number whatever entry is, leaves LogMast.LogDesc unset, and commits only
        /// after both update calls succeed.
        /// </summary>
        public bool postEntryMode(TradeOUTDS tradeOUTDS, EntryEnum entry, int billTypeSecurity)
        {
          
            IDbTransaction tran = null;
            DataBase dataBase = new DataBase();
            try
            {
                Utility.fillEntryModeFlag(tradeOUTDS, billTypeSecurity);
                dataBase.prepareDsForUpdation(tradeOUTDS, "BillMast", entry);
                using (IDbConnection conn = dataBase.GetConnection())
                {
                    tran = conn.BeginTransaction(IsolationLevel.ReadCommitted);
                    // This will be called only during add;
                    NomastDB nomastDB = new NomastDB();
                    nomastDB.createNewTransactionNumber(tradeOUTDS.Tables["Billmast"].Rows[0], "BillNo", "Dt",
                                                              tran, dataBase);


                    if (!nomastDB.validateDuplicateTransactionManualNumber(tradeOUTDS.Tables["Billmast"].Rows[0],
                                                                      tradeOUTDS.Tables["BillMast"],
                                                                       "BillNo", "Dt",
                                                                       tran, dataBase))

                    {
                        throw new Exception("Duplicate Number");
                    }
                    //To update Track no field in ItRef & ItRefMast
                    updateTrackNo(tradeOUTDS, tran, dataBase);

                    dataBase.UpdateDataset(tradeOUTDS, entry, tran);
                    dataBase.UpdateDataForHO(tradeOUTDS, entry, tran, "BillMast", "BillMastId");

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
                // tran is still null when the failure comes before BeginTransaction; otherwise the
                // transaction is disposed here without having been committed.
                if (tran != null)
                {
                    tran.Dispose();
                }

            }
        }

        private void updateTrackNo(TradeOUTDS tradeOUTDS, IDbTransaction tran, DataBase dataBase)
        {
            // Deleted rows are skipped because their current values are inaccessible. With BillNo
            // 42, every remaining ItRefMast row gets TrackNo 42 and every remaining AcRefMast row
            // gets RefNo 42.
            foreach (DataRow dtRow in tradeOUTDS.Tables["ItRefMast"].Rows)
            {
                if (dtRow.RowState == DataRowState.Deleted)
                { continue; }

                dtRow["TrackNo"] = tradeOUTDS.Tables["Billmast"].Rows[0]["Billno"];

            }

           foreach (DataRow dtRow in tradeOUTDS.Tables["AcRefMast"].Rows)
            {
                if (dtRow.RowState == DataRowState.Deleted)
                { continue; }

                dtRow["RefNo"] = tradeOUTDS.Tables["Billmast"].Rows[0]["Billno"];

            }

        }

        /// <summary>
        /// This method calls data access method to get TradeOUT based on id
        /// </summary>
        /// <param name="tradeOUTDS"></param>
        /// <param name="billMastId"></param>
        public void fillByID(TradeOUTDS tradeOUTDS, string billMastId)
        {
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dataBase.FillDatasetByID(tradeOUTDS, cn, "BillmastId", billMastId);
            }
        }


        public DataSet ExportTR(string strBillMastID)
        {
            DataSet ds = new DataSet();

            // Escaped once and reused in every per-bill query below. The lines are the ItRef_F
            // rows passing the R and T tests, returned in Slno order, and each related table is
            // narrowed with an IN over the DISTINCT ids those lines reference.
            string billMastIdValue = escapeSql(strBillMastID);

            string sqlString = "SELECT  *  from ItRef_F  WHERE R= 0 AND T=0 "
                              +" and BillmastId = '" + billMastIdValue + "' Order By Slno";

            string sqlString1 = "SELECT  *  from ItRefMast  WHERE ItRefMastId in"
                                +" ( Select Distinct itRefMastId from ItRef_F where R= 0 AND T=0 "
                                + " and BillmastId = '" + billMastIdValue + "')";

            string sqlString2 = "SELECT  *  from ItMast  WHERE ItMastId in ( Select Distinct itMastId" 
                               +" from ItRef_F where R= 0 AND T=0 "
                               +" and BillmastId = '" + billMastIdValue + "')";

            string sqlString3 = "SELECT  *  from TRADEITCONFIG  WHERE ItMastId in ( Select Distinct itMastId" 
                               +" from ItRef_F where R= 0 AND T=0 "
                               +" and BillmastId = '" + billMastIdValue + "')";

            string sqlString4 = "SELECT  *  from ItUnit  WHERE ItMastId in ( Select Distinct itMastId" 
                               +" from ItRef_F where R= 0 AND T=0 "
                                +" and BillmastId = '" + billMastIdValue + "')";


            //FILL DATA FROM BILLMAST
            string sqlString5 = "SELECT  *  from BillMast  WHERE R= 0 AND T=0 "
                                +" and BillmastId = '" + billMastIdValue + "'";

             // Unit is not narrowed by the bill: every Unit row passing the R and T tests is
             // exported, whatever units the lines use.
             string sqlString6 = "SELECT  *  from Unit  WHERE R= 0 AND T=0  ";

            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                // All seven fills share one connection, and each adds the table named in its
                // string array to ds. The result holds ItRef_F, ItMast, TRADEITCONFIG, ItRefMast,
                // BillMast, ItUnit and Unit. The fill order differs from the numbering of the
                // query strings, but each query only reads and stands alone.
                dataBase.FillDataset(cn,CommandType.Text, sqlString, ds, new string[] { "ItRef_F" });
                dataBase.FillDataset(cn,CommandType.Text, sqlString2, ds, new string[] { "ItMast" });
                dataBase.FillDataset(cn,CommandType.Text, sqlString3, ds, new string[] { "TRADEITCONFIG" });
                dataBase.FillDataset(cn,CommandType.Text, sqlString1, ds, new string[] { "ItRefMast" });
                dataBase.FillDataset(cn,CommandType.Text, sqlString5, ds, new string[] { "BillMast" });
                dataBase.FillDataset(cn,CommandType.Text, sqlString4, ds, new string[] { "ItUnit" });
                dataBase.FillDataset(cn,CommandType.Text, sqlString6, ds, new string[] { "Unit" });

            }

            return ds;
        }

        private static string escapeSql(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

    }
}
