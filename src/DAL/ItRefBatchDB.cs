/*
 * Reads and saves item batch rows in the ItRefMast table through DataAccess.DataBase, opening a
 * new connection in each public method. post runs inside one ReadCommitted transaction:
 * tranValidate first asks getItRefMastIDTran, on that same transaction, for an active row with the
 * same item and track number. Only when no other row holds that pair does post stamp the entry
 * date and pass the dataset to UpdateDataset and UpdateDataForHO. The read methods build SQL text,
 * passing single values through escapeSql, while filter conditions from callers are appended as
 * given. Lookups that find nothing return an empty string or 0 instead of throwing.
 */
using System;

namespace Inventory.DAL
{
    class ItRefBatchDB
    {
        /// <summary>
        /// Saves the first ItRefMast row of itRefBatchDS as a new or edited entry and returns true
        /// once committed; every failure, including a duplicate track number, is rethrown wrapped
        /// in Common.DALException together with the dataset.
        /// </summary>
        public bool post(DS.ItRefBatchDS itRefBatchDS, Common.EntryEnum entry)
        {
            DataAccess.DataBase database = new DataAccess.DataBase();
            System.Data.IDbTransaction tran = null;

            try
            {
                using (System.Data.IDbConnection cnn = database.GetConnection())
                {                    
                   
                    // The duplicate check and all writes share this transaction, so they run on
                    // the same connection, and nothing is committed unless every step before
                    // Commit completes.
                    tran = cnn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted);
                    if (!tranValidate(itRefBatchDS, entry, tran, database))
                    {
                        throw new Exception("DUPLICATE TRACK NUMBER");
                    }
                    // The entry date is set on the first row before prepareDsForUpdation and the
                    // update calls run, so the written row carries it.
                    itRefBatchDS.Tables["ItRefMast"].Rows[0]["Edt"]=database.GetEntrydt();
                    database.prepareDsForUpdation(itRefBatchDS,"ItRefmast",entry);
                    database.UpdateDataset(itRefBatchDS, entry, tran, "ItRefMast", "ItRefMastId");
                    database.UpdateDataForHO(itRefBatchDS, entry, tran, "ItRefMast", "ItRefMastId");
                    tran.Commit();
                    return true;
                }
            }
            catch (Exception tae)
            {                
                throw new Common.DALException("Updataion failure", tae, itRefBatchDS);
            }
            finally
            {
                // tran stays null when GetConnection or BeginTransaction fails, so the check keeps
                // Dispose from being called on null.
                if (tran != null)
                {
                    tran.Dispose();
                }
            }
        }


        /// <summary>
        /// Method to fill itrefbatch by ID
        /// </summary>
        /// <param name="itRefBatchDS">itrefbatch dataset</param>
        /// <param name="itRefMastID">itrefmast ID</param>
        public void fillByID(DS.ItRefBatchDS itRefBatchDS, string itRefMastID)
        {
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                // Fills the dataset's tables by matching the ItRefmastId column against
                // itRefMastID.
                database.FillDatasetByID(itRefBatchDS, cnn, "ItRefmastId", itRefMastID);
            }
        }

        /// <summary>
        /// Method to validate transaction
        /// </summary>
        /// <param name="itRefBatchDS">itrefbatch dataset</param>
        /// <param name="entry">entry type</param>
        /// <param name="tran">transaction</param>
        /// <param name="dataBase">data base</param>
        /// <returns>true - validation suceessfull false - vaidation failed</returns>
        private bool tranValidate(DS.ItRefBatchDS itRefBatchDS, Common.EntryEnum entry,
                                    System.Data.IDbTransaction tran,
                                    DataAccess.DataBase dataBase)
        {
            bool validReturn = true;
            // Table and column names here differ in case from ItRefMast; DataTableCollection and
            // DataColumnCollection resolve such names case-insensitively when only one match
            // exists.
            System.Data.DataRow dr = itRefBatchDS.Tables["ItREfmast"].Rows[0];
            string tempItRefMastID = getItRefMastIDTran(dr["ItMastId"].ToString(), dr["TrackNo"].ToString(),tran, dataBase);
            // An empty id means no other active row has this item and track number, so both new
            // and edited entries pass. Example: editing row B7 passes if the lookup returns B7 and
            // fails if it returns B9.
            if (!string.IsNullOrEmpty(tempItRefMastID))
            {
                if (entry == Common.EntryEnum.New)
                {
                    validReturn = false;
                }
                else
                {
                    if (!tempItRefMastID.Equals(dr["ItREfmastId"].ToString()))
                    {
                        validReturn = false;
                    }
                }
            }
            return validReturn;
        }

       
        /// <summary>
        /// Method to get itrefmast ID for validation tran
        /// </summary>
        /// <param name="itMastID">item id</param>
        /// <param name="trackNo">track number</param>
        /// <param name="tran">transaction</param>
        /// <param name="dataBase">data base</param>
        /// <returns>itrefmast id</returns>
        private string getItRefMastIDTran(string itMastID, string trackNo,System.Data.IDbTransaction tran, DataAccess.DataBase dataBase)
        {
            string sqlCmd;

            // Matches only rows with R and T both 0, so rows with other values never count as
            // duplicates.
            sqlCmd = "SELECT ItRefMastID FROM ItREfMast " +
                     "WHERE ItMastId ='" + escapeSql(itMastID) +
                     "' AND TrackNo ='" + escapeSql(trackNo) +
                     "' AND R = 0 AND T = 0";

            // Runs on the caller's transaction rather than a new connection; a NULL or missing
            // result becomes an empty string.
            object obj = dataBase.ExecuteScalar(tran, System.Data.CommandType.Text, sqlCmd);
            return ((obj == null) || (obj == System.DBNull.Value)) ? string.Empty : obj.ToString();
        }

        /// <summary>
        /// Method to get itBatch list
        /// </summary>
        /// <param name="filterCondiString">filter condition string</param>
        /// <returns>batchList dataset</returns>
        public System.Data.DataSet getItBatchList(string filterCondiString)
        {
            // filterCondiString is appended after AND as raw SQL, so callers must pass a complete,
            // non-empty condition and quote any values themselves.
            string sqlCmd = "SELECT  itRefMastId, trackNo FROM ItRefMast " +
                            " WHERE R = 0 AND T = 0 AND " +
                            filterCondiString;
            System.Data.DataSet batchListDS;
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                batchListDS = database.ExecuteDataset(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return batchListDS;
        }

        public decimal getPurchRate(string itrefMastID)
        {
            // Unlike the list queries, this lookup does not filter on R or T; the text in
            // Common.Settings.dbNoLockString sits between the table name and WHERE.
            string sqlCmd = "SELECT PurchRate FROM ItRefMast "+Common.Settings.dbNoLockString+" WHERE ItrefMastId ='" + escapeSql(itrefMastID) + "'";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            object obj;
            using (System.Data.IDbConnection cnn = dataBase.GetConnection())
            {
                obj = dataBase.ExecuteScalar(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            // A missing row and a NULL rate both yield 0, so callers cannot tell them apart from a
            // stored zero.
            if ((obj == null) || (obj == System.DBNull.Value))
            {
                return 0;
            }
            else
            {
                return decimal.Parse(obj.ToString());
            }
        }
        

        public decimal getSaleRate(string itrefMastID)
        {
            // Same lookup as getPurchRate but for SaleRate, with the same 0 result for a missing
            // row or NULL value.
            string sqlCmd = "SELECT SaleRate FROM ItRefMast "+Common.Settings.dbNoLockString+" WHERE ItrefMastId ='" + escapeSql(itrefMastID) + "'";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            object obj;
            using (System.Data.IDbConnection cnn = dataBase.GetConnection())
            {
                obj = dataBase.ExecuteScalar(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            if ((obj == null) || (obj == System.DBNull.Value))
            {
                return 0;
            }
            else
            {
                return decimal.Parse(obj.ToString());
            }
        }

        public System.Data.DataSet getEntityProperty(string itrefmastid)
        {
            // Returns every ItRefMast column for the id, limited to rows with R = 0.
            string sqlCmd = "SELECT ItRefMast.* FROM ItRefMast "+
                            Common.Settings.dbNoLockString+" WHERE ItRefMast.R = 0 " +
                             " AND ItRefMast.ItRefMastId = '" + escapeSql(itrefmastid) + "'";
            System.Data.DataSet itMastDS;
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                itMastDS = database.ExecuteDataset(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return itMastDS;
        }
        #region RefBatch

        public System.Data.DataSet getItBatchListByCondi(string filterCondiString)
        {
            // The inner join keeps only batch rows whose item exists in ItMast with IsBatch = 1
            // and R and T both 0, while the ItRefMast side is filtered on R only.
            // filterCondiString follows the final AND and may refer to either table.
            string sqlCmd = "SELECT ItRefMast.itRefMastId, ItMast.ItName, ItRefMast.trackNo,ItRefMast.ExpDt, ItRefMast.SaleRate, ItRefMast.PurchRate FROM ItMast INNER JOIN ItRefMast ON ItMast.ItMastID = ItRefMast.Itmastid" + 
                            " WHERE ItMast.R = 0 AND ItMast.T = 0 AND ItRefMast.R = 0 AND ItMast.IsBatch = 1 AND "+ filterCondiString;
            System.Data.DataSet batchListDS;
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                batchListDS = database.ExecuteDataset(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return batchListDS;
        }

        public bool isBathcTransFound(string itRefmastId)
        {
            // Counts ITREFDET rows that reference the batch regardless of their R or T values; any
            // count above zero gives true.
            string sqlCmd = "SELECT COUNT(*) FROM ITREFDET WHERE ITREFMASTID ='" + escapeSql(itRefmastId) + "'";
            int transCnt;
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                transCnt =(int) database.ExecuteScalar(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return ((transCnt==0)?false:true);
        }
        /// <summary>
        /// Method to get batch track number
        /// </summary>
        /// <param name="itrefmastid">itrefmast id</param>
        /// <returns>track number</returns>
        public string getItBatchName(string itrefmastid)
        {
            // Returns the trackNo without filtering on R or T, or an empty string when the id
            // matches no row or the value is NULL.
            string sqlCmd = "SELECT ItRefMast.trackNo FROM ITREFMAST WHERE ITREFMASTID ='" + escapeSql(itrefmastid) + "'";
            object obj;
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                obj = database.ExecuteScalar(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return ((obj == null) || (obj == System.DBNull.Value)) ? string.Empty : obj.ToString();
        }

        #endregion

        /// <summary>
        /// Method to escape single quotes of a value placed in a sql string
        /// </summary>
        /// <param name="value">value</param>
        /// <returns>escaped value</returns>
        private static string escapeSql(string value)
        {
            // Doubles each single quote so the value stays inside the surrounding quoted literal,
            // e.g. A'B becomes A''B; null is passed back as null, which string concatenation then
            // turns into nothing.
            return (value == null) ? null : value.Replace("'", "''");
        }
    }
}
