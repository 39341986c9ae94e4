/*
 * Saves and reads rows of the ItVatGrpDet table through DataAccess.DataBase, with each public
 * method opening its own connection. post prepares the dataset before any connection exists, then
 * runs TrackUpdate, UpdateDataset and UpdateDataForHO on one ReadCommitted transaction and
 * commits; unlike ItvatGrpDB.post it performs no duplicate check. The read methods return DataSets
 * built from SQL text, with caller filters appended as given.
 */
using System;
using System.Collections.Generic;

namespace Inventory.DAL
{
    class ItVatGrpDetDB
    {
        /// <summary>
        /// Returns true after commit; any exception is rethrown to the caller, and the finally
        /// block disposes the transaction whether or not it was committed.
        /// </summary>
        public bool post(DS.ItVatGrpDetDS itvatGrpDetDS, Common.EntryEnum entry)
        {
            DataAccess.DataBase database = new DataAccess.DataBase();
            System.Data.IDbTransaction tran = null;

            try
            {
                database.prepareDsForUpdation(itvatGrpDetDS, "ItVatGrpDet", entry);
                using (System.Data.IDbConnection cnn = database.GetConnection())
                {
                    tran = cnn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted);

                    // TrackUpdate runs before UpdateDataset inside the same transaction, so both
                    // are kept or neither is.
                    database.TrackUpdate(itvatGrpDetDS, entry, tran, "ItVatGrpDet", "ItVatGrpDetId");
                    database.UpdateDataset(itvatGrpDetDS, entry, tran, "ItVatGrpDet", "ItVatGrpDetId");
                    database.UpdateDataForHO(itvatGrpDetDS, entry, tran, "ItVatGrpDet", "ItVatGrpDetId");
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
                if (tran != null)
                {
                    tran.Dispose();
                }
            }
        }

        /// <summary>
        /// Method to fill itvatgrpdet by ID
        /// </summary>
        /// <param name="itvatGrpDetDS">itvatgrpdet dataset</param>
        /// <param name="itVatGrpDetId">itvatgrpdet id</param>
        public void fillByID(DS.ItVatGrpDetDS itvatGrpDetDS, string itVatGrpDetId)
        {
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                // Fills the dataset by matching the ItVatGrpDetId column against itVatGrpDetId.
                database.FillDatasetByID(itvatGrpDetDS, cnn, "ItVatGrpDetId", itVatGrpDetId);
            }
        }

        /// <summary>
        /// Method to get itVGGrpDet Entiry property
        /// </summary>
        /// <param name="itVatGrpId">itvatgrpdet Id</param>
        /// <returns>itvatgrpdet dataset</returns>
        public System.Data.DataSet getEntityProperty(string itVatGrpId)
        {
            // Despite the parameter name, the id is compared with ItvatGrpDetId, and only rows
            // with R = 0 are returned.
            string sqlCmd = "SELECT ItvatGrpDet.* FROM ItvatGrpDet " + Common.Settings.dbNoLockString + " WHERE ItvatGrpDet.R = 0 " +
                             " AND ItvatGrpDet.ItvatGrpDetId = '" + escapeSql(itVatGrpId) + "'";
            System.Data.DataSet itMastDS;
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                itMastDS = database.ExecuteDataset(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return itMastDS;
        }


        /// <summary>
        /// Method to get itvatgrpdet list
        /// </summary>
        /// <param name="filterCondiString">filter condition string</param>
        /// <returns>itvatgrpdet List</returns>
        public System.Data.DataSet getItVatGrpDetList(string filterCondiString)
        {
            // Joins each detail row to its group and to VatClass through VatClassHeadId, keeping
            // rows whose three R values are 0. Sorting by class name, then wefdt descending, lists
            // the latest effective rate first within each class.
            string sqlCmd = "SELECT ItVatGrpDet.ItVatGrpDetId,ItVatGrpDet.LocId,ItVatGrpDet.WefDt,ItVatGrpDet.TaxRate, " +
                            "ItVatGrpDet.UN,ItVatGrpDet.UC,ItVatGrpDet.mid, ItvatGrp.Name As TaxGroupName, VatClass.Name As TaxTypeName " +
                            " FROM ItVatGrpDet " + Common.Settings.dbNoLockString +
                            " INNER JOIN ItvatGrp " + Common.Settings.dbNoLockString +
                            " ON ItVatGrpDet.ItVatGrpId = ItvatGrp.ItVatGrpId " +
                            " INNER JOIN VatClass " + Common.Settings.dbNoLockString +
                            " ON ItVatGrpDet.VatClassHeadId = VatClass.VatClassId " +
                            " WHERE ItVatGrpDet.R = 0 AND ItvatGrp.R = 0 AND VatClass.R = 0 AND " +
                            filterCondiString + " ORDER BY VatClass.Name,wefdt DESC";
            System.Data.DataSet ItVatGrpDetListDS;
            DataAccess.DataBase database = new DataAccess.DataBase();
            using (System.Data.IDbConnection cnn = database.GetConnection())
            {
                ItVatGrpDetListDS = database.ExecuteDataset(cnn, System.Data.CommandType.Text, sqlCmd);
            }
            return ItVatGrpDetListDS;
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
