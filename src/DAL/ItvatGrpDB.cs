/*
 * Saves tax groups in ItvatGrp and reads groups, their detail rows in ITVATGRPDET and the linked
 * VatClass rows. post prepares the dataset, then on one ReadCommitted transaction rejects a name
 * already used by another active group, records tracking, copies the group name into the log row
 * and writes the group before committing. getTaxData resolves the rate for a group, class head,
 * date and location, falling back to rows whose LocId is '#ALL'. Lookups return an empty string on
 * no match, and caller filter strings are appended to the SQL as given.
 */
using System;
using System.Collections.Generic;

namespace Inventory.DAL
{
    class ItvatGrpDB
    {
        /// <summary>
        /// Returns true after commit; a duplicate name surfaces as an exception with the message
        /// DUPLICATE TAX GROUP NAME, and every exception is rethrown to the caller.
        /// </summary>
        public bool post(DS.ItvatGrpDS itvatGrpDS, Common.EntryEnum entry)
        {
            DataAccess.DataBase database = new DataAccess.DataBase();
            System.Data.IDbTransaction tran = null;

            try
            {
                database.prepareDsForUpdation(itvatGrpDS, "ItVatGrp", entry);
                using (System.Data.IDbConnection cnn = database.GetConnection())
                {
                    tran = cnn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted);
                    // The name check runs on the same transaction as the writes, so it reads
                    // through the connection that will perform the update.
                    if (!tranValidate(itvatGrpDS, entry, tran, database))
                    {
                        throw new Exception("DUPLICATE TAX GROUP NAME");
                    }

                    database.TrackUpdate(itvatGrpDS, entry, tran, "ItVatGrp", "ItVatGrpId");
                    // Needs a LogMast table holding at least one row at this point, or Rows[0]
                    // throws; the log description takes the group's Name.
                    itvatGrpDS.Tables["LogMast"].Rows[0]["LogDesc"] = itvatGrpDS.Tables["ItVatGrp"].Rows[0]["Name"];
                    database.UpdateDataset(itvatGrpDS, entry, tran, "ItVatGrp", "ItVatGrpId");
                    database.UpdateDataForHO(itvatGrpDS, entry, tran, "ItVatGrp", "ItVatGrpId");
                    tran.Commit();
                    return true;
                }
            }
            catch (Exception e)
            {
                throw e;
            }
            finally
            {
                // tran is null when opening the connection or the transaction failed, so Dispose
                // is skipped then.
                if (tran != null)
                {
                    tran.Dispose();
                }
            }
        }


        /// <summary>
        /// Method to fill itvatgrp by ID
        /// </summary>
        /// <param name="itvatGrpDS">itvatgrp dataset</param>
        /// <param name="itVatGrpId">itvatgrp id</param>
        public void fillByID(DS.ItvatGrpDS itvatGrpDS, string itVatGrpId)
        {
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                // Fills the dataset by matching ItVatGrpId against itVatGrpId.
                database.FillDatasetByID(itvatGrpDS, cnn, "ItVatGrpId", itVatGrpId);
            }
        }

         /// <summary>
        /// Method to validate transaction
        /// </summary>
        /// <param name="itvatGrpDS">itvatgrp dataset</param>
        /// <param name="entry">entry type</param>
        /// <param name="tran">transaction</param>
        /// <param name="dataBase">data base</param>
        /// <returns>true - validation suceessfull false - vaidation failed</returns>
        private bool tranValidate(DS.ItvatGrpDS itvatGrpDS, Common.EntryEnum entry,
                                    System.Data.IDbTransaction tran,
                                    DataAccess.DataBase dataBase)
        {
            bool validReturn = true;
            // Only the first ItVatGrp row is checked.
            System.Data.DataRow dr = itvatGrpDS.Tables["ItVatGrp"].Rows[0];
            string tempItVatGrpId = getItVatGrpIdTran(dr["Name"].ToString(), tran, dataBase);
            // A found id rejects a new entry outright; an edit passes only when the found id is
            // the row's own. Example: renaming group G2 to a name held by G5 returns G5, which
            // differs from G2, so validation fails.
            if (!string.IsNullOrEmpty(tempItVatGrpId))
            {
                if (entry == Common.EntryEnum.New)
                {
                    validReturn = false;
                }
                else
                {
                    if (!tempItVatGrpId.Equals(dr["ItVatGrpId"].ToString()))
                    {
                        validReturn = false;
                    }
                }
            }
            return validReturn;
        }
        
        /// <summary>
        /// Method to get vatgrp ID for validation tran
        /// </summary>
        /// <param name="name">vatgrp name</param>
        /// <param name="tran">transaction</param>
        /// <param name="dataBase">data base</param>
        /// <returns>vatgrp id </returns>
        private string getItVatGrpIdTran(string name, System.Data.IDbTransaction tran, DataAccess.DataBase dataBase)
        {
            // Names are compared with SQL equality, so whether case matters depends on the
            // database's collation; only rows with R and T both 0 are considered.
            string sqlCmd = "SELECT ItVatGrpId FROM ItvatGrp WHERE Name ='" + escapeSql(name) + "' AND R = 0 AND T = 0";
            object obj = dataBase.ExecuteScalar(tran, System.Data.CommandType.Text, sqlCmd);
            return ((obj == null) || (obj == System.DBNull.Value)) ? string.Empty : obj.ToString();
        }

        /// <summary>
        /// Method to get itvatgrp List
        /// </summary>
        /// <param name="filterCondiString">filter condition string</param>
        /// <returns>itvatgrpList dataset</returns>
        public System.Data.DataSet getItVatGrpList(string filterCondiString)
        {
            // filterCondiString follows AND as raw SQL; the result is ordered by TNO descending.
            string sqlCmd = "SELECT ItVatGrpId, Name, UN, LocId FROM ItvatGrp " + Common.Settings.dbNoLockString +
                            " WHERE R = 0 AND " + filterCondiString + " ORDER BY TNO DESC";
            System.Data.DataSet ItvatGrpListDS;
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                ItvatGrpListDS = database.ExecuteDataset(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return ItvatGrpListDS;
        }

        /// <summary>
        /// Method to get itVGGrp Entiry property
        /// </summary>
        /// <param name="itVatGrpId">itGrp Id</param>
        /// <returns>itGrp dataset</returns>
        public System.Data.DataSet getEntityProperty(string itVatGrpId)
        {
            // Returns all columns of the group, limited to rows with R = 0.
            string sqlCmd = "SELECT ItvatGrp.* FROM ItvatGrp " + Common.Settings.dbNoLockString + " WHERE ItvatGrp.R = 0 " +
                             " AND ItvatGrp.ItvatGrpId = '" + escapeSql(itVatGrpId) + "'";
            System.Data.DataSet itMastDS;
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                itMastDS = database.ExecuteDataset(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return itMastDS;
        }

        /// <summary>
        /// Method to get vatclass names based on vatgrp id
        /// </summary>
        /// <param name="itVatGrpID">vatgrp id</param>
        /// <returns>vatclass names dataset</returns>
        public System.Data.DataSet getVatClassNames(string itVatGrpID)
        {
            // Joins on ITVATGRPDET.VatClassId, whereas getTaxData filters on VatClassHeadId; only
            // detail and class rows with R and T both 0 are kept.
            string cmdText = "SELECT ITVATGRPDET.ITVATGRPDETID, ITVATGRPDET.VatClassId, VatClass.Name " +
                            " FROM ITVATGRPDET INNER JOIN VatClass " + 
                            " ON ITVATGRPDET.VatClassId = VatClass.VatClassId " +
                            " WHERE ITVATGRPDET.ItVatGrpId = '" + escapeSql(itVatGrpID) + 
                            "' AND ITVATGRPDET.R = 0 AND ITVATGRPDET.T = 0 AND VatClass.R = 0 AND VatClass.T = 0";
            System.Data.DataSet vatClassDS;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = dataBase.GetConnection())
            {
                vatClassDS = dataBase.ExecuteDataset(cnn, System.Data.CommandType.Text, cmdText);
            }
            return vatClassDS;
        }

        /// <summary>
        /// Method to get tax percen of itgrp
        /// </summary>
        /// <param name="itVatGrpId">itgrp id</param>
        /// <param name="vatClassHeadID">vatclass head id</param>
        /// <param name="wefDt">wefdt</param>
        /// <param name="locID">location</param>
        /// <returns>tax percent dataset</returns>
        public System.Data.DataSet getTaxData(string itVatGrpId,string vatClassHeadID,string wefDt,string locID)
        {
            // Base query shared by both attempts: it joins detail rows to VatClass rows with R and
            // T both 0 and keeps those for the group and class head whose WefDt is on or before
            // wefDt. wefDt goes in as a quoted literal, so it must be in a form the database can
            // compare with WefDt.
            string sqlCmd = "SELECT TOP 1 VatClass.TaxRate, VatClass.inputTaxAcmastid, " +
                            "VatClass.inputTaxAcSubid, VatClass.outputTaxAcmastid, " +
                            "VatClass.outputTaxAcsubid, ITVATGRPDET.VatClassID FROM ITVATGRPDET " + Common.Settings.dbNoLockString +
                            " INNER JOIN  VatClass " + Common.Settings.dbNoLockString + " ON ITVATGRPDET.VatClassId = VatClass.VatClassId " +
                            "AND VatClass.R = 0 AND VatClass.T = 0 "+
                            " WHERE ITVATGRPDET.R = 0 AND ITVATGRPDET.T = 0 AND ITVATGRPDET.ItVatGrpId = '" + escapeSql(itVatGrpId) +
                             "' AND ITVATGRPDET.VatClassHeadId ='" + escapeSql(vatClassHeadID) + "' AND ItVatGrpDet.WefDt <='" + escapeSql(wefDt) + "'";
            
            System.Data.DataSet taxDetailListDS;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using(System.Data.IDbConnection cnn = dataBase.GetConnection())
            {
                // The location-specific query runs first; TOP 1 with WefDt descending picks the
                // most recent rate in effect by wefDt. Example: with rows dated the 1st and the
                // 15th and a wefDt of the 10th, the row of the 1st is chosen.
                taxDetailListDS = dataBase.ExecuteDataset(cnn, System.Data.CommandType.Text, sqlCmd+" AND ItVatGrpDet.LocId ='" + escapeSql(locID) + "' ORDER BY ItVatGrpDet.WefDt DESC");
                // When the location has no matching row, the same query is retried with LocId
                // '#ALL'; that second result is returned even if it is also empty.
                if ((taxDetailListDS == null) || (taxDetailListDS.Tables[0].Rows.Count == 0))
                {
                    taxDetailListDS = dataBase.ExecuteDataset(cnn, System.Data.CommandType.Text, sqlCmd+" AND ItVatGrpDet.LocId ='#ALL' ORDER BY ItVatGrpDet.WefDt DESC");
                }
            }
            return taxDetailListDS;
        }

         /// <summary>
        /// Method to get vatClassID based on filterCondition
        /// </summary>
        /// <param name="filterConditions">filter Conditions</param>
        /// <returns>vatClassID</returns>
        public string getVatClassID(string filterConditions)
        {
            // VatClass rows must have R and T both 0 through the join condition, detail rows only
            // R = 0; the first VatClassId of the result is returned, or an empty string.
            string cmdText = "SELECT ITVATGRPDET.VatClassId FROM ITVATGRPDET " + Common.Settings.dbNoLockString+
                            " INNER JOIN VatClass "+Common.Settings.dbNoLockString+
                            " ON ITVATGRPDET.VatClassId = VatClass.VatClassId " +
                            "AND VatClass.R = 0 AND VatClass.T = 0 "+
                            " WHERE ITVATGRPDET.R = 0 AND " + filterConditions;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            object obj;
            using(System.Data.IDbConnection cnn = dataBase.GetConnection())
            {
                obj = dataBase.ExecuteScalar(cnn, System.Data.CommandType.Text, cmdText);
            }
            return ((obj == null) || (obj == System.DBNull.Value)) ? string.Empty : obj.ToString();
        }
        /// <summary>
        /// Method to get itVatGrpID based on vatGrpName
        /// </summary>
        /// <param name="name">vatgrp name</param>
        /// <returns>itVatGrpId</returns>
        public string getItVatGrpID(string name)
        {
            // Same name lookup as getItVatGrpIdTran, but on its own connection outside any
            // transaction.
            string cmdText = "SELECT ItVatGrpId FROM ItvatGrp "+Common.Settings.dbNoLockString+
                            " WHERE R = 0 AND T = 0 AND NAME ='" + escapeSql(name) + "'";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            object obj;
            using (System.Data.IDbConnection cnn = dataBase.GetConnection())
            {
                obj = dataBase.ExecuteScalar(cnn, System.Data.CommandType.Text, cmdText);
            }
            return ((obj == null) || (obj == System.DBNull.Value)) ? string.Empty : obj.ToString();
        }

        /// <summary>
        /// Method to type vatclass list
        /// </summary>
        /// <returns>trade type vat list</returns>
        public System.Data.DataSet getTradeType()
        {
            // Lists VatClass rows under the '#TRADETYPE' parent with TYPE 1, sorted by name.
            string cmdText = "Select VatClassID,Name from VatClass where VatParentid = '#TRADETYPE' AND TYPE = 1  AND R =0 AND T = 0 ORDER BY NAME";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            System.Data.DataSet tradeTypeDS;
            using (System.Data.IDbConnection cnn = dataBase.GetConnection())
            {
                tradeTypeDS = dataBase.ExecuteDataset(cnn, System.Data.CommandType.Text, cmdText);
            }
            return tradeTypeDS;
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
