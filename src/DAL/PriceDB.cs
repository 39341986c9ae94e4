/*
 * Reads and writes price-list data, with headers in RateMast and item rows in RateDet, through the
 * DataBase helper. The two writers, post and updateDSDirect, open one connection and run all their
 * update calls under a single ReadCommitted transaction. They commit only after the last call
 * succeeds, wrap any exception in a DALException and dispose the transaction in finally. The
 * readers open their own connection in a using block and either call a stored procedure or build
 * SQL text from values passed through sqlValue. The rate and discount lookups pick one row: the
 * newest detail date, with ties broken by the higher header TNo.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Data.Common;
using Inventory.DS;
using DataAccess;
using Common;
using BusinessRules;

namespace Inventory.DAL {
    public class PriceDB {
		#region Manipulation Functions
		/// <summary>
		/// Saves a PriceDS for the given entry kind. It first prepares the dataset and, for VPN
		/// updates, builds the DataForBR rows. Inside one transaction it then tracks, updates and
		/// copies the RateMast rows and the DataForBR rows, and optionally adds a WatchDog audit
		/// row. It returns true after Commit; every failure ends in a thrown DALException rather
		/// than a false result.
		/// </summary>
		public bool post(PriceDS priceDS, EntryEnum entry, string strUserID) {
			DataBase dataBase = new DataBase();
			IDbTransaction transaction = null;
			try {
				dataBase.prepareDsForUpdation(priceDS, "RateMast", entry);
                // When IsVPNUpdate is off this stays an empty DataSet, but it is still handed to
                // UpdateDataForHO below under the DataForBR table name.
                DataSet dsDataForBR = new DataSet();
                if (Settings.companyInfo.IsVPNUpdate)
                {
                    VPN_HelperDB objVpnHelper = new VPN_HelperDB();
                    dsDataForBR = objVpnHelper.prepareDsForDataForBR(priceDS, "RateMast", "RateMastId", "#PRICELIST");
                }
				using (IDbConnection connection = dataBase.GetConnection()) {
					// The transaction is stored in the outer variable so the finally block can
					// dispose it whether or not Commit is reached.
					transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted);

					// All four calls share the same transaction, so the header rows, their copies
					// and the DataForBR rows commit or fail together.
					dataBase.TrackUpdate(priceDS, entry, transaction, "RateMast", "RateMastId");
					dataBase.UpdateDataset(priceDS, entry, transaction, "RateMast", "RateMastId");
                    dataBase.UpdateDataForHO(priceDS, entry, transaction, "RateMast", "RateMastId");                    
                    dataBase.UpdateDataForHO(dsDataForBR, entry, transaction, "DataForBR", "DataForBRId");

                    ConfigMastDB objConfigMastDB = new ConfigMastDB();
                    // The audit row is written only when both conditions hold: VPN updating is on
                    // and the per-user config value read for this user equals exactly 1.
                    if (Settings.companyInfo.IsVPNUpdate && objConfigMastDB.getConfigNByID("#CM587", strUserID) == 1)
                    {
                        string strDesc = string.Empty;
                        //WatchDog update
                        WatchDogDB objWatchDogDB = new WatchDogDB();
                        // Only the shape of the returned first table matters here. It is renamed
                        // WatchDog so the later lookups by that name and the final UpdateDataForHO
                        // call find it.
                        DataSet ds = objWatchDogDB.getById(string.Empty);
                        ds.Tables[0].TableName = "WatchDog";
                        // Dropping CDt keeps that column out of the row handed to
                        // updateDataSetDirect and UpdateDataForHO.
                        ds.Tables["WatchDog"].Columns.Remove("CDt");
                        // The audit data comes from the first RateMast row only. A PriceDS with no
                        // header row makes Rows[0] throw inside the try, which surfaces as a
                        // DALException.
                        DataRow drPriceList = priceDS.Tables["RateMast"].Rows[0];
                        ControlDB objControlDB = new ControlDB();
                        DataRow drNew = ds.Tables[0].NewRow();
                        // A fresh key comes from ControlDB for each post, so repeated posts of the
                        // same price list add separate audit rows.
                        drNew["WatchDogID"] = objControlDB.NewPrimaryId("WATCHDOG");
                        drNew["R"] = 0;
                        drNew["T"] = 0;
                        drNew["SlNo"] = 1;
                        drNew["LocID"] = drPriceList["LocId"].ToString();
                        drNew["Phid"] = drPriceList["PHID"].ToString();
                        drNew["Tno"] = drPriceList["TNo"].ToString();
                        // FactId links the audit row back to the RateMast record being saved.
                        drNew["FactId"] = drPriceList["RateMastID"].ToString();
                        drNew["Mid"] = drPriceList["Mid"].ToString();
                        drNew["uid"] = drPriceList["Uid"].ToString();
                        drNew["ucid"] = drPriceList["UCID"].ToString();
                        drNew["AID"] = drPriceList["AID"].ToString();
                        drNew["AP"] = drPriceList["ap"].ToString();
                        drNew["UN"] = drPriceList["UN"].ToString();
                        drNew["UC"] = drPriceList["UC"].ToString();
                        drNew["BId"] = drPriceList["BID"].ToString();
                        // A missing RtNo, either null or DBNull, becomes an empty reference
                        // number. That value goes into the description and into FactTblName.
                        string strRefNo = drPriceList["RtNo"] == null || drPriceList["RtNo"] == DBNull.Value ? string.Empty : drPriceList["RtNo"].ToString();
                        // The entry kind picks the description wording. Any value other than Add
                        // or Modify is recorded as a deletion.
                        if (entry == EntryEnum.Add)
                        {
                            strDesc = "Price List Added by [" + Settings.userInfo.userName + "]  Ref No :[" + strRefNo + "]";
                        }
                        else if (entry == EntryEnum.Modify)
                        {
                            strDesc = "Price List Modified by [" + Settings.userInfo.userName + "] Ref No :[" + strRefNo + "]";
                        }
                        else
                        {
                            strDesc = "Price List Deleted by [" + Settings.userInfo.userName + "]  Ref No :[" + strRefNo + "]";
                        }
                        drNew["Description"] = strDesc;
                        drNew["FactTblName"] = strRefNo;
                        // Dt is the logged-in user's current working date, while FactDt is the
                        // price list's own date cleaned through Utility.CleanDate.
                        drNew["Dt"] = Settings.userInfo.today;
                        drNew["FactDt"] = Utility.CleanDate(drPriceList["dt"].ToString());
                        // edt joins the cleaned Edt date with its short time. An Edt holding 14:30
                        // gives the date followed by the culture's short form, such as 2:30 PM. An
                        // empty or unparsable Edt makes DateTime.Parse throw, and the whole post
                        // fails with a DALException.
                        drNew["edt"] = Utility.CleanDate(drPriceList["Edt"].ToString()) + " " + DateTime.Parse(drPriceList["Edt"].ToString()).ToShortTimeString();
                        drNew["Verified"] = 0;

                        ds.Tables["WatchDog"].Rows.Add(drNew);
                        // The audit row is written directly and then passed to UpdateDataForHO in
                        // the same transaction, so it commits only with the price list itself.
                        dataBase.updateDataSetDirect(ds, entry, transaction);
                        dataBase.UpdateDataForHO(ds, entry, transaction, "WatchDog", "WatchDogId");
                    }

					transaction.Commit();
					return true;
				}
			}
			catch (Exception ex) {
				// The failing PriceDS travels with the exception so the caller can inspect the
				// rows that were being saved.
				throw new DALException("Updataion failure", ex, priceDS);
			}
			finally {
				if (transaction != null)
					transaction.Dispose();
			}
		}
        #endregion
		#region Selection Functions
		/// <summary>
		/// Loads the rows matching rateMastID into the caller's PriceDS, keyed on the RateMastId
		/// column.
		/// </summary>
		public void fillByID(PriceDS priceDS, string rateMastID) {
			DataBase dataBase = new DataBase();
			using (IDbConnection connection = dataBase.GetConnection()) {
				dataBase.FillDatasetByID(priceDS, connection, "RateMastId", rateMastID);
			}
		}

        /// <summary>
        /// Returns the key fields LocID, MID and priceListID for one header. This query does not
        /// filter on R or T, unlike getDataSetByID.
        /// </summary>
        public DataSet getentityproperty(string rateMastID)
        {
            string strSql =
                  "SELECT "
                 + " RateMastID, LocID, MID ,priceListID " 
                 + " FROM RateMast " + Settings.dbNoLockString
                 + " WHERE RateMastID ='" + sqlValue(rateMastID) + "'"
                 ;
            DataBase dataBase = new DataBase();
            using (IDbConnection connection = dataBase.GetConnection())
            {
                return dataBase.ExecuteDataset(connection, CommandType.Text, strSql);
            }
        }

        /// <summary>
        /// strCondi is appended as raw SQL after the fixed R and T filter, so the caller must pass
        /// a complete predicate with any values already escaped. The result is the first column of
        /// the first row, or an empty string when no row matches or the value is NULL.
        /// </summary>
        public string getPriceListID(string strCondi)
        {
            string strSQL = "SELECT PRICELISTID FROM RATEASSIGNDET " + Settings.dbNoLockString + " WHERE R =0 and  T = 0 and " + strCondi;
            DataBase dataBase = new DataBase();
            using (IDbConnection connection = dataBase.GetConnection())
            {
                object objDs = dataBase.ExecuteScalar(connection, CommandType.Text, strSQL);
                return objDs == null || objDs == DBNull.Value ? string.Empty : objDs.ToString();
            }
        }

        /// <summary>
        /// Lists the items on one rate header with their names and codes. Both RateDet and ItMast
        /// rows must have R = 0 and T = 0.
        /// </summary>
        public DataSet getItemnNoValueListByRatemastId(string ratemastID)
        {
            DataBase dataBase = new DataBase();
            string strSql =
                   "SELECT"
                 + " RateDet.ItmastId, ItMast.ItName, ItMast.CitCode "
                 + " FROM RateDet " + Settings.dbNoLockString
                 + " INNER JOIN ItMast " + Settings.dbNoLockString
                 + " ON RateDet.ItmastId = ItMast.ItMastID"
                 + " WHERE RateDet.R = 0 AND RateDet.T = 0 AND Itmast.R = 0 AND Itmast.T = 0 " 
                 + " AND RateDet.RateMastId = '" + sqlValue(ratemastID) + "'";
            using (IDbConnection connection = dataBase.GetConnection())
            {
                return dataBase.ExecuteDataset(connection, CommandType.Text, strSql);
            }
        }

        /// <summary>
        /// Returns 0 when the item or the price list is missing. Otherwise it adds one AND clause
        /// for each non-empty filter. For example, item I1, price list P1 and a date give:
        /// RateDet.ItmastId = 'I1' and RateDet.dt &lt;= cleaned date and RateDet.pricelistid =
        /// 'P1'.
        /// </summary>
        public decimal getItemRate(string pricelistid,string itmastid, string strItRefMastId,string locid, string secid,string dt, string strUnitID)
        {
            DataSet ds = new DataSet();
            DataBase dataBase = new DataBase();
            string strCondition = string.Empty;

            if (itmastid == null || itmastid.ToString() == string.Empty || pricelistid == null || pricelistid == null||pricelistid.ToString()==string.Empty)
            {
                return 0 ;
            }
            // The item filter comes first, so every later clause can start with " and ".
            strCondition = strCondition + "RateDet.ItmastId = '" + sqlValue(itmastid) + "'";
            if (dt != null && dt.ToString() != string.Empty)
            {
                // The date filter keeps only rates whose date is on or before dt. Combined with
                // the descending sort, this gives the rate in force at that date.
                strCondition = strCondition + " and RateDet.dt <= '" + sqlValue(Utility.CleanDate(dt.ToString())) + "'";
            }

            if (strItRefMastId != null && strItRefMastId.ToString() != string.Empty)
            {
                strCondition = strCondition + " and RateDet.ItRefMastId = '" + sqlValue(strItRefMastId) + "'";
            }
            if (pricelistid != null && pricelistid.ToString() != string.Empty)
            {
                strCondition = strCondition + " and RateDet.pricelistid ='" + sqlValue(pricelistid) + "'";
            }
            if (strUnitID != null && strUnitID.ToString() != string.Empty)
            {
                strCondition = strCondition + " and RateDet.ItSaleUnitID ='" + sqlValue(strUnitID) + "'";
            }

            using (IDbConnection connection = dataBase.GetConnection())
            {
                // TOP 1 ordered by RateDet.dt desc and then ratemast.tno desc returns the newest
                // rate. When two headers carry rows with the same date, the higher TNo wins. Only
                // live headers and live detail rows take part.
                string strSql =
                        "SELECT"
                      + " top 1 RateDet.Rate " 
                      + " FROM "
                      + " RateDet " + Settings.dbNoLockString
                      + " inner join ratemast " + Settings.dbNoLockString
                      + " on ratedet.ratemastid= ratemast.ratemastid and ratemast.r=0 and ratemast.t=0"
                      + " and "
                      + " RateDet.R = 0 and RateDet.T = 0 "
                      + " WHERE " 
                      + strCondition +" order by RateDet.dt desc ,ratemast.tno desc";
                object objrslt = dataBase.ExecuteScalar(connection, CommandType.Text, strSql);

                // When no row matches, ExecuteScalar yields null and the rate is 0.
                return objrslt == null ? 0 : decimal.Parse(objrslt.ToString());
            }
        }
        /// <summary>
        /// Uses the same guards, filters and ordering as getItemRate but returns DiscountAmt. A
        /// change to one lookup should be mirrored in the other so the discount matches the chosen
        /// rate row.
        /// </summary>
        public decimal getDiscountAmount(string pricelistid, string itmastid, string strItRefMastId, string locid, string secid, string dt, string strUnitID)
        {
            DataSet ds = new DataSet();
            DataBase dataBase = new DataBase();
            string strCondition = string.Empty;

            if (itmastid == null || itmastid.ToString() == string.Empty || pricelistid == null || pricelistid == null || pricelistid.ToString() == string.Empty)
            {
                return 0;
            }
            strCondition = strCondition + "RateDet.ItmastId = '" + sqlValue(itmastid) + "'";
            if (dt != null && dt.ToString() != string.Empty)
            {
                strCondition = strCondition + " and RateDet.dt <= '" + sqlValue(Utility.CleanDate(dt.ToString())) + "'";
            }

            if (strItRefMastId != null && strItRefMastId.ToString() != string.Empty)
            {
                strCondition = strCondition + " and RateDet.ItRefMastId = '" + sqlValue(strItRefMastId) + "'";
            }
            if (pricelistid != null && pricelistid.ToString() != string.Empty)
            {
                strCondition = strCondition + " and RateDet.pricelistid ='" + sqlValue(pricelistid) + "'";
            }
            if (strUnitID != null && strUnitID.ToString() != string.Empty)
            {
                strCondition = strCondition + " and RateDet.ItSaleUnitID ='" + sqlValue(strUnitID) + "'";
            }

            using (IDbConnection connection = dataBase.GetConnection())
            {
                string strSql =
                        "SELECT"
                      + " top 1 RateDet.DiscountAmt  "
                      + " FROM "
                      + " RateDet " + Settings.dbNoLockString
                      + " inner join ratemast " + Settings.dbNoLockString
                      + " on ratedet.ratemastid= ratemast.ratemastid and ratemast.r=0 and ratemast.t=0"
                      + " and "
                      + " RateDet.R = 0 and RateDet.T = 0 "
                      + " WHERE "
                      + strCondition + " order by RateDet.dt desc ,ratemast.tno desc";
                object objrslt = dataBase.ExecuteScalar(connection, CommandType.Text, strSql);

                // When no row matches, the discount is 0.
                return objrslt == null ? 0 : decimal.Parse(objrslt.ToString());
            }
        }
        /// <summary>
        /// Takes its values as object, so DataRow fields can be passed straight in. It returns an
        /// empty DataSet when the item is DBNull or empty, or the price list is DBNull, null or
        /// empty. Otherwise the result holds two tables, Rate and Item.
        /// </summary>
        public DataSet GetItemRateByPriceListID(object itmastId, object pricelistId, object dt)
        {
            DataSet ds = new DataSet();
            DataBase dataBase = new DataBase();
            string strCondition = string.Empty;

            if (itmastId == DBNull.Value || itmastId.ToString() == string.Empty || pricelistId == DBNull.Value || pricelistId == null || pricelistId.ToString() == string.Empty)
            {
                return ds;
            }
            strCondition = strCondition + "RateDet.ItmastId = '" + sqlValue(itmastId) + "'";
            // dt is skipped when it is DBNull or its text is empty. In that case the newest rate
            // of any date is returned.
            if (dt != DBNull.Value && dt.ToString() != string.Empty)
            {
                strCondition = strCondition + " and RateDet.dt <= '" + sqlValue(Utility.CleanDate(dt.ToString())) + "'";
            }
      
            if (pricelistId != DBNull.Value && pricelistId.ToString() != string.Empty)
            {
                strCondition = strCondition + " and RateDet.pricelistid ='" + sqlValue(pricelistId) + "'";
            }
           
            using (IDbConnection connection = dataBase.GetConnection())
            {
                // The selected rate row carries RatePer, RatePerItem, rateEntryType, Formula and
                // RateFormulaID along with Rate, so the caller can work out the price from one
                // row. Here only the header is filtered on R and T.
                string strSql =
                        "SELECT"
                      + " top 1 RateDet.Rate , RateDet.RatePer,RatePerItem ,rateEntryType ,Formula,RateFormulaID"
                      + " FROM "
                      + " RateDet " + Settings.dbNoLockString
                      + " inner join ratemast " + Settings.dbNoLockString
                      + " on ratedet.ratemastid= ratemast.ratemastid and ratemast.r=0 and ratemast.t=0 "
                    
                      + " WHERE "
                      + strCondition + " order by RateDet.dt desc ,ratemast.tno desc";

                // The table name array makes the result land under the name Rate in ds.
                dataBase.FillDataset(connection, CommandType.Text, strSql, ds, new string[] { "Rate"});

                string strItemsql =
                    "SELECT"
                  + " itall.itmastid,Itall.pipemtr,itall.pipeton"
                  + " FROM "
                  + " itall "
                  + " WHERE "
                  + " (R = 0) AND (T = 0) AND " 
                  + " ItMastID = '"+sqlValue(itmastId)+"'";

                // This fills the same ds on the same open connection, adding the item's pipemtr
                // and pipeton values as the Item table.
                dataBase.FillDataset(connection, CommandType.Text, strItemsql, ds, new string[] { "Item" });

            }
            return ds;
        }
        /// <summary>
        /// Lists the live headers of one price list that contain the given item. The inner join
        /// with RateDet returns a header once for every matching live detail row. The left join
        /// leaves PriceList empty when no AllMast row matches.
        /// </summary>
        public DataSet getPriceEntryListByItmastId(string Parentid, string strItMastId)
        {
            DataBase dataBase = new DataBase();

            DataSet resultDS;
            string strSql =
                  "SELECT " +
                  "RateMast.RateMastId," +
                  "ratemast.rtno AS NO," +
                  "RateMast.Dt,ratemast.uid as USERID, allmast.name as PriceList ,RateMast.Distribute " +
                  "from RateMast " +Settings.dbNoLockString+
                  "  LEFT OUTER JOIN AllMast " + Settings.dbNoLockString +
                  " ON RateMast.pricelistid = AllMast.AllMastId " +
                  " Inner Join RateDet " + Settings.dbNoLockString +
                  "  On RateMast.RateMAstID = RateDet.RateMAstID " +
                  "   where ratemast.R=0"+
                  "  and ratemast.T=0 "+
                  " and RATEMAST.PricelistId='" + sqlValue(Parentid) + "'"+
                  " and RateDet.ItMastId ='" + sqlValue(strItMastId) + "'"+
                  " and RateDet.R =0 and RateDet.T = 0  " +
                  " order by RateMast.dt desc , rateMast.edt desc";
            using (IDbConnection connection = dataBase.GetConnection())
            {
                resultDS = dataBase.ExecuteDataset(connection, CommandType.Text, strSql);
                return resultDS;
            }

        }
        /// <summary>
        /// Works like the overload above but searches every price list and also returns
        /// Distributable. The newest header comes first, by Dt and then Edt.
        /// </summary>
        public DataSet getPriceEntryListByItmastId(string strItMastId)
        {
            DataBase dataBase = new DataBase();

            DataSet resultDS;

            string strSql =
                  "SELECT " +
                  "RateMast.RateMastId," +
                  "ratemast.rtno AS NO," +
                  "RateMast.Dt,ratemast.uid as USERID, allmast.name as PriceList ,RateMast.Distribute, RateMast.Distributable " +
                  "from RateMast " + Settings.dbNoLockString +
                  "  LEFT OUTER JOIN AllMast " + Settings.dbNoLockString +
                  " ON RateMast.pricelistid = AllMast.AllMastId " +
                  " Inner Join RateDet " + Settings.dbNoLockString +
                  "  On RateMast.RateMAstID = RateDet.RateMAstID " +
                  "   where ratemast.R=0" +
                  "  and ratemast.T=0 " + 
                  "and RateDet.ItMastId ='" + sqlValue(strItMastId) + "'" +
                  " and RateDet.R =0 and RateDet.T = 0  " +
                  " order by RateMast.dt desc , rateMast.edt desc";
            using (IDbConnection connection = dataBase.GetConnection())
            {
                resultDS = dataBase.ExecuteDataset(connection, CommandType.Text, strSql);
                return resultDS;
            }
        }
        /// <summary>
        /// Lists every live header of one price list, newest first, including LocId and the
        /// distribution flags. Without a RateDet join each header appears once.
        /// </summary>
        public DataSet getPriceEntryList(string Parentid)
        {
            DataBase dataBase = new DataBase();

            DataSet resultDS;

            string strSql =
                  "SELECT " + 
                  "RateMast.RateMastId," +
                  "ratemast.rtno AS NO," +
                  "RateMast.Dt ,ratemast.uid as USERID,allmast.name as PriceList ,RateMast.LocId, " +
                  "RateMast.Distribute, RateMast.Distributable " +
                  "from RateMast " +Settings.dbNoLockString+
                  "  LEFT OUTER JOIN AllMast " + Settings.dbNoLockString +
                  " ON RateMast.pricelistid = AllMast.AllMastId where ratemast.R=0"+
                  "and ratemast.T=0 " +
                  "and RATEMAST.PricelistId='" + sqlValue(Parentid) + "'"+
                   " order by RateMast.dt desc , rateMast.edt desc"
                    ;
            using (IDbConnection connection = dataBase.GetConnection())
            {
                resultDS = dataBase.ExecuteDataset(connection, CommandType.Text, strSql);
                return resultDS;
            }

        }

        /// <summary>
        /// Calls the GetRateList stored procedure with the price list id and dt as parameters
        /// instead of building SQL text.
        /// </summary>
        public DataSet getPriceList(string PriceID,string dt)
        {
            DataBase dataBase = new DataBase();
            
            using (IDbConnection connection = dataBase.GetConnection())
            {
                DbCommand cmd = dataBase.getStoredProcCommand("GetRateList");
                cmd.CommandType = CommandType.StoredProcedure; 

                dataBase.addInParameter(cmd, "@pricelistid", DbType.String, PriceID);
                dataBase.addInParameter(cmd, "@dt", DbType.DateTime, dt);

                return dataBase.ExecuteDataset(connection, cmd);
            }
        }

        /// <summary>
        /// Returns each detail row's batch reference and its trackNo, aliased as Batchno, for one
        /// rate header. It skips batches whose R or T is not 0.
        /// </summary>
        public DataSet getBatchListByRatemastId(string ratemastID)
        {
            DataBase dataBase = new DataBase();
            string strSql =
                "SELECT RateDet.ItRefMastId,ItREfMast.trackNo as Batchno " +
                "FROM RateDet " + Settings.dbNoLockString +
                " INNER JOIN ItRefMast " + Settings.dbNoLockString +
                " ON RateDet.ItRefMastId = ItRefMast.itRefMastId WHERE itRefMast.T = 0 " +
                "AND itRefMast.R = 0 AND rateDet.T = 0 " +
                " AND RateDet.RatemastId ='" + sqlValue(ratemastID) + "'";
            using (IDbConnection connection = dataBase.GetConnection())
            {
                return dataBase.ExecuteDataset(connection, CommandType.Text, strSql);
            }
        }

        /// <summary>
        /// Returns each detail row's sale unit id and unit name for one rate header. Only live
        /// units and detail rows with T = 0 are included.
        /// </summary>
        public DataSet getUnitListByRatemastId(string ratemastID)
        {
            DataBase dataBase = new DataBase();
            string strSql =
                "SELECT RateDet.ItSaleUnitId,Unit.UnitName " +
                "FROM RateDet " + Settings.dbNoLockString +
                "  INNER JOIN Unit " + Settings.dbNoLockString + " ON RateDet.ItSaleUnitId = Unit.UnitId " +
                "WHERE Unit.T = 0 AND Unit.R = 0 AND rateDet.T = 0 " +
                " AND RateDet.RatemastId ='" + sqlValue(ratemastID) + "'";
            using (IDbConnection connection = dataBase.GetConnection())
            {
                return dataBase.ExecuteDataset(connection, CommandType.Text, strSql);
            }
        }

  
        /// <summary>
        /// The filter is on RateMastId, so strRateMastID must be a header id. It returns every
        /// column of the live detail rows, ordered by slno.
        /// </summary>
        public DataSet getRateDetByPriceListID(string strRateMastID)
        {
            DataBase dataBase = new DataBase();
            string strSql =
                "SELECT " +
                "* From RateDet " +Settings.dbNoLockString+
                " WHERE  RateDet.T = 0 and RateDet.R = 0 " +
                " and RateDet.RateMastId ='" + sqlValue(strRateMastID) + "' order by slno";
            using (IDbConnection connection = dataBase.GetConnection())
            {
                return dataBase.ExecuteDataset(connection, CommandType.Text, strSql);
            }
        }


        /// <summary>
        /// Returns each distinct Edt among live headers, in ascending order.
        /// </summary>
        public DataSet getDistinctEdtFromRateMast()
        {
            DataBase dataBase = new DataBase();
            string strSql =
                "SELECT " +
                "distinct Edt From RateMast " + Settings.dbNoLockString +
                " WHERE  RateMast.T = 0 and RateMast.R = 0 " +
                " order by Edt ";
            using (IDbConnection connection = dataBase.GetConnection())
            {
                return dataBase.ExecuteDataset(connection, CommandType.Text, strSql);
            }
        }

        /// <summary>
        /// Returns every column of one header, but only when it has T = 0 and R = 0. Otherwise the
        /// table comes back empty.
        /// </summary>
        public DataSet getDataSetByID(string strRateMastID)
        {
            DataBase dataBase = new DataBase();

            string strSql =
                " SELECT " +
                "* From RateMast " + Settings.dbNoLockString +
                " WHERE " +
                " RateMastId='" + sqlValue(strRateMastID) + "' and RateMast.T = 0 and RateMast.R = 0 ";
            using (IDbConnection connection = dataBase.GetConnection())
            {
                return dataBase.ExecuteDataset(connection, CommandType.Text, strSql);
            }
        }
   
        #endregion

        #region Modification Functions
		/// <summary>
		/// Writes ds as a Modify and copies its RateMast rows through UpdateDataForHO, both in one
		/// transaction. It returns true once committed; a failure throws a DALException, so false
		/// is never returned.
		/// </summary>
		public bool updateDSDirect(DataSet ds) {
			bool result = false;
            DataBase dataBase = new DataBase();
            IDbTransaction transaction = null;
			try {
				using (IDbConnection connection = dataBase.GetConnection()) {
					transaction = connection.BeginTransaction(IsolationLevel.ReadCommitted);
                    dataBase.updateDataSetDirect(ds, EntryEnum.Modify, transaction);
                    dataBase.UpdateDataForHO(ds, EntryEnum.Modify, transaction, "RateMast", "RateMastId");
					transaction.Commit();
					result = true;
				}
			}
			catch (Exception ex) {
					throw new DALException("Updatefailure", ex, ds);
			}
			finally {
				if (transaction != null)
					transaction.Dispose();
			}
			return result;
        }  

        #endregion
        /// <summary>
        /// Counts the live headers of a price list that have Distribute = 0 and Distributable = 1.
        /// COUNT always yields one row, so the result is 0 when nothing is pending.
        /// </summary>
        public int getPendingDistributeRec(string pricelistid)
        {
            DataSet ds = new DataSet();
            DataBase dataBase = new DataBase();
            string strCondition = string.Empty;

            using (IDbConnection connection = dataBase.GetConnection())
            {
                string strSql =
                        "SELECT"
                      + " Count(RateMastID)as TotPendingRows  "
                      + " FROM "
                      + " RateMast " + Settings.dbNoLockString
                      + " Where "
                      + " ratemast.r=0 and ratemast.t=0 and "
                      + " Distribute = 0 and "
                      + " Distributable  = 1 and "
                      + " PriceListID = '" + sqlValue(pricelistid) + "'";
                object objrslt = dataBase.ExecuteScalar(connection, CommandType.Text, strSql);
                return objrslt == null ? 0 : int.Parse(objrslt.ToString());
            }
        }

        /// <summary>
        /// Doubles each single quote so the value stays inside its quoted SQL literal; for example,
        /// O'Neil becomes O''Neil. A null value becomes an empty string, and any other object is
        /// converted through ToString first.
        /// </summary>
        private static string sqlValue(object value)
        {
            return value == null ? string.Empty : value.ToString().Replace("'", "''");
        }
    }
}
