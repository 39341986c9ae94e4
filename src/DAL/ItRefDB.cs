/*
 * Finds or creates the ItRefMast row that stands for an item without batches, marked by TrackNo
 * "-", and offers plain lookups on that table. getItRefMastIDForNoBatch returns an existing active
 * row's id or inserts one in its own transaction, while createItRefMastForNoBatch inserts within a
 * transaction the caller owns and must commit. Both build the new row on the column layout
 * returned by getByID(string.Empty). Each other method opens its own connection and returns a
 * string, a bool or a dataset.
 */
using System;

namespace Inventory.DAL
{
    class ItRefDB
    {
        /// <summary>
        /// Method to get itrefmastID
        /// </summary>
        /// <param name="itrefMastID">itref masterid</param>
        /// <param name="itmastID">itemId</param>
        /// <param name="tno">tno</param>
        /// <param name="strLocID">locationid</param>
        /// <param name="strPhID">phid</param>
        /// <returns>itref masterid</returns>
        public string getItRefMastIDForNoBatch(string itrefMastID, string itmastID,string tno, string strLocID, string strPhID)
        {
            // Any row with R = 0 for the item is accepted; TOP 1 without ORDER BY leaves the
            // choice among several such rows to the database.
            string cmdText = "SELECT TOP 1 itRefMastId FROM ItRefMast " + Common.Settings.dbNoLockString + " WHERE R= 0 AND ItMastId = '" + escapeSql(itmastID) + "'";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            try
            {
                using (System.Data.IDbConnection cnn = dataBase.GetConnection())
                {
                    object obj = dataBase.ExecuteScalar(cnn, System.Data.CommandType.Text, cmdText);
                    // No row exists yet, so one is built with itrefMastID as both its own id and
                    // ItRefBaseId, RefType 1, TrackNo "-", and both dates taken from GetEntrydt.
                    if ((obj == null) || (obj == System.DBNull.Value))
                    {
                        // getByID's first table is renamed ItRefMast so the new row and the later
                        // update calls can address it by that name.
                        System.Data.DataSet itRefmastDS = this.getByID(string.Empty);
                        itRefmastDS.Tables[0].TableName = "ItRefMast";
                        System.Data.DataRow dr = itRefmastDS.Tables["ItRefMast"].NewRow();
                        dr["ItRefMastId"] = itrefMastID;
                        dr["ItRefBaseId"] = itrefMastID;
                        dr["RefType"] = 1;
                        dr["TrackNo"] = "-";
                        dr["AgeDt"] = dataBase.GetEntrydt();
                        dr["EDT"] = dataBase.GetEntrydt();
                        dr["LocId"] = strLocID;
                        dr["PhId"] = strPhID;
                        dr["ItMastId"] = itmastID;
                        dr["tno"] = tno;
                        itRefmastDS.Tables["ItRefMast"].Rows.Add(dr);
                        // The transaction is opened on the connection used for the lookup; both
                        // update calls join it, and the insert is kept only once Commit runs.
                        System.Data.IDbTransaction Tran = cnn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted);
                        dataBase.updateDataSetDirect(itRefmastDS, Common.EntryEnum.New, Tran);
                        dataBase.UpdateDataForHO(itRefmastDS, Common.EntryEnum.New, Tran, "ItRefMast", "ItRefMastId");
                        Tran.Commit();
                    }
                    else
                    {
                        // An existing row wins, so the id passed in is replaced and the caller
                        // receives the stored one.
                        itrefMastID = obj.ToString();
                    }
                }
            }
            catch
            {
                throw;
            }
            // Returns the caller's itrefMastID when a row was created and the existing id
            // otherwise.
            return itrefMastID;

        }

        /// <summary>
        /// Method to create itref masterid
        /// </summary>
        /// <param name="dataBase">data base</param>
        /// <param name="tran">transaction</param>
        /// <param name="itrefMastID">itref masterid</param>
        /// <param name="itmastID">itemId</param>
        /// <param name="salesRate">sale rate</param>
        /// <param name="purchrate">purchase rate</param>
        /// <param name="edt">entry date</param>
        /// <param name="tno">tno</param>
        /// <param name="barcode">barcode</param>
        /// <param name="isHO">true - update for head office</param>
        /// <param name="strLocID">locationid</param>
        public void createItRefMastForNoBatch(DataAccess.DataBase dataBase, System.Data.IDbTransaction tran, string itrefMastID, string itmastID, decimal salesRate, decimal purchrate, string edt,string tno, string barcode, bool isHO,string strLocID)
        {

            System.Data.DataSet itRefmastDS = this.getByID(string.Empty);
            itRefmastDS.Tables[0].TableName = "ItRefMast";
            System.Data.DataRow dr = itRefmastDS.Tables["ItRefMast"].NewRow();
            dr["ItRefMastId"] = itrefMastID;
            dr["ItRefBaseId"] = itrefMastID;
            dr["RefType"] = 1;
            dr["TrackNo"] = "-";
            // AgeDt and EDT both take the edt string as given, whereas getItRefMastIDForNoBatch
            // reads GetEntrydt.
            dr["AgeDt"] = edt;
            dr["EDT"] = edt;
            dr["LocId"] =strLocID;
            dr["PhId"] =strLocID;
            dr["ItMastId"] = itmastID;
            dr["SaleRate"] = salesRate;
            dr["PurchRate"] = purchrate;
            dr["tno"] = tno;
            dr["BarCode"] = barcode;
            itRefmastDS.Tables["ItRefMast"].Rows.Add(dr);
            // The insert joins the caller's transaction; UpdateDataForHO runs only when isHO is
            // true, and nothing here commits.
            dataBase.updateDataSetDirect(itRefmastDS, Common.EntryEnum.New, tran);
            if (isHO)
            {
                dataBase.UpdateDataForHO(itRefmastDS, Common.EntryEnum.New, tran, "ItRefMast", "ItRefMastId");
            }
            
        }

        /// <summary>
        /// Method to execute itref masterinsert string as non query
        /// </summary>
        /// <param name="cmdInsertSTring">insert command</param>
        public void createItRefMastForNoBatchByInsertString(string cmdInsertSTring)
        {
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                // Runs the caller's complete command text unchanged on its own connection, with no
                // transaction.
                database.ExecuteNonQuery(cnn, System.Data.CommandType.Text, cmdInsertSTring);
            }
        }

        /// <summary>
        /// Method to chcek whether itrefmastId is alredy exists or not
        /// </summary>
        /// <param name="itrefmastId">itrefmast id</param>
        /// <returns>true - if exists false - if not exists</returns>
        public bool isItRefMastIDCreated(string itrefmastId)
        {
            // Counts rows regardless of R and T, so a row with any such values still makes the id
            // count as created.
            string sqlCmd = "SELECT count(*) FROM ItRefMast "+Common.Settings.dbNoLockString+"WHERE ItRefmastId = '" + escapeSql(itrefmastId) + "'";
            DataAccess.DataBase database = new DataAccess.DataBase();
            int rowCnt;
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                rowCnt = (int) database.ExecuteScalar(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return ((rowCnt > 0) ? true : false);
        }

        /// <summary>
        /// Method to get itRefMastID
        /// </summary>
        /// <param name="filterCondiString">filter condition</param>
        /// <returns>itref mast id</returns>
        public string getItRefMastID(string filterCondiString)
        {
            // filterCondiString is appended as raw SQL after AND; when several rows match,
            // ExecuteScalar yields the first column of the first row.
            string sqlCmd = "SELECT Itrefmastid FROM ItRefMast " + Common.Settings.dbNoLockString + "WHERE R = 0 AND T = 0 AND " + filterCondiString;
            object obj;
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                obj = database.ExecuteScalar(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return ((obj == null) || (obj == System.DBNull.Value)) ? string.Empty : obj.ToString();
        }


        /// <summary>
        /// Method to get itrefmast by ID
        /// </summary>
        /// <param name="strItRefMastID">itrefmast id</param>
        /// <returns>itrefmast dataset</returns>
        public System.Data.DataSet getByID(string strItRefMastID)
        {
            // Returns all columns with no R or T filter.
            string sqlCmd = "SELECT  * From  ItRefMast "+Common.Settings.dbNoLockString+" WHERE ITRefMastID = '" + escapeSql(strItRefMastID) + "'";
            DataAccess.DataBase database = new DataAccess.DataBase();
            System.Data.DataSet autoledgerListDS;
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                autoledgerListDS = database.ExecuteDataset(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return autoledgerListDS;
        }

        /// <summary>
        /// Method to escape single quotes of a value placed in a sql string
        /// </summary>
        /// <param name="value">value</param>
        /// <returns>escaped value</returns>
        private static string escapeSql(string value)
        {
            // Doubles each single quote, e.g. A'B becomes A''B; null stays null.
            return (value == null) ? null : value.Replace("'", "''");
        }
    }
}
