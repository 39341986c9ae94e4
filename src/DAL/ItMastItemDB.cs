/*
 * Saves item master records and reads item, unit, account, rack and rate details from the database
 * through the DataBase helper. The save path in post runs inside one ReadCommitted transaction. It
 * prepares the dataset, gives a new entry a generated code, rejects duplicate item names, and
 * tracks and writes ItMast. It then mirrors ItMast to head office when the location is one, and
 * for non-batch items creates or refreshes a reference row keyed by the item id plus "_A". Every
 * read method builds its SQL text, opens its own connection and closes it on return. Most scalar
 * readers turn a missing row into an empty string or zero.
 */
using System;
using System.Data;
using System.Linq;
using DataAccess;
using SmUtils;
using Common.Model;
using Common;
using Inventory.DS;
using System.Data.OleDb;
using System.Data.SqlClient;

namespace Inventory.DAL
{
    /// <summary>
    /// Holds no fields, so no state is shared between calls; each method creates its own DataBase
    /// instance and connection.
    /// </summary>
    class ItMastItemDB
    {
         /// <summary>
         /// Expects row 0 of the ItMast and LogMast tables in the dataset. Returns true only after
         /// Commit; every failure leaves the method as an exception, after the finally block has
         /// disposed the transaction.
         /// </summary>
         public bool post(ItMastItemDS itMastItemDS, EntryEnum entry, string strLocID)
         {
             // Set once from the location check after the main write, then reused for both the
             // ItMast mirror and the ItRefMast mirror below.
             bool isHO = false;
             DataBase dataBase = new DataBase();
             // Declared outside the try so the finally block can dispose it even when a later step
             // throws.
             IDbTransaction tran = null;

             // Dataset preparation runs before any connection or transaction exists, on the whole
             // dataset with the ItMast table name and the entry kind.
             try
             {
                 //CHECK FOR AUDIT SETTINGS ENFORCED.
                 dataBase.prepareDsForUpdation(itMastItemDS, "ItMast", entry);

                 // Returning from inside this block closes the connection, but only after the
                 // transaction has been committed.
                 using (IDbConnection conn = dataBase.GetConnection())
                 {

                     // Every later write receives this transaction. If any step throws before
                     // Commit, nothing is committed and the finally block disposes the
                     // transaction.
                     tran = conn.BeginTransaction(IsolationLevel.ReadCommitted);

                     if (entry == EntryEnum.New)
                     {
                         NomastDB nomastDB = new NomastDB();
                         // For a new entry this may overwrite CitCode and ItMastId in row 0, so
                         // the validation, the writes and the "_A" reference key below all use the
                         // generated id.
                         Number number = replanceNewNo(itMastItemDS,tran, dataBase);
                     }

                     // The name check runs on the same transaction, so its query sees this
                     // transaction's own work. A duplicate throws, which skips Commit.
                     if (!tranValidate(itMastItemDS, entry, tran, dataBase))
                     {
                         throw new Exception("DUPLICATE ITEM NAME");
                     }

                     // Tracking is called before the dataset is written, with the same table name
                     // and key column as the write.
                     dataBase.TrackUpdate(itMastItemDS, entry, tran, "ItMast", "ItMastId");

                     //PREVENT LOGMAST DUPLICATION.
                     itMastItemDS.Tables["LogMast"].Rows[0]["LogDesc"] = itMastItemDS.Tables["ItMast"].Rows[0]["ItName"];
                     // Placed after the LogDesc assignment, so the log row written here carries
                     // the current item name.
                     dataBase.UpdateDataset(itMastItemDS, entry, tran, "ItMast", "ItMastId");


                     LocDB locDB = new LocDB();
                     CompanyDB compDB = new CompanyDB();



                     // Head-office status comes from the strLocID argument, not from the LOCID
                     // column of the row.
                     isHO = locDB.isHeadOffice(strLocID);

                     if (isHO == true)
                     {
                         // Writes the same ItMast changes for head office within the same
                         // transaction, so they commit or vanish together with the main write.
                         dataBase.UpdateDataForHO(itMastItemDS, entry, tran, "ItMast", "ItMastId");
                     }

                     //SAVE THE STOCK DETAIL FOR NON BATCH
                     if (int.Parse(itMastItemDS.Tables["Itmast"].Rows[0]["IsBatch"].ToString()) == 0 )
                     {
                         // Reached only when IsBatch parses to 0. An empty IsBatch fails int.Parse
                         // and abandons the whole save before Commit. Entry kinds other than New
                         // and Edit skip the reference row work.
                         if (entry == EntryEnum.New || entry == EntryEnum.Edit)
                         {
                             ItRefDB itRefDB = new ItRefDB();
                             DataRow dr = itMastItemDS.Tables["ItMast"].Rows[0];
                             // Read after the new-code step, so a new item already has its
                             // generated id. If the code becomes "HO15", the reference row key
                             // below is "HO15_A".
                             string strItMastId = dr["ItMastId"].ToString();


                             //IF NEW
                             if (entry == EntryEnum.New)
                             {
                                 // Rates are parsed from the row with decimal.Parse, so an empty
                                 // SaleRate or PurchRate throws and nothing is committed. The
                                 // head-office flag and strLocID are passed on to the reference
                                 // row creation.
                                 itRefDB.createItRefMastForNoBatch(dataBase, tran, strItMastId + "_A", strItMastId,
                                      decimal.Parse(dr["SaleRate"].ToString()), 
                                     decimal.Parse(dr["PurchRate"].ToString()), 
                                      Utility.CleanDateTime(dr["Edt"].ToString()),
                                      dr["TNo"].ToString(),dr["BarCode"].ToString(), isHO, strLocID);
                             }
                             else
                             {
                                 //CHECK THE STOCK FOR EDIT

                                 ITStockDB itstockDB = new ITStockDB();
                                 // Stock is looked up by item and Settings.companyInfo.ActivePHID,
                                 // not by strLocID, and the call receives no transaction object.
                                 decimal decCurrentStock
                                     = itstockDB.getCurrentItStock("ItmastId ='"+
                                         dr["ItmastId"] + "' And LocId ='" + 
                                         Settings.companyInfo.ActivePHID + "'");

                                 // The reference row's date, rates and barcode are refreshed only
                                 // when stock is exactly zero. With stock on hand, an edit changes
                                 // ItMast alone.
                                 if (decCurrentStock == 0)
                                 {
                                     // The table is renamed so the lookup below and the table name
                                     // given to the head-office update both match "ItRefMast".
                                     DataSet tempDS = itRefDB.getByID(strItMastId + "_A");
                                     tempDS.Tables[0].TableName = "ItRefMast";

                                     // When no "_A" reference row exists, an edit makes no
                                     // reference row change at all.
                                     if (tempDS.Tables["ItRefMast"].Rows.Count > 0 )
                                     {
                                         DataRow drTemp = tempDS.Tables["ItRefMast"].Rows[0];

                                         // The date goes through the same CleanDateTime conversion
                                         // that the creation path uses.
                                         drTemp["EDT"] = Utility.CleanDateTime(dr["Edt"].ToString());
                                         drTemp["SaleRate"] = dr["SaleRate"];
                                         drTemp["PurchRate"] = dr["PurchRate"];
                                         drTemp["Barcode"] = dr["BarCode"];

                                         // Written within the save transaction, with EntryEnum.New
                                         // passed as the entry kind.
                                         dataBase.updateDataSetDirect(tempDS, EntryEnum.New, tran);

                                         if (isHO == true)
                                         {
                                             // Mirrors the refreshed reference row for head
                                             // office, using the ItRefMast table and its
                                             // ItRefMastId key.
                                             dataBase.UpdateDataForHO(tempDS, EntryEnum.New, tran, "ItRefMast", "ItRefMastId");
                                         }
                                     }
                                    
                                 }
                             }

                           




                         }

                     }


                     // Reached only after every write and mirror has succeeded; this is the single
                     // commit point.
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
                 // The transaction stays null when dataset preparation or opening the connection
                 // throws before BeginTransaction.
                 if (tran != null)
                 {
                     tran.Dispose();
                 }
             }
         }


         /// <summary>
         /// Fills the given dataset in place, matched on the ItMastId column. No transaction is
         /// used.
         /// </summary>
         public void fillByID(ItMastItemDS itMastItemDS, string itMastId)
         {
             DataBase dataBase = new DataBase();

             using (IDbConnection conn = dataBase.GetConnection())
             {

                 dataBase.FillDatasetByID(itMastItemDS, conn, "ItMastId", itMastId);

             }
         }

         /// <summary>
         /// For a new entry, any existing item with the same name makes it invalid. For an edit, it
         /// is invalid only if the match is a different item. Example: editing "X1" named "Bolt" is
         /// valid when the lookup returns "X1" and invalid when it returns "X7". An empty lookup is
         /// always valid.
         /// </summary>
         private bool tranValidate(ItMastItemDS itMastItemDS, EntryEnum entry, IDbTransaction tran, DataBase dataBase)
         {
             bool isValid = true;

             DataRow dr = itMastItemDS.Tables["ItMast"].Rows[0];

             //check dup for Item Name
             string strItMastID = getItMastIdTran(dr["ItName"].ToString(), tran, dataBase);

             if (!string.IsNullOrEmpty(strItMastID))
             {
                 if (entry == EntryEnum.New)
                 {
                     isValid = false;
                 }
                 else
                 {
                     if (!strItMastID.Equals(dr["ItMastId"].ToString()))
                     {
                         isValid = false;
                     }
                 }
             }

             return isValid;
         }


         /// <summary>
         /// Only rows with TYPE 2 and R and T both 0 are counted. ExecuteScalar yields the first
         /// column of the first row, so one id is returned even when several rows share the name.
         /// Null or DBNull becomes an empty string.
         /// </summary>
         private string getItMastIdTran(string itname, IDbTransaction tran, DataBase dataBase)
         {
             string strSql = "SELECT ItMastId FROM ItMast WHERE ItName ='" + 
                 Utility.CleanString(itname) + "' AND TYPE = 2 AND R = 0 AND T = 0";

             object objItMastID = dataBase.ExecuteScalar(tran, CommandType.Text, strSql);

             return objItMastID == null || objItMastID == DBNull.Value ? string.Empty : objItMastID.ToString();
         }

         /// <summary>
         /// The caller's condition is appended after a fixed AND, so it must be a complete SQL
         /// condition. The left join keeps items without a VAT group, with TaxGroup null. Rows come
         /// back newest TNO first.
         /// </summary>
         public DataSet getItemList(string filterCondiString)
         {
             string strSql = "SELECT ItMast.ItMastID,ItMast.CitCode,ItMast.ItName,ItVatGrp.Name as TaxGroup,ItMast.UN,ItMast.Locid,ItMast.Edt FROM ItMast "
                 + Settings.dbNoLockString + " left outer  join ItVatGrp on ItMast.ItVatGrpId = ItVatGrp.ItVatGrpId  WHERE ItMast.R = 0 AND ItMast.TYPE = 2 AND "
                 + filterCondiString 
                 + " ORDER BY ItMast.TNO DESC";

             DataBase dataBase = new DataBase();

             DataSet dataSet;
             using(IDbConnection conn = dataBase.GetConnection())
             {
                 dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
             }

             return dataSet;
         }

         /// <summary>
         /// Returns every ItMast column for the id, filtered on R but with no TYPE or T filter.
         /// </summary>
         public DataSet getEntityProperty(string itMastID)
         {
             string strSql = "SELECT ItMast.* FROM ItMast " + Settings.dbNoLockString + " WHERE ItMast.R = 0  AND ItMast.ItMastId = '" + itMastID + "'";

             DataBase dataBase = new DataBase();

             DataSet dataSet;
             using(IDbConnection conn = dataBase.GetConnection())
             {
                 dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
             }

             return dataSet;
         }


         /// <summary>
         /// Reads the ItAll source for the id with no R or T filter.
         /// </summary>
         public DataSet getByItMastID(string itmastID)
         {
             string strSql = "SELECT ItAll.* FROM ItAll " + Settings.dbNoLockString 
                 + " WHERE ItMastId = '" + itmastID + "'";

             DataBase dataBase = new DataBase();

             DataSet dataSet;
             using (IDbConnection conn = dataBase.GetConnection())
             {
                 dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
             }

             return dataSet;
         }


        /// <summary>
        /// The inner join returns an empty dataset when UnitId matches no unit, or when the item or
        /// unit has R or T set.
        /// </summary>
        public DataSet getSingleUnits(string itmastID)
        {
            DataBase dataBase = new DataBase();
            string strSql = "SELECT ItMast.UnitId , Unit.UnitName  FROM ItMast  " + Settings.dbNoLockString
                + " INNER JOIN Unit  " + Settings.dbNoLockString
                + " ON ItMast.UnitId = Unit.UnitId  WHERE ItMast.R = 0 AND ItMast.T = 0 AND Unit.R = 0 AND Unit.T = 0 AND  ItMast.ItMastID = '"
                + itmastID + "'";

            DataSet dataSet;

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
            }

            return dataSet;
        }


        /// <summary>
        /// Works like the single-unit lookup but joins on TUnitId instead of UnitId.
        /// </summary>
        public DataSet getSingleTUnits(string itmastID)
        {
            DataBase dataBase = new DataBase();
            string strSql = "SELECT ItMast.TUnitId , Unit.UnitName  FROM ItMast  " + Settings.dbNoLockString
                + " INNER JOIN Unit  " + Settings.dbNoLockString
                + " ON ItMast.TUnitId = Unit.UnitId  WHERE ItMast.R = 0 AND ItMast.T = 0 AND Unit.R = 0 AND Unit.T = 0 AND  ItMast.ItMastID = '"
                + itmastID + "'";

            DataSet dataSet;

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
            }

            return dataSet;
        }



        /// <summary>
        /// Gives one row per unit linked through ItUnit; rows flagged in ItMast, ItUnit or Unit are
        /// excluded.
        /// </summary>
        public DataSet getMultiUnits(string itMastID)
        {
            DataBase dataBase = new DataBase();
            string strSql = "SELECT ItUnit.UnitId, Unit.UnitName  FROM ItMast  " + Settings.dbNoLockString + " INNER JOIN ItUnit  "
                + Settings.dbNoLockString + " ON ItMast.ItMastID = ItUnit.ItMastId INNER JOIN  Unit  "
                + Settings.dbNoLockString + " ON Itunit.UnitId = Unit.UnitId WHERE ItMast.R = 0 AND ItMast.T = 0 AND ItUnit.R = 0  AND ItUnit.T = 0 AND Unit.R = 0 AND Unit.T = 0 AND ItMast.ItMastID = '"
                + itMastID + "'";

            DataSet dataSet;

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
            }

            return dataSet;
        }



         /// <summary>
         /// No row gives null and so an empty string. A DBNull column also ends as an empty string,
         /// because its ToString is empty.
         /// </summary>
         public string getItVatGrpId(string itMastID)
         {
             string strSql = "SELECT ItVatGrpId FROM ItMast WHERE R = 0 AND T = 0 AND ItMastId ='" + itMastID + "'";

             object itVatGrpId;
             DataBase dataBase = new DataBase();

             using (IDbConnection conn = dataBase.GetConnection())
             {
                 itVatGrpId = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
             }

             return itVatGrpId == null ? string.Empty : itVatGrpId.ToString();
         }

         /// <summary>
         /// No R filter is applied. A missing row gives 0.
         /// </summary>
         public int getIsBatch(string itMastID)
         {
             string strSql = "SELECT IsBatch FROM ItMast  " + Settings.dbNoLockString +"  WHERE ItMastId ='" + itMastID + "'";

             DataBase dataBase = new DataBase();

             object objBatchType;
             using(IDbConnection conn = dataBase.GetConnection())
             {
                 objBatchType = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
             }

             return objBatchType == null ? 0 : int.Parse(objBatchType.ToString());
         }
         /// <summary>
         /// The R and T flags are checked on Rack only, not on ItMast. No row gives an empty
         /// string.
         /// </summary>
         public string getItRackName(string itmastID)
         {
             string strSql = "SELECT Rack.Name AS RackName FROM ItMast " + Settings.dbNoLockString + " INNER JOIN  Rack "
                 + Settings.dbNoLockString + " ON ItMast.rackid = Rack.rackid  WHERE Rack.R = 0 AND Rack.T = 0 AND Itmast.ItmastId = '" + itmastID + "'";

             object objRackName;

             DataBase dataBase = new DataBase();

             using (IDbConnection conn = dataBase.GetConnection())
             {
                 objRackName = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
             }

             return objRackName == null ? string.Empty : objRackName.ToString();
         }



         /// <summary>
         /// Joins TradeItConfig.AcSubId to AcSub.AcMastId and returns the sub id, its Account and
         /// the AcmastId for the item.
         /// </summary>
         public DataSet getTItConfigSubNoListByItMastID(string itMastID)
         {
             string strSql = "SELECT TradeItConfig.AcSubId, AcSub.Account, TradeItConfig.AcmastId  FROM TradeItConfig " + 
                 Settings.dbNoLockString + " INNER JOIN  AcSub " + Settings.dbNoLockString 
                 + " ON TradeItConfig.AcSubId = AcSub.AcMastId  WHERE TradeItConfig.R = 0 AND TradeItConfig.T = 0 AND TradeItConfig.ItmastID ='"
                 + itMastID + "'";

             DataSet dataSet;
             DataBase dataBase = new DataBase();

             using (IDbConnection conn = dataBase.GetConnection())
             {
                 dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
             }

             return dataSet;
         }




         /// <summary>
         /// The caller's condition follows a fixed AND, so an empty string leaves the statement
         /// incomplete.
         /// </summary>
         public DataSet getTradeItConfig(string filterCondiSTring)
         {
             string strSql = "SELECT TradeItConfigID, VcTypeId, AcmastId, AcheadId, AcSubId, ItmastId  FROM TradeItConfig "
                 +Settings.dbNoLockString + " WHERE R = 0 AND T = 0 AND " + filterCondiSTring;

             DataSet defaultAccounts;

             DataBase dataBase = new DataBase();

             using (IDbConnection conn = dataBase.GetConnection())
             {
                 defaultAccounts = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
             }

             return defaultAccounts;
         }


         /// <summary>
         /// Joins on the pipe product id and applies the R and T filters to ItMast, not to
         /// TradeItConfig; the caller's condition follows a fixed AND.
         /// </summary>
         public DataSet getTradeItConfigForPipeProduct(string filterCondiSTring)
         {
             string strSql = " SELECT TradeItConfigID, VcTypeId, AcmastId, AcheadId, AcSubId, Itmast.ItmastId, " +
             " TradeItConfig.PipeProductID FROM TradeItConfig "
                 + Settings.dbNoLockString + " inner join ItMast on Itmast.pipeProductId = TradeItConfig.PipeProductID " +
                 " WHERE Itmast.R = 0 AND Itmast.T = 0 and " + filterCondiSTring;

             DataSet defaultAccounts;

             DataBase dataBase = new DataBase();

             using (IDbConnection conn = dataBase.GetConnection())
             {
                 defaultAccounts = dataBase.ExecuteDataset(conn, CommandType.Text, strSql);
             }

             return defaultAccounts;
         }


         #region GETERS

         /// <summary>
         /// No flag filters are applied. A missing row gives an empty string.
         /// </summary>
         public string getItemName(string itmastID)
         {
             string strSql = "SELECT ItName FROM ItMast  " + Settings.dbNoLockString
                  + "  WHERE ItMastId ='" + itmastID + "'";

             object objItemName;

             DataBase dataBase = new DataBase();

             using (IDbConnection conn = dataBase.GetConnection())
             {
                 objItemName = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
             }

             return objItemName == null ? string.Empty : objItemName.ToString();
         }

         /// <summary>
         /// Unlike the duplicate check, this lookup has no TYPE, R or T filter and runs outside any
         /// transaction. Null and DBNull both give an empty string.
         /// </summary>
         public string getItMastIdByItName(string itname)
         {
             string strSql = "SELECT ItMastId FROM ItMast  " + Settings.dbNoLockString
                  + "  WHERE ItName = '" + Utility.CleanString(itname) + "'";

             object objItemName;

             DataBase dataBase = new DataBase();

             using (IDbConnection conn = dataBase.GetConnection())
             {
                 objItemName = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
             }

             return objItemName == null || objItemName==DBNull.Value ? string.Empty : objItemName.ToString();
         }

         /// <summary>
         /// The scalar is unboxed straight to decimal, so PurchRate must come back as a decimal
         /// value; no default applies when no row matches.
         /// </summary>
         public decimal getItMastPurchRate(string itmastId)
         {
             string strSql = "SELECT PurchRate FROM ItMast  " + Settings.dbNoLockString
                  + "  WHERE ItmastId = '" + itmastId + "'";


             DataBase dataBase = new DataBase();
             decimal decPurchaseRate = 0;

             using(IDbConnection conn = dataBase.GetConnection())
             {
                  decPurchaseRate = (decimal)dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
             }

             return decPurchaseRate;
         }



         /// <summary>
         /// Null and DBNull both give an empty string.
         /// </summary>
         public string getItPriceListId(string itmastID)
         {
             string strSql = "SELECT PriceListId FROM ItMast  " + Settings.dbNoLockString
                + "  WHERE ItmastId = '" + itmastID + "'";

             object objPriceListId;

             DataBase dataBase = new DataBase();
             using (IDbConnection conn = dataBase.GetConnection())
             {
                 objPriceListId = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
             }

             return objPriceListId == null || objPriceListId == DBNull.Value ? string.Empty : objPriceListId.ToString();
         }

        /// <summary>
        /// Reads SaleRate from the reference row; a missing row gives 0.
        /// </summary>
        public decimal getItemMasterSalesRate(string strItRefMastId)
         {


             DataBase dataBase = new DataBase();
             object objRate;
             using (IDbConnection conn = dataBase.GetConnection())
             {
                 string strSql = @" SELECT ItRefMast.SaleRate  FROM  ItrefMast  " + 
                     Settings.dbNoLockString + " WHERE  ItRefMastId = '" + strItRefMastId + "'";
                  objRate = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
             }

             return objRate == null ? 0 : decimal.Parse(objRate.ToString());
         }

         /// <summary>
         /// Reads PurchRate from the reference row; a missing row gives 0.
         /// </summary>
         public decimal getItemMasterPurchaseRate(string strItRefMastId)
         {


             DataBase dataBase = new DataBase();
             object objRate;
             using (IDbConnection conn = dataBase.GetConnection())
             {
                 string strSql = @" SELECT ItRefMast.PurchRate  FROM  ItrefMast  " +
                     Settings.dbNoLockString + " WHERE  ItRefMastId = '" + strItRefMastId + "'";
                 objRate = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
             }

             return objRate == null ? 0 : decimal.Parse(objRate.ToString());
         }



        #endregion

        #region PRIVATE
        /// <summary>
        /// Loads the "#ITCODE" numbering config for the user's current date and session location
        /// and section. Only when noEntryType is 0 and the company is not core-bank does it draw a
        /// number inside the transaction. It then sets CitCode to the prefix and number, and
        /// ItMastId to that code. Example: prefix "HO" and number "15" give "HO15". Otherwise the
        /// row keeps its ids.
        /// </summary>
        private Number replanceNewNo(ItMastItemDS itMastItemDS, IDbTransaction tran, DataBase database)
        {
            DataRow dr = itMastItemDS.Tables["ItMast"].Rows[0];

            // find branch initials
            LocDB locDB = new LocDB();
            // The branch prefix comes from the row's LOCID, while the numbering config below is
            // looked up by the session location.
            string locPfix = locDB.getBrPfix(dr["LOCID"].ToString());

            string sPfix = string.Empty;
            string vctypeid = "#ITCODE";

            NomastDB nomastDB = new NomastDB();
            DateTime today = DateTime.Parse(Settings.userInfo.today);
            Number number = nomastDB.getNoConfig(vctypeid, today,
                Settings.locationInfo.locationID, Settings.locationInfo.SecID);

            if (number.noEntryType.ToString() == "0" && Settings.companyInfo.isCoreBank == false)
            {
                number = nomastDB.newAcNo(vctypeid, "", dr["LOCID"].ToString(), string.Empty, locPfix, sPfix, tran, database);

                dr["CitCode"] = number.locPfix + number.sPfix + number.vcNo;
                dr["ItMastId"] = dr["CitCode"];

                // Runs after ItMastId has been reassigned, so it receives the dataset with the
                // generated key, plus the entry date from GetEntrydt.
                Utility.FillLink(itMastItemDS, "ItMast", "ItMastID", database.GetEntrydt());
            }

            return number;
        }

        #endregion

        #region RATES

        /// <summary>
        /// Evaluates dbo.LandedItemRate once per reference row of the item; ExecuteScalar keeps
        /// only the first row. The date passes through CleanDate first. Null or DBNull gives 0.
        /// </summary>
        public decimal getLandedRateByItMastID(string strItMastId, string strDt, string strLocID, string strSecId)
        {

            DataBase dataBase = new DataBase();
            object objRate;
            using (IDbConnection conn = dataBase.GetConnection())
            {
                string strSql = @" SELECT  dbo.LandedItemRate('" + strItMastId + "','" + Utility.CleanDate(strDt) + 
                    "','"+ strLocID + "','" + strSecId + "') as Rate   FROM  itrefmast  " +
                    Settings.dbNoLockString + " WHERE  ItMastId = '" + strItMastId + "'";
                objRate = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
            }

            return objRate == null || objRate==DBNull.Value ? 0 : decimal.Parse(objRate.ToString());
        }


         /// <summary>
         /// Same as the item-level landed rate, but it calls dbo.LandedItemRefRate for a single
         /// reference row.
         /// </summary>
         public decimal getLandedRateByItRefMastID(string strItRefMastId, string strDt, string strLocID, string strSecId)
        {

            DataBase dataBase = new DataBase();
            object objRate;
            using (IDbConnection conn = dataBase.GetConnection())
            {
                string strSql = @" SELECT  dbo.LandedItemRefRate('" + strItRefMastId + "','" + Utility.CleanDate(strDt) + 
                    "','"+ strLocID + "','" + strSecId + "') as Rate   FROM  itrefmast  " +
                    Settings.dbNoLockString + " WHERE  ItRefMAstId = '" + strItRefMastId + "'";
                objRate = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
            }

            return objRate == null || objRate==DBNull.Value ? 0 : decimal.Parse(objRate.ToString());
        }

        /// <summary>
        /// Returns the most recent rate, by Dt, recorded for this item, voucher subtype and party,
        /// skipping rows with R or T set. No match gives 0.
        /// </summary>
        public decimal getPartysLastRate(string strItMastId, string vctypesubID, string StrAcSubID)
        {
            DataBase dataBase = new DataBase();
            object objRate;
            using (IDbConnection conn = dataBase.GetConnection())
            {
                string strSql = @" SELECT top 1 itrefdet.Rate from itrefdet where  ItmastID = '" + strItMastId +
                "' and vctypesubid = '" + vctypesubID + "' and acsubid = '" + StrAcSubID + 
                "' and itrefdet.r = 0 and itrefdet.t = 0  Order by Dt desc ";
                objRate = dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
            }

            return objRate == null || objRate==DBNull.Value ? 0 : decimal.Parse(objRate.ToString());
        }




        #endregion

        /// <summary>
        /// The scalar is cast straight to int, so the Type column must come back as an int; no
        /// default applies when no row matches.
        /// </summary>
        public int getTypeByItMastID(string itmastID)
        {
            string strSql = "Select Type FROM Itmast " + Settings.dbNoLockString
                 + " WHERE ItmastId ='" + itmastID + "'";

            int type = 0;
            DataBase dataBase = new DataBase();
            using (IDbConnection conn = dataBase.GetConnection())
            {
                type = (int)dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
            }

            return type;
        }
         /// <summary>
         /// The "as string" conversion returns null for a missing row, for DBNull or for a
         /// non-string value, so callers get null rather than an empty string.
         /// </summary>
         public string getItParentId(string itmastID)
        {
            string strSql = "Select ItParentID FROM Itmast " + Settings.dbNoLockString
                 + " WHERE ItmastId ='" + itmastID + "'";

            string strItparentId;
            DataBase dataBase = new DataBase();
            using (IDbConnection conn = dataBase.GetConnection())
            {
                strItparentId = dataBase.ExecuteScalar(conn, CommandType.Text, strSql) as string;
            }

            return strItparentId;
        }

        /// <summary>
        /// Counts reference detail rows with R 0 for the item; any count above zero returns true.
        /// </summary>
        public bool isInvTranFound(string itmastID)
         {
             string strSql = "select count(1) from itrefdet "  + Settings.dbNoLockString 
                 + " WHERE R =0  AND ItMastId ='" + itmastID + "'";

             int result = 0;
             DataBase dataBase = new DataBase();
             using (IDbConnection conn = dataBase.GetConnection())
             {
                 result = (int)dataBase.ExecuteScalar(conn, CommandType.Text, strSql);
             }

             return result > 0 ? true : false;

         }

    }
}
