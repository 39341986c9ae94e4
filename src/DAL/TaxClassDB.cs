/*
 * Stores and queries VatClass rows, which come in three TYPE values: 1 (listed by
 * getTaxClassGroups), 2 (listed as heads) and 3 (classes linked to a head through VATparentid,
 * each with a TaxRate). post saves one row inside its own transaction, while every read opens a
 * connection, runs one text query and disposes it. Several list methods take a SQL predicate
 * written by the caller and splice it after AND, whereas plain ids go through escapeSql. Scalar
 * lookups that find no row return an empty string, or 0 for a rate.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Data;
using Inventory.DS;
using DataAccess;
using Common;

namespace Inventory.DAL
{
    class TaxClassDB
    {

        /// <summary>
        /// Saving tax class detail
        /// </summary>
        /// <param name="taxClassDS"></param>
        /// <param name="entry"></param>
        /// <returns></returns>
        public bool post(TaxClassDS taxClassDS, EntryEnum entry)
        {

            // Unlike StkJournalDB.post, this method owns its connection and transaction and
            // commits them itself.
            DataBase dataBase = new DataBase();
            IDbTransaction tran = null;
            try
            {
                // This call takes no connection, so it works on the dataset alone, before one is
                // opened.
                dataBase.prepareDsForUpdation(taxClassDS, "Vatclass", entry);
                using (IDbConnection conn = dataBase.GetConnection())
                {
                    // Under ReadCommitted, reads inside the transaction see only data that other
                    // sessions have committed.
                    tran = conn.BeginTransaction(System.Data.IsolationLevel.ReadCommitted);
                    // The log narration becomes the Name of the first VatClass row, so LogMast and
                    // VatClass must each hold at least one row.
                    dataBase.TrackUpdate(taxClassDS, entry, tran, "VatClass", "VatClassId");
                    //Generate Narration
                    taxClassDS.Tables["LogMast"].Rows[0]["LogDesc"] = taxClassDS.Tables["VatClass"].Rows[0]["Name"];
                    dataBase.UpdateDataset(taxClassDS, entry, tran, "VatClass", "VatClassId");
                    dataBase.UpdateDataForHO(taxClassDS, entry, tran, "VatClass", "VatClassId");
                    // Commit comes last, after the head-office update, so both writes are saved
                    // together.
                    tran.Commit();
                    return true;
                }
            }
            catch (Exception ex)
            {
                // Failures reach the caller as the original exception, not as a DALException.
                throw ex;
            }
            finally
            {
                // tran is still null if opening the connection or BeginTransaction failed.
                // Otherwise it is disposed here, and with providers such as SqlClient, disposing
                // an uncommitted transaction rolls it back.
                if (tran != null)
                    tran.Dispose();
            }
        }

        /// <summary>
        /// Retrieve Details of specific Id from the DB
        /// </summary>
        /// <param name="taxClassDS"></param>
        /// <param name="vatclassID"></param>
        public void fillByID(TaxClassDS taxClassDS, string vatclassID)
        {
            DataBase dataBase = new DataBase();
            using (IDbConnection conn = dataBase.GetConnection())
            {
                // The typed dataset is filled for the given VatClassId through one connection,
                // which the using block disposes.
                dataBase.FillDatasetByID(taxClassDS, conn, "VatClassId", vatclassID);
            }
        }

        private bool tranValidate(TaxClassDS taxClassDS, EntryEnum entry, IDbTransaction tran, DataBase dataBase)
        {
            // Returns true for every input without reading any parameter.
            bool isValid = true;
            return isValid;
        }

        private string getVatClassIdTran(string name, IDbTransaction tran, DataBase dataBase)
        {
            // This runs on the caller's transaction, so it also sees rows that transaction has
            // written but not committed. The name goes through Utility.CleanString rather than
            // escapeSql.
            string strSql = "SELECT VatClassId FROM VatClass WHERE Name ='" + Utility.CleanString(name) + "' AND R = 0 AND T = 0";
            object result = dataBase.ExecuteScalar(tran, CommandType.Text, strSql);
            // A missing row (null) and a NULL column (DBNull) both become an empty string.
            return result == null || result == DBNull.Value ? string.Empty : result.ToString();
        }


        /// <summary>
        /// Get the vat classes, or only the given one
        /// </summary>
        /// <returns>Vat class DataSet</returns>
        public DataSet getEntityProperty(string vatClassID)
        {
            // Only R = 0 is tested, so rows of every TYPE and any T value are listed.
            string strSql = "SELECT VatClass.* FROM VatClass " + Settings.dbNoLockString + " WHERE VatClass.R = 0 ";

            // An empty id returns all such rows. A null id is not equal to string.Empty, so it
            // adds VatClassId = '', because escapeSql passes null on and concatenation turns it
            // into nothing.
            if (vatClassID != string.Empty)
            {
                strSql = strSql + " AND VatClass.VatClassId = '" + escapeSql(vatClassID) + "'";
            }
            DataSet dsetRes;
            DataBase dataBase = new DataBase();
            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);

            }
            return dsetRes;

        }



        /// <summary>
        /// Gets the tax class groups
        /// </summary>
        /// <returns></returns>
        public DataSet getTaxClassGroups()
        {
            // Only TYPE 1 rows with R and T both 0 are returned, sorted by Name.
            string strSql = "SELECT VatClassId, Name FROM VatClass " + Settings.dbNoLockString + "WHERE TYPE =1 AND R = 0 AND T = 0 ORDER BY Name";
            DataBase dataBase = new DataBase();
            DataSet dsetRes;

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);

            }
            return dsetRes;
        }

        /// <summary>
        /// Gets the tax class heads
        /// </summary>
        /// <param name="filterstring"></param>
        /// <returns></returns>
        public DataSet getTaxClassHeads(string filterstring)
        {
            string strSql = "SELECT VatClassId, Name FROM VatClass " + Settings.dbNoLockString + "WHERE TYPE =2 AND R = 0 AND T = 0 ";
            // filterstring is optional. When given, it must be a complete SQL predicate, since it
            // is appended after AND as it stands.
            if (!string.IsNullOrEmpty(filterstring))
            {
                strSql += " AND " + filterstring;
            }
            strSql += " ORDER BY Name";
            DataBase dataBase = new DataBase();
            DataSet dsetRes;

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);

            }
            return dsetRes;
        }

        /// <summary>
        /// Gets the vat class head list.
        /// </summary>
        /// <param name="filterCondiString">The filter condi string.</param>
        /// <returns></returns>
        public DataSet getVatClassHeadList(string filterCondiString)
        {
            // Here the predicate is required: an empty filterCondiString leaves AND directly
            // before ORDER BY. T is not tested, so rows with any T value can appear.
            string strSql = "SELECT VatClassId, Name, LocId, TaxGroup, VATparentid,TaxRate, EntityId, UN, AP, UC, Mid FROM VatClass " + Settings.dbNoLockString + " WHERE TYPE =2 AND R = 0 AND " + filterCondiString + " ORDER BY Name";
            DataBase dataBase = new DataBase();
            DataSet dsetRes;

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);

            }
            return dsetRes;
        }

        /// <summary>
        /// Get the all tax classes against selected vat head
        /// </summary>
        /// <param name="vatParentID"></param>
        /// <returns></returns>
        public DataSet getTaxClass(string vatParentID)
        {
            // Lists, by Name, the active TYPE 3 rows whose VATparentid equals the given id.
            string strSql = "SELECT VatClassId, Name FROM VatClass " + Settings.dbNoLockString + " WHERE TYPE =3 AND R = 0 AND T = 0 AND  VATparentid ='"
                             + escapeSql(vatParentID) + "' ORDER BY Name";
            DataBase dataBase = new DataBase();
            DataSet dsetRes;

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);

            }
            return dsetRes;
        }

        /// <summary>
        /// Gets the tax class by condi.
        /// </summary>
        /// <param name="filterCondiString">The filter condi string.</param>
        /// <returns></returns>
        public DataSet getTaxClassByCondi(string filterCondiString)
        {
            // Returns the same TYPE 3 list as getTaxClass, narrowed by a predicate the caller
            // writes instead of by a parent id; the predicate must be present.
            string strSql = "SELECT VatClassId, Name FROM VatClass " + Settings.dbNoLockString + " WHERE TYPE =3 AND R = 0 AND T = 0 AND  " + filterCondiString + " ORDER BY Name";
            DataBase dataBase = new DataBase();
            DataSet dsetRes;

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);

            }
            return dsetRes;
        }

        /// <summary>
        /// Gets the vat class id list.
        /// </summary>
        /// <param name="filterCondiString">The filter condi string.</param>
        /// <returns></returns>
        public DataSet getVatClassIdList(string filterCondiString)
        {
            // Returns TYPE 3 rows with the same columns as getVatClassHeadList; as there, T is not
            // tested and the predicate is required.
            string strSql = "SELECT VatClassId, Name, LocId, TaxGroup, VATparentid, TaxRate, EntityId, UN, AP, UC, Mid FROM VatClass " + Settings.dbNoLockString + " WHERE TYPE =3 AND R = 0 AND " + filterCondiString + " ORDER BY Name";
            DataBase dataBase = new DataBase();
            DataSet dsetRes;

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);

            }
            return dsetRes;
        }

        /// <summary>
        /// Gets the vat class list.
        /// </summary>
        /// <param name="filterCondiString">The filter condi string.</param>
        /// <returns></returns>
        public DataSet getVatClassList(string filterCondiString)
        {
            // Adds the input and output tax account id columns to the TYPE 3 list; the predicate
            // is again required.
            string strSql = "SELECT VatClassId, Name, TaxGroup, VATparentid, TaxRate, EntityId, inputTaxAcmastid, inputTaxAcSubid, outputTaxAcmastid, outputTaxAcsubid FROM VatClass " + Settings.dbNoLockString + " WHERE TYPE =3 AND R = 0 AND " + filterCondiString + " ORDER BY Name";
            DataBase dataBase = new DataBase();
            DataSet dsetRes;

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);

            }
            return dsetRes;
        }

        /// <summary>
        /// Get the Tax Class id from the coresponding Vat Head and tax rate
        /// </summary>
        /// <param name="vatParentID"></param>
        /// <param name="taxRate"></param>
        /// <returns></returns>
        public string getTaxClassID(string vatParentID, decimal taxRate)
        {
            // taxRate is written in the invariant culture, so 12.5m becomes 12.5 with a dot
            // whatever the machine's locale. TYPE is not tested, so any active row with this
            // parent and rate matches.
            string strSql = "SELECT VatClassId FROM VatClass " + Settings.dbNoLockString + " WHERE R = 0 AND T = 0 AND VatParentID ='" + escapeSql(vatParentID)
                            + "' AND TaxRate = " + taxRate.ToString(CultureInfo.InvariantCulture);
            object result;
            DataBase dataBase = new DataBase();
            using (IDbConnection conn = dataBase.GetConnection())
            {
                result = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
            }
            // ExecuteScalar gives the first column of the first row: with several matches, the
            // database's row order decides which id comes back, and no match gives an empty
            // string.
            if (result == null)
            {
                return string.Empty;
            }
            return result.ToString();
        }

        public decimal getTaxRate(string vatClassId)
        {
            // No R, T or TYPE test is applied; the rate of any row with this id is returned.
            string strSql = "SELECT TaxRate FROM VatClass " + Settings.dbNoLockString + "WHERE VatClassId ='" + escapeSql(vatClassId) + "'";
            DataBase dataBase = new DataBase();
            object result;
            using (IDbConnection conn = dataBase.GetConnection())
            {
                result = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
            }
            // A missing row gives 0; otherwise the value's text is parsed back into a decimal.
            return result == null ? 0 : decimal.Parse(result.ToString());
        }

        /// <summary>
        /// Get All The Input Output Tax ids
        /// </summary>
        /// <param name="filterString"></param>
        /// <returns></returns>
        public DataSet getInputOutPutTaxHeads(string filterString)
        {
            // Neither TYPE nor Settings.dbNoLockString is applied here, and filterString must be a
            // complete predicate.
            string strSql = "SELECT VatClassId, inputTaxAcmastid, inputTaxAcSubid, outputTaxAcmastid, outputTaxAcsubid FROM VatClass WHERE R= 0 AND T=0  AND " + filterString;
            DataSet dsetRes;
            DataBase dataBase = new DataBase();

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
            }
            return dsetRes;
        }

        public string getVatItClassId(double taxRate, string vcType)
        {

            // The rate is written in the invariant culture; for example, a double 5.0 becomes 5 in
            // the SQL.
            string strSql = "SELECT VatITclass.* FROM VatITclass " + Settings.dbNoLockString + " WHERE VatITclass.R = 0 AND VatITclass.T = 0 AND VatITclass.TaxRate = " + taxRate.ToString(CultureInfo.InvariantCulture) + "";
            string vatItClassId = string.Empty;
            DataSet dsetTemp;
            DataBase dataBase = new DataBase();

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetTemp = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
            }
            // Only the first matching row is read. No row, or a vcType outside the two case
            // groups, leaves the result empty.
            if (dsetTemp.Tables[0].Rows.Count > 0)
            {
                switch (vcType)
                {
                    // These two vcType values take SaleClassId; the three values below take
                    // PurchaseClassId.
                    case "#3":
                    case "#123":
                        vatItClassId = dsetTemp.Tables[0].Rows[0]["SaleClassId"].ToString();
                        break;
                    case "#4":
                    case "#124":
                    case "#41":
                        vatItClassId = dsetTemp.Tables[0].Rows[0]["PurchaseClassId"].ToString();
                        break;
                }
            }
            return vatItClassId;
        }

        public string getLastVatClassID(string vatParentID)
        {
            string strSql;
            object result;
            object classID = null;
            DataBase dataBase = new DataBase();
            // Finds the highest Tno among active TYPE 3 rows.
            strSql = "SELECT MAX(Tno) AS Tno From VatClass  " + Settings.dbNoLockString + " where VatClass.R = 0 and VatClass.T = 0 and VatClass.Type=3";
            // A null or empty vatParentID skips the parent filter, so the maximum is taken over
            // all parents.
            if (vatParentID != null && vatParentID != string.Empty)
            {
                strSql += " AND" + " VatParentID ='" + escapeSql(vatParentID) + "'";
            }

            using (IDbConnection conn = dataBase.GetConnection())
            {
                result = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
                // MAX over no rows yields NULL, which arrives as DBNull, so there is no row to
                // look up.
                if (result == null || result == DBNull.Value)
                {
                    classID = null;
                }
                else
                {
                    // The second lookup reuses the open connection and tests Tno alone, as a
                    // quoted literal, with no R, T, TYPE or parent test.
                    strSql = "Select VatClassID From VatClass " + Settings.dbNoLockString + "  Where Tno = '" + result + "'";
                    classID = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
                }

            }
            // No maximum, or no row for it, gives an empty string.
            if (classID == null || classID == DBNull.Value)
            {
                return string.Empty;
            }
            return classID.ToString();
        }

        public string getVatClassId(decimal taxRate, string vatParentID)
        {
            object result;
            DataBase dataBase = new DataBase();
            // Matches active TYPE 3 rows under the given parent that have exactly this rate.
            string strSql = "Select VatClassid FROM VatClass " + Settings.dbNoLockString + " WHERE R = 0 AND T = 0 AND TYPE = 3 AND TaxRate =" + taxRate + " AND VatParentId ='" + escapeSql(vatParentID) + "'";
            using (IDbConnection conn = dataBase.GetConnection())
            {
                result = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
            }

            // A missing row or a NULL id gives an empty string.
            return result == null || result == DBNull.Value ? string.Empty : result.ToString();
        }

        internal string getVatClassIDByTaxHead(string strVatParentID, decimal decTaxRate)
        {
            DataBase dataBase = new DataBase();
            // Only R = 0 is tested, so unlike getVatClassId this also matches rows with a nonzero
            // T and of any TYPE.
            string serString = " SELECT VatClass.VatClassID FROM VatClass  " + Settings.dbNoLockString + " WHERE (VatClass.R = 0) and VatClass.VatParentID = '" + escapeSql(strVatParentID) + "' and VatClass.TaxRate=" + decTaxRate + "";
            object oRes;
            using (IDbConnection conn = dataBase.GetConnection())
            {
                oRes = dataBase.ExecuteScalar(conn, CommandType.Text, serString);
            }
            // No row gives an empty string; a DBNull result also becomes empty through its
            // ToString.
            if (oRes == null)
            {
                return string.Empty;
            }
            return oRes.ToString();
        }

        private static string escapeSql(string value)
        {
            // This helper doubles the quotes in id values placed between single quotes; null
            // passes through.
            return value == null ? value : value.Replace("'", "''");
        }
    }
}
