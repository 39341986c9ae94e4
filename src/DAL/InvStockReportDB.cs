/*
 * Builds SQL text for stock-balance, stock-valuation, bill-print and register reports, runs each
 * statement through the DataBase helper, and returns the rows as a DataSet. Every public method
 * follows the same path: condition, field-list and id strings from the caller are spliced into a
 * fixed SELECT, a new DataBase object supplies a connection held by a using block, and
 * ExecuteDataset runs the text, followed by FillDataset when one result needs several tables. The
 * class keeps no state between calls, so the methods can be called in any order. Most stock
 * queries net PurchQty against SalesQty per item, or per item and reference when the batch-wise
 * flag is 1, and leave out items whose balance nets to zero.
 */
using System;
using System.Data;
using System.Collections.Generic;
using DataAccess;
using Common;

namespace Inventory.DAL
{
    /// <summary>
    /// Declares no fields. Each method creates its own DataBase instance and asks it for a
    /// connection inside a using block, so the connection is disposed when the method returns,
    /// whether it returns normally or throws.
    /// </summary>
    public class InvStockReportDB
    {
        #region  InventoryStatus
        /// <summary>
        /// Stock as on closing date, item-wise or batch-wise
        /// </summary>
        public DataSet getClosingStock(string strCondistrig, int intBatchWiseStock)
        {
            // The text is assigned in exactly one of the two branches below and then run
            // unchanged.
            string strSql = "";
            // Only the value 1 selects the batch-wise query. Any other value, including 0,
            // negative numbers or 2, builds the item-wise query.
            if (intBatchWiseStock == 1)
            {
                // Groups by ItRefDet.itRefMastId and TrackNo as well as by item, so an item held
                // under three references gives three rows. ClBal treats NULL quantities as 0.000;
                // purchases of 10 and 5 with one sale of 3 give ClBal 12. strCondistrig follows a
                // literal "and", so it must be a complete, non-empty SQL condition. It may use
                // Rack and ITRefMast columns because both tables are joined.
                strSql = " SELECT trackno,ItRefDet.ITMASTID,  ItParent.ItName as ItParentname, sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal,itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek" +
                         " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                         " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                         " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                         " inner JOIN ITRefMast ON itrefdet.itRefMastId = ITRefMast.itRefMastId " +
                         " WHERE itrefdet.R =0 and itrefdet.T= 0 and " + strCondistrig +
                         " GROUP BY ItRefDet.ITMASTID,itrefdet.itRefMastId,  ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,itrefmast.TrackNo  ";
                // Leaves out groups whose purchases and sales net to exactly zero, so an item
                // bought 5 and sold 5 produces no row.
                strSql += " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            else
            {
                // TrackNo is the constant '-', so this branch returns a TrackNo column just as the
                // batch branch does. Because itRefMastId is not grouped, all references of one
                // item merge into a single balance row.
                strSql = " SELECT ItRefDet.ITMASTID,  ItParent.ItName as ItParentname, sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal,itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek, '-' as TrackNo" +
                         " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                         " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                         " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                         " inner JOIN ITRefMast ON itrefdet.itRefMastId = ITRefMast.itRefMastId " +
                         " WHERE itrefdet.R =0 and itrefdet.T= 0 and " + strCondistrig +
                         " GROUP BY ItRefDet.ITMASTID, ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek ";
                // The same zero-balance exclusion as the batch branch, applied here to the merged
                // per-item totals.
                strSql += " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            // Each call creates a new helper object and shares nothing with other calls.
            DataBase oDataBase = new DataBase();
            // The DataSet is returned from inside the using block. Dispose still runs on the
            // connection before the caller receives the result.
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }

        /// <summary>
        /// Differs from the two-argument overload in two ways: it adds PhyClBal, the phyPurchQty
        /// minus phySalesQty balance, and it appends strFieldList to the GROUP BY only, not to the
        /// SELECT. Extra grouping columns therefore split an item's rows without showing those
        /// columns.
        /// </summary>
        public DataSet getClosingStock(string strCondistrig, string strFieldList, int intBatchWiseStock)
        {
            // Filled by one branch; the zero-balance test in both branches still uses the book
            // quantities, not the physical ones.
            string strSql = "";
            // As in the other overload, only 1 selects one row per item and reference.
            if (intBatchWiseStock == 1)
            {
                // strFieldList follows a comma in the GROUP BY, so it must hold at least one
                // column. An empty string leaves a trailing comma in front of the HAVING clause.
                strSql = "SELECT trackno,ItRefDet.ITMASTID,  ItParent.ItName as ItParentname, sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal,sum (isnull(phyPurchQty,0.000)) -Sum(isnull(phySalesQty,0.000)) as PhyClBal,itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek" +
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                        " inner JOIN ITRefMast ON itrefdet.itRefMastId = ITRefMast.itRefMastId " +

                        " WHERE itrefdet.R =0 and itrefdet.T= 0 and " + strCondistrig +
                        " GROUP BY ItRefDet.ITMASTID,itrefdet.itRefMastId,  ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,itrefmast.TrackNo  ," + strFieldList;
                // Rows are filtered on book quantity alone. An item whose PhyClBal is non-zero but
                // whose ClBal is zero is left out.
                strSql += " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            else
            {
                // TrackNo is again the constant '-' here, and itRefMastId is absent from the
                // grouping, so references merge unless strFieldList brings a reference column
                // back.
                strSql = "SELECT ItRefDet.ITMASTID,  ItParent.ItName as ItParentname, sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal,sum (isnull(phyPurchQty,0.000)) -Sum(isnull(phySalesQty,0.000)) as PhyClBal,itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,'-' as TrackNo" +
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                        " inner JOIN ITRefMast ON itrefdet.itRefMastId = ITRefMast.itRefMastId " +

                        " WHERE itrefdet.R =0 and itrefdet.T= 0 and " + strCondistrig +
                        " GROUP BY ItRefDet.ITMASTID, ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek  ," + strFieldList;
                // Same zero-balance exclusion as the batch branch.
                strSql += " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            // A new helper and connection for every call, disposed as in the methods above.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }

        /// <summary>
        /// Reads the pre-summed tables TRIG_CURITEM or TRIG_DAYITEM instead of ItRefDet. The caller
        /// writes strFilterExpr with the placeholder prefix TABLE., and that prefix is rewritten to
        /// the table actually queried. A rate column is added from one of three database functions,
        /// or 0, chosen by locID and strPriceListID.
        /// </summary>
        public DataSet getInventoryStatus(string strFilterExpr, string strToDt, string locID, string strPriceListID)
        { 
            // A null or empty strToDt reads TRIG_CURITEM with its stored balances. Any date reads
            // TRIG_DAYITEM and sums movements up to that date.
            string dataTable = string.IsNullOrEmpty(strToDt) ? "TRIG_CURITEM" : "TRIG_DAYITEM";

            // Upper-cases the whole filter, including any quoted values inside it, so the
            // case-sensitive Replace calls below match "table.locid" in any casing.
            // "table.LocId='x1'" becomes "TABLE.LOCID='X1'" before it is rewritten.
            strFilterExpr = strFilterExpr.ToUpper();
            // Location, section and rack columns exist on the summary table, so these three
            // prefixes point at the chosen table. For a dated call, "TABLE.LOCID" becomes
            // "TRIG_DAYITEM.LOCID".
            strFilterExpr = strFilterExpr.Replace("TABLE.LOCID", dataTable + ".LOCID");
            strFilterExpr = strFilterExpr.Replace("TABLE.SECID", dataTable + ".SECID");
            strFilterExpr = strFilterExpr.Replace("TABLE.RACKID", dataTable + ".RACKID");
            // Parent, item and external-code columns are taken from ITALL instead. Any other
            // "TABLE." column is left as written and reaches the database unchanged.
            strFilterExpr = strFilterExpr.Replace("TABLE.ITPARENTID", "ITALL.ITPARENTID");
            strFilterExpr = strFilterExpr.Replace("TABLE.ITMASTID", "ITALL.ITMASTID");
            strFilterExpr = strFilterExpr.Replace("TABLE.EXTCODE", "ITALL.EXTCODE");

            // TRIG_TBL is a placeholder alias. Every occurrence in the finished text is replaced
            // with the chosen table name just before execution.
            string strSql = "SELECT TRIG_TBL.ITMASTID,";
            // The default zero test uses physical purchase minus physical sales, which applies to
            // the dated table.
            string havingCondition = "SUM(TRIG_TBL.PHYPURCHQTY-TRIG_TBL.PHYSALESQTY) <> 0";

            // The same comparison that chose the table, repeated so that the column list and the
            // HAVING clause match it.
            if (dataTable == "TRIG_CURITEM")
            {
                // The current table already carries balance columns, so they are summed directly
                // rather than derived.
                strSql += " SUM(TRIG_TBL.BALQTY) AS BALQTY, SUM(TRIG_TBL.PHYBALQTY) AS BALPHYQTY,";
                // Rows are kept or dropped by physical balance. An item with a book balance of 4
                // and a physical balance of 0 is dropped.
                havingCondition = "SUM(TRIG_TBL.PHYBALQTY) <> 0";
            }
            else
            {
                // BALQTY and BALPHYQTY are derived as differences of sums. Purchases of 8 and
                // sales of 3 up to the date give BALQTY 5.
                strSql += " SUM(TRIG_TBL.PURCHQTY)-SUM(TRIG_TBL.SALESQTY) AS BALQTY,SUM(TRIG_TBL.PHYPURCHQTY)-SUM(TRIG_TBL.PHYSALESQTY) AS BALPHYQTY,";
            }
            // Item descriptive columns are taken from ITALL, which is joined on ITMASTID below.
            strSql += "ITALL.ItName, ITALL.CitCode,ITALL.ItGrpName,ITALL.ItNameK";

            // With every location ("#ALL", exact case) or no price list, Rate is a constant 0 and
            // no rate function is called.
            if (locID == "#ALL" || string.IsNullOrEmpty(strPriceListID))
            {
                strSql += ",0 AS Rate";
            }
            else
            {
                // The rate date is the user's current day from Settings.userInfo.today when no
                // date was given. Otherwise it is the cleaned strToDt, the same value used for the
                // date filter below.
                string strDt = string.IsNullOrEmpty(strToDt) ? Settings.userInfo.today : Utility.CleanDate(strToDt);
                // The price-list id doubles as a selector: "#LC" and "#LPC" pick rate functions,
                // and any other value is passed through as a real price-list id.
                switch (strPriceListID)
                { 
                    // "#LC" calls dbo.LandedItemRate for the item at the chosen location, with the
                    // section argument fixed to '#ALL'.
                    case "#LC":
                        strSql += ",dbo.LandedItemRate(TRIG_TBL.ITMASTID ,'" + strDt + "','" + locID + "','#ALL') as Rate";
                        break;
                    // "#LPC" calls dbo.LastPurchaseRateItemwise with the same date, location and
                    // '#ALL' section arguments as "#LC".
                    case "#LPC":
                        strSql += ",dbo.LastPurchaseRateItemwise(TRIG_TBL.ITMASTID,'" + strDt + "','" + locID + "','#ALL') as Rate";
                        break;
                    // Every other value reaches dbo.PriceListRate, whose arguments are the item,
                    // the price-list id and the date; the location is not passed.
                    default:
                        strSql += ",dbo.PriceListRate(TRIG_TBL.ITMASTID ,'" + strPriceListID+ "','" + strDt + "') as Rate";
                        break;
                }
            }

            // The rewritten filter is the first WHERE condition, so it must be non-empty; an empty
            // filter leaves "WHERE" with nothing after it.
            strSql += " FROM TRIG_TBL INNER JOIN ITALL ON TRIG_TBL.ItMastId = ITALL.ITMASTID WHERE " + strFilterExpr;
            // Only the dated table has a Dt column filter; the current table is read without any
            // date bound.
            if(!string.IsNullOrEmpty(strToDt) ) 
            {
                // The bound is inclusive, so movements dated on strToDt itself are counted.
                strSql += " AND TRIG_TBL.Dt <='" + Utility.CleanDate(strToDt) + "'"; 
            }

            // Grouping is per item only, so location and section rows of one item are summed
            // together unless the filter restricts them. Results are sorted by item name.
            strSql += " GROUP BY TRIG_TBL.ITMASTID,ITALL.ItName, ITALL.CitCode, ITALL.ItGrpName,ITALL.ItNameK HAVING " + havingCondition + " ORDER BY ITALL.ITNAME";
         
            // The replacement runs over the whole text, including the already upper-cased filter,
            // so any "TRIG_TBL" the caller wrote is replaced too.
            strSql = strSql.Replace("TRIG_TBL", dataTable);
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }

        /// <summary>
        /// Returns the distinct item ids that have at least one ItRefDet row matching
        /// strFilterExpr. An item with many movements still appears once.
        /// </summary>
        public DataSet getTransactionItMastIdList(string strFilterExpr)
        {
            // Settings.dbNoLockString is spliced directly after the table name, and strFilterExpr
            // must be a complete condition because it follows "AND".
            string strSql = "SELECT DISTINCT ItRefDet.ItmastId FROM ItRefDet " + Settings.dbNoLockString +
                             " WHERE (R = 0) AND (T = 0) AND " + strFilterExpr;
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }

        /// <summary>
        /// Counts the matching ItRefDet rows per item. Because of the inner join and the ITMAST.R =
        /// 0 test, items without movements, or whose ITMAST row fails that test, are absent rather
        /// than shown with a count of 0.
        /// </summary>
        public DataSet getTransactionItemCountList(string strFilterExpr)
        {
            // Trancount counts rows, not quantities; three movement lines of 10 units each give
            // Trancount 3.
            string strSql = "SELECT ItRefDet.ItmastId,COUNT(ItRefDet.ItmastId) AS Trancount, Itmast.ItName,itmast.ItAliasName,Itmast.CitCode "+ 
                            " FROM ItRefDet " + Settings.dbNoLockString + 
                            " INNER JOIN Itmast " + Settings.dbNoLockString +  
                            " ON ItRefDet.ITMASTID =Itmast.ITMASTID "+
                            " WHERE ItRefDet.R = 0 AND ItRefDet.T = 0 AND ITMAST.R = 0 AND " + strFilterExpr + 
                            " GROUP BY ItRefDet.ItmastId,Itmast.Itname,itmast.ItAliasName,Itmast.Citcode";
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }

        #endregion InventoryStatus

        #region Last Purchase 
        /// <summary>
        /// Values closing stock at a last-purchase rate evaluated as of strToDt for the given
        /// location and section. strToDt is only passed to the rate function; rows are limited by
        /// strCondistrig alone. strFieldList is placed in both SELECT and GROUP BY between commas,
        /// so it must be a non-empty list of columns that can be grouped.
        /// </summary>
        public DataSet getStockSttLastPurchaseRate(string strCondistrig, string strFieldList, string strToDt, string strLocId, string strSecId, int intBatchWiseStock)
        {
            // Filled by exactly one branch below.
            string strSql = string.Empty;
            // Only 1 selects the per-reference query; any other value merges references per item.
            if (intBatchWiseStock == 1)
            {
                // The batch query passes itmast.isBatch and the reference id to
                // dbo.LastPurchaseRateBothItemwiseandRefWise, so each reference row gets its own
                // rate. isBatch is grouped so that it can be passed to the function. ClBal here
                // sums the raw quantities without isnull.
                strSql = " SELECT  LocSec.Name as LocName,ITRefMast.ITRefMASTID,ItRefDet.ITMASTID, ItParent.ItName as ItParentname,itrefmast.TrackNo,"+
                         "  sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName,itmast.ItAliasName,Unit.UnitName , itMast.CItCode, itMast.itnamek ,"+
                " dbo.LastPurchaseRateBothItemwiseandRefWise(itrefdet.ITMASTID,'" + strToDt + "','" + strLocId + "','" + strSecId + "',itmast.isBatch,ITRefMast.ITRefMASTID) as Rate, " +
                " " + strFieldList +
                 " FROM ItRefDet  inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                " LEFT JOIN RACK ON itrefdet.RackId = Rack.Rackid " +
                " LEFT JOIN ITRefMast ON ITRefMast.ITRefMASTID = ITRefDet.ITRefMASTID " +
                " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                " LEFT join LocSec on ItRefDet.LocID = LocSec.LocSEcID " +
                " WHERE itrefdet.r =0 and  itrefdet.t = 0 and " + strCondistrig +
                " GROUP BY  LocSEc.Name , ItRefDet.ITMASTID,ITRefMast.ITRefMASTID, ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode,  itMast.isbatch ,itMast.itnamek, Unit.UnitName,itrefmast.TrackNo," +
                " " + strFieldList + 
                " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            else
            {
                // The item-wise query selects no ITMASTID column; callers of this branch only see
                // one if strFieldList supplies it. The rate comes from dbo.LastPurchaseRate with
                // the date, location and section only.
                strSql = " SELECT  LocSec.Name as LocName, ItParent.ItName as ItParentname,'-' as TrackNo,"+
                          "  sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName,itmast.ItAliasName,Unit.UnitName , itMast.CItCode, itMast.itnamek ,"+
                " dbo.LastPurchaseRate(itrefdet.ITMASTID,'" + strToDt + "','" + strLocId + "','" + strSecId + "') as Rate, " +
                " " + strFieldList +
                " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                " LEFT JOIN RACK ON itrefdet.RackId = Rack.Rackid " +
                " LEFT JOIN ITRefMast ON ITRefMast.ITRefMASTID = ITRefDet.ITRefMASTID " +
                " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                " LEFT join LocSec on ItRefDet.LocID = LocSec.LocSEcID " +
                " WHERE itrefdet.r =0 and  itrefdet.t = 0 and " + strCondistrig +
                " GROUP BY  LocSEc.Name , ItRefDet.ITMASTID, ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode,  itMast.isbatch ,itMast.itnamek, Unit.UnitName," +
                " " + strFieldList + 
                " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            // The helper and connection are handled as in the other methods.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }
        #endregion

        #region landedcost

        /// <summary>
        /// Values closing stock at dbo.LandedItemRate for strToDt, location and section. Unlike the
        /// last-purchase method, it also limits the movements to ItRefDet.Dt on or before strToDt.
        /// That date is inserted as text between quotes without cleaning, so it must already be in
        /// a form the database accepts.
        /// </summary>
        public DataSet getStockSttLandedCost(string strCondistrig, string strFieldList, string strToDt, string strLocId, string strSecId, int intBatchWiseStock)
        {
            // Filled by one branch below.
            string strSql = string.Empty;
            // Only 1 selects one row per item and reference.
            if (intBatchWiseStock == 1)
            {
                // The rate function takes no reference argument, so every reference row of one
                // item carries the same landed rate. Only the quantity differs between those rows.
                strSql = "SELECT  locSec.name as LocName,itrefDet.ITMASTID,itRefDet.ItRefMastId, ItParent.ItName as ItParentname, itrefmast.TrackNo,"+
                        " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek ,Unit.UnitName, " +
                        " dbo.LandedItemRate(itrefDet.ITMASTID ,'" + strToDt + "','" + strLocId + "','" + strSecId + "') as Rate, " +
                        "  " + strFieldList + 
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON itrefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN ITRefMast ON itrefdet.itrefmastid = ITRefMast.ITRefMastId " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT join LocSec on ItrefDet.LocID = LocSec.LocSEcID " +
                        " WHERE itRefDet.R=0 and ItRefDet.T = 0 and " + strCondistrig + " and ItRefDet.Dt <='" + strToDt + "' " +
                        " GROUP BY LocSec.Name, ItRefDet.ITMASTID,itRefDet.ItRefMastId,  ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,Unit.UnitName,itrefmast.TrackNo, " +
                        " " + strFieldList +
                        " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            else
            {
                // One row per item, and per location name because LocSec.Name is grouped; TrackNo
                // is the constant '-'.
                strSql = "SELECT  locSec.name as LocName,itrefDet.ITMASTID, ItParent.ItName as ItParentname, '-' as TrackNo,"+
                        " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek ,Unit.UnitName, " +
                        " dbo.LandedItemRate(itrefDet.ITMASTID ,'" + strToDt + "','" + strLocId + "','" + strSecId + "') as Rate, " +
                        "  " + strFieldList + 
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON itrefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN ITRefMast ON itrefdet.itrefmastid = ITRefMast.ITRefMastId " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT join LocSec on ItrefDet.LocID = LocSec.LocSEcID " +
                        " WHERE itRefDet.R=0 and ItRefDet.T = 0 and " + strCondistrig + " and ItRefDet.Dt <='" + strToDt + "' " +
                        " GROUP BY LocSec.Name, ItRefDet.ITMASTID,  ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,Unit.UnitName, " +
                        " " + strFieldList +
                        " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }

            // Runs the selected text on its own connection.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }

        /// <summary>
        /// Returns two rates per row: LandedRate from dbo.LandedItemRate, and Rate from
        /// dbo.PriceListRate for strPriceListID. Both are evaluated at strToDt, which also bounds
        /// ItRefDet.Dt.
        /// </summary>
        public DataSet getStockSttLandedCostandPriceRate(string strCondistrig, string strFieldList, string strToDt, string strLocId, string strSecId, int intBatchWiseStock, string strPriceListID)
        {
            // Filled by one branch below.
            string strSql = string.Empty;
            // Only 1 keeps references apart; any other value merges them per item.
            if (intBatchWiseStock == 1)
            {
                // The query has a fixed column list; nothing from strFieldList is added to the
                // SELECT or the GROUP BY.
                strSql = "SELECT  locSec.name as LocName,itrefDet.ITMASTID,itRefDet.ItRefMastId, ItParent.ItName as ItParentname, itrefmast.TrackNo,"+
                        " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek ,Unit.UnitName, " +
                        " dbo.LandedItemRate(itrefDet.ITMASTID ,'" + strToDt + "','" + strLocId + "','" + strSecId + "') as LandedRate, " +
                        " dbo.PriceListRate(ItRefDet.ITMASTID ,'" + strPriceListID + "','" + strToDt + "') as Rate " +
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON itrefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN ITRefMast ON itrefdet.itrefmastid = ITRefMast.ITRefMastId " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT join LocSec on ItrefDet.LocID = LocSec.LocSEcID " +
                        " WHERE itRefDet.R=0 and ItRefDet.T = 0 and " + strCondistrig + " and ItRefDet.Dt <='" + strToDt + "' " +
                        " GROUP BY LocSec.Name, ItRefDet.ITMASTID,itRefDet.ItRefMastId,  ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,Unit.UnitName,itrefmast.TrackNo " +
                        " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            else
            {
                // The item-wise variant with the same two rate columns and TrackNo fixed to '-'.
                strSql = "SELECT  locSec.name as LocName,itrefDet.ITMASTID, ItParent.ItName as ItParentname, '-' as TrackNo,"+
                        " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek ,Unit.UnitName, " +
                        " dbo.LandedItemRate(itrefDet.ITMASTID ,'" + strToDt + "','" + strLocId + "','" + strSecId + "') as LandedRate, " +
                        " dbo.PriceListRate(ItRefDet.ITMASTID ,'" + strPriceListID + "','" + strToDt + "') as Rate " +
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON itrefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN ITRefMast ON itrefdet.itrefmastid = ITRefMast.ITRefMastId " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT join LocSec on ItrefDet.LocID = LocSec.LocSEcID " +
                        " WHERE itRefDet.R=0 and ItRefDet.T = 0 and " + strCondistrig + " and ItRefDet.Dt <='" + strToDt + "' " +
                        " GROUP BY LocSec.Name, ItRefDet.ITMASTID,  ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,Unit.UnitName " +
                        " having sum (PurchQty) - Sum(SalesQty)  <> 0 ";
            }


            // Executed on a connection disposed when the method returns.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }
        #endregion

        #region Price List 
        /// <summary>
        /// Values closing stock at dbo.PriceListRate for strPriceListID as of strToDt. strToDt is
        /// used only as the rate date; the balance covers every movement that strCondistrig admits.
        /// strFieldList must be non-empty because it is placed in both the SELECT and the GROUP BY.
        /// </summary>
        public DataSet getStockSttPriceRate(string strCondistrig, string strFieldList, string strToDt, string strPriceListID, int intBatchWiseStock)
        {
            // Filled by one branch below.
            string strSql = string.Empty;
            // Only 1 selects the per-reference query.
            if (intBatchWiseStock == 1)
            {
                // Per-reference rows also return itrefmastID and the real TrackNo. The price-list
                // rate has no reference argument, so it repeats across an item's references.
                strSql = "SELECT LocSec.Name as LocName, ItRefDet.itrefmastID, ItRefDet.ITMASTID, ItParent.ItName as ItParentname, " +
                " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek ,Unit.UnitName,itrefmast.TrackNo, dbo.PriceListRate(ItRefDet.ITMASTID ,'" + strPriceListID + "','" + strToDt + "') as Rate, " +
                        "  " + strFieldList + 
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT JOIN ITRefMast ON ITRefDet.ITRefMASTID = ITRefMast.ITRefMASTID " +
                        " LEFT join LocSec on ItrefDet.LocID = LocSec.LocSEcID " +
                        " WHERE ItRefDet.r =  0 and ItRefDet.t = 0 and " + strCondistrig +
                        " GROUP BY  LocSec.Name,ItRefDet.itrefmastID,ItRefDet.ITMASTID,   ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek, Unit.UnitName,itrefmast.TrackNo, " +
                        "  " + strFieldList +
                        " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";

            }
            else
            {
                // The per-item variant: references merge, and TrackNo is '-'.
                strSql = "SELECT LocSec.Name as LocName, ItRefDet.ITMASTID, ItParent.ItName as ItParentname, " +
                " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek ,Unit.UnitName,'-' as TrackNo , dbo.PriceListRate(ItRefDet.ITMASTID ,'" + strPriceListID + "','" + strToDt + "') as Rate, " +
                        "  " + strFieldList + 
                         " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                         " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                         " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                         " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                         " LEFT JOIN ITRefMast ON ITRefDet.ITRefMASTID = ITRefMast.ITRefMASTID " +
                         " LEFT join LocSec on ItRefDet.LocID = LocSec.LocSecID " +
                         " WHERE ItRefDet.r =  0 and ItRefDet.t = 0 and " + strCondistrig +
                         " GROUP BY  LocSec.Name, ItRefDet.ITMASTID,  ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek, Unit.UnitName, " +
                         "  " + strFieldList + 
                         " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            // Runs the text built above.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }
        #endregion

        #region Section
        /// <summary>
        /// Groups stock by section instead of location: LocSec is joined on ItRefDet.SecID, and
        /// LocName is built as Brpfix, a space, and Name. ItParent.PrintOrder is returned so that
        /// callers can sort groups by it. The rate is dbo.PriceListRate for strPriceListID at
        /// strToDt.
        /// </summary>
        public DataSet getStockSttPriceRateSectionwise(string strCondistrig, string strFieldList, string strToDt, string strPriceListID, int intBatchWiseStock)
        {
            // Filled by one branch below.
            string strSql = string.Empty;
            // Only 1 selects the query grouped per reference.
            if (intBatchWiseStock == 1)
            {
                // LocSec is joined a second time under the alias Section on the same SecId, which
                // lets strCondistrig or strFieldList name Section columns. The LocName expression
                // is repeated in full in the GROUP BY because an alias cannot be grouped.
                strSql = "SELECT LocSec.Brpfix+' '+LocSec.Name as LocName,ItRefDet.ITMASTID,ItParent.PrintOrder, ItParent.ItName as ItParentname, " +
                " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek ,Unit.UnitName,itrefmast.TrackNo, dbo.PriceListRate(ItRefDet.ITMASTID ,'" + strPriceListID + "','" + strToDt + "') as Rate, " +
                        "  " + strFieldList + 
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT JOIN ITRefMast ON ITRefDet.ITRefMASTID = ITRefMast.ITRefMASTID " +
                        " LEFT join LocSec on ItrefDet.SecID = LocSec.LocSEcID " +
                        " LEft join LocSec as Section on ItRefDet.SecId = section.LocSEcId " +
                        " WHERE ItRefDet.r =  0 and ItRefDet.t = 0 and " + strCondistrig +
                        " GROUP BY  LocSec.Brpfix+' '+LocSec.Name ,ItRefDet.itrefmastID,ItRefDet.ITMASTID, ItParent.PrintOrder,  ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek, Unit.UnitName,itrefmast.TrackNo, " +
                        "  " + strFieldList + 
                        " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            else
            {
                // The per-item variant has no Section alias, so a strCondistrig that uses Section
                // columns only works with the batch branch.
                strSql = "SELECT LocSec.Brpfix+' '+LocSec.Name as LocName, ItRefDet.ITMASTID, ItParent.PrintOrder,ItParent.ItName as ItParentname, " +
                " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek ,Unit.UnitName,'-' as TrackNo , dbo.PriceListRate(ItRefDet.ITMASTID ,'" + strPriceListID + "','" + strToDt + "') as Rate, " +
                        "  " + strFieldList + 
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT JOIN ITRefMast ON ITRefDet.ITRefMASTID = ITRefMast.ITRefMASTID " +
                        " LEFT join LocSec on ItrefDet.SecID = LocSec.LocSecID " +
                        " WHERE ItRefDet.r =  0 and ItRefDet.t = 0 and " + strCondistrig +
                        " GROUP BY  LocSec.Brpfix+' '+LocSec.Name, ItRefDet.ITMASTID, ItParent.PrintOrder,ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek, Unit.UnitName, " +
                        "  " + strFieldList + 
                        " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            // Executes on a connection scoped to this call.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }
        #endregion

        #region Item Master 
        #region Purchase Rate
        /// <summary>
        /// Values stock at the item master's PurchRate. Every joined row of one item carries the
        /// same ItMast.PurchRate, so MAX returns that single value; an item with PurchRate 12.5
        /// gets Rate 12.5 on each of its rows.
        /// </summary>
        public DataSet getStockSttItMastPurchRate(string strCondistrig, string strFieldList, string strToDt, int intBatchWiseStock)
        {
            // Filled by one branch below.
            string strSql = string.Empty;
            // Only 1 selects the per-reference query.
            if (intBatchWiseStock == 1)
            {
                // The batch query groups by item and reference, and also by ItAliasName, which it
                // does not select.
                strSql = "SELECT LocSec.Name as LocName, ItRefDet.ITMASTID, ItParent.ItName as ItParentname,itrefmast.TrackNo, " +
                " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName, itMast.CItCode, itMast.itnamek ,Unit.UnitName , MAx(ItMast.PurchRate) as Rate, " +
                        "  " + strFieldList +
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN ITRefMast ON ItrefMast.ITRefMastID = ItRefDet.ItRefMastID " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT join LocSec on ItRefDet.LocID = LocSec.LocSEcID " +
                        " WHERE itrefDet.R = 0 and itrefdet.t = 0 and  " + strCondistrig +
                        " GROUP BY  LocSec.Name,ItRefDet.ITMASTID,ItRefDet.ItrefMAstID,  ItParent.ItName,itrefmast.TrackNo,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,Unit.UnitName, " +
                        "  " + strFieldList + 
                        " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            else
            {
                // The item-wise query selects no ITMASTID, so callers of this branch only see one
                // if strFieldList provides it.
                strSql = "SELECT LocSec.Name as LocName,  ItParent.ItName as ItParentname,'-' as TrackNo, " +
                        " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName, itMast.CItCode, itMast.itnamek ,Unit.UnitName , MAx(ItMast.PurchRate) as Rate, " +
                        "  " + strFieldList + 
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN ITRefMast ON ItrefMast.ITRefMastID = ItRefDet.ItRefMastID " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT join LocSec on ItRefDet.LocID = LocSec.LocSEcID " +
                        " WHERE itrefDet.R = 0 and itrefdet.t = 0 and  " + strCondistrig +
                        " GROUP BY  LocSec.Name,ItRefDet.ITMASTID, ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,Unit.UnitName, " +
                        "  " + strFieldList + 
                        " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            // Runs the chosen text.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }
        #endregion
        #region Sales Rate
        /// <summary>
        /// Values stock at ITRefMast.SaleRate. The rate is a grouping column, so it can split an
        /// item's balance.
        /// </summary>
        public DataSet getStockSttItMastSalesRate(string strCondistrig, string strFieldList, string strToDt, int intBatchWiseStock)
        {
            // Filled by one branch below.
            string strSql = string.Empty;
            // Only 1 selects the per-reference query, where each reference has exactly one
            // SaleRate.
            if (intBatchWiseStock == 1)
            {
                // One row per item, reference and location, each with that reference's sale rate.
                strSql = "SELECT LocSec.Name as LocName, ItRefDet.ITMASTID, ItParent.ItName as ItParentname, " +
                        " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName, itMast.CItCode, itMast.itnamek ,Unit.UnitName ,itrefmast.TrackNo, ItrefMast.SaleRate as Rate, " +
                        "  " + strFieldList +
                        " FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT JOIN ITRefMast ON itrefDet.ITRefMASTID = ITRefMast.itrefMASTID " +
                        " LEFT join LocSec on itrefdet.LocID = LocSec.LocSEcID " +
                        " WHERE ItRefDet.r =0 and ItRefDet.t = 0 and  " + strCondistrig +
                        " GROUP BY  LocSec.Name,ItRefDet.ITMASTID,ItRefDet.itrefmastid, ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,Unit.UnitName,itrefmast.TrackNo,ITRefMast.SaleRate, " +
                        "  " + strFieldList + 
                        " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            else
            {
                // Grouping by SaleRate keeps references with different rates apart even here:
                // references priced 10 and 12 give two rows for the same item, each with its own
                // ClBal.
                strSql = "SELECT LocSec.Name as LocName, ItRefDet.ITMASTID, ItParent.ItName as ItParentname,  " +
                        " sum (PurchQty) -Sum(SalesQty) as ClBal , sum (PhyPurchQty) -Sum(PhySalesQty) as PhyClBal, itMast.ItName, itMast.CItCode, itMast.itnamek ,Unit.UnitName ,'-' as TrackNo, ItrefMast.SaleRate as Rate, " +
                        "  " + strFieldList +
                        "  FROM ItRefDet inner join itmast on ItRefDet.ItMastId = ItMast.ItmastId " +
                        " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                        " LEFT JOIN RACK ON ItRefDet.RackId = Rack.Rackid " +
                        " LEFT JOIN unit ON ITMAST.BasicUnitid = unit.UnitID " +
                        " LEFT JOIN ITRefMast ON itrefDet.ITRefMASTID = ITRefMast.itrefMASTID " +
                        " LEFT join LocSec on itrefdet.LocID = LocSec.LocSEcID " +
                        " WHERE ItRefDet.r =0 and ItRefDet.t = 0 and  " + strCondistrig +
                        " GROUP BY  LocSec.Name,ItRefDet.ITMASTID, ItParent.ItName,  itMast.ItName,itmast.ItAliasName, itMast.CItCode, itMast.itnamek,Unit.UnitName,ITRefMast.SaleRate, " +
                        "  " + strFieldList + 
                        " having sum (PurchQty) -Sum(SalesQty)  <> 0 ";
            }
            // Executed as in the other methods.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }
        #endregion
        #endregion

        #region report locations
        #region DevExpress
        /// <summary>
        /// Lists the report layout ids and names whose R and T columns are both 0, in no particular
        /// order.
        /// </summary>
        public DataSet getDeveXReportLayoutList()
        {
            // The id and name pair lets a caller bind the list to a picker.
            string strSql = " SELECT RepXLayoutID, LayoutName FROM RepXLayout where R=0 and T=0 ";
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }

        /// <summary>
        /// Loads one bill into a DataSet of three tables, all on the same open connection. The
        /// first table comes from ExecuteDataset and keeps whatever name the helper gives it; the
        /// next two are added as "BillDet" and "Term". Each table repeats billmastid, so callers
        /// can relate them on that column.
        /// </summary>
        public DataSet getBillDetail(string strBillmastId)
        {
            // The R and T tests for billadd and narration sit in the ON clauses of left joins, so
            // the bill header row is still returned when neither row exists; their columns are
            // then NULL.
            string strSql = " SELECT billmast.billmastid, billmast.Dt,billmast.billno,account.account,acsub.account as AcNo,AcSub.name,allmast.Name as BillTyepe,billmast.TotDr, Billmast.TotCr, billadd.PartyBillNo,billadd.PartyDt,billadd.Name, billadd.Add1, billadd.add2, billadd.add3,billadd.post,billadd.pincode, billadd.phonecode, billadd.phoneno,billadd.deliname, billadd.deliadd1,billadd.deliadd2, billadd.deliadd3, narration.narration " +
                " from  billmast  left join acsub on billmast.Acsubid = acsub.acmastid  left join account on billmast.acheadid = account.acmastid  left join allmast on billmast.VcTypeSubId = allmast.allmastid  left join billadd on billmast.billmastid = billadd. billmastid and billadd.r = 0 and billadd.t = 0  left join narration on billmast.billmastid = narration.billmastid and narration.r=0 and narration.t=0   where billmast.billmastid ='" + strBillmastId + "'";
                
            // The inner join means a bill without qualifying item lines produces an empty BillDet
            // table rather than a row of NULLs. Lines follow itrefdet.slno.
            string strSql_BillDet = " SELECT  billmast.billmastid, ItAll.CItCode,ItAll.ProductName,ItAll.MakeName,ItAll.ItAliasName,ItAll.ItNameK,ItRefDet.Rate, ItRefDet.Qty,ItREfDet.Amount, itrefdet.TaxRate,ItRefDet.Tax " +
                " from  billmast inner join itrefdet on billmast.billmastid = itrefdet.billmastid and itrefdet.r = 0 and itrefdet.t = 0  left join  itall on itrefdet.itmastid = itall.itmastid  where billmast.billmastid ='" + strBillmastId + "' order by itrefdet.slno";
            // Terms are inner-joined and ordered by BILLTERM.slno; AMOUNT is unqualified, so it
            // must stay unambiguous across the joined tables.
            string strSql_Term = " SELECT billmast.billmastid, ACCOUNT.ACCOUNT,BILLTERM.PERCENTAGE,AMOUNT FROM Billmast " +
                " inner join  BILLTERM on billmast.BillmastId = billterm.billmastid and billterm.r = 0 and billterm.t = 0  LEFT JOIN ACCOUNT ON BILLTERM.AcMastID =  account.acmastid where billmast.billmastid ='" + strBillmastId + "'   order by  Billterm.slno  ";
            // Declared outside the using block so that the filled set can be returned after the
            // connection is disposed.
            DataSet oDs;
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                // The header query creates the DataSet, and the two fills below add their tables
                // to that same object.
                oDs = oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
                // DataSet Fill with SalesBill Details.
                oDataBase.FillDataset(cn, CommandType.Text, strSql_BillDet, oDs, "BillDet");
                // DataSet Fill with SalesBill Terms.
                oDataBase.FillDataset(cn, CommandType.Text, strSql_Term, oDs, "Term");
            }
            return oDs;
        }

        /// <summary>
        /// Loads a bill for printing with its ledger postings. Rows whose T column is 0, -1 or -2
        /// are accepted throughout. The voucher query runs first and becomes Tables[0]; "BillMast",
        /// "Billdet" and "term" are added after it in that order.
        /// </summary>
        public DataSet getBillDetailWithVoucherDetail(string strBillmastId)
        {
            // The header adds the collector party from BillExtra and local-language party details
            // from AcSubK. AcSubK is joined twice, once for the bill party and once for the
            // collector, each matched on Settings.generalSetting.lang and accepting a NULL
            // PartyLang.
            string strSql = " SELECT billmast.billmastid, billmast.Dt,billmast.tm,billmast.billno,account.account,acsub.account as AcNo,AcSub.ECCNo, AcSub.ShortAc, AcSub.salute, AcSub.name,"+
                " AcSub.PanNo, AcSub.TaxNo, allmast.Name as BillTyepe,billmast.TotDr, Billmast.TotCr, billadd.PartyBillNo," +
                " billadd.PartyDt,billadd.Name,LrNo, LrDt,OrderNo,OrderDt, BillMast.RefNo, billadd.Add1, billadd.add2, billadd.add3,billadd.post,billadd.pincode, billadd.phonecode, billadd.phoneno," +
                " billadd.deliname, billadd.deliadd1,billadd.deliadd2, billadd.deliadd3, BillAdd.totnetamt, BillAdd.Roundoff , narration.narration, billadd.TinNo,BILLADD.gstno,"+
                " billadd.CSTNo,Cariyar.Name as VehicleName, billadd.VehicleNo,billadd.PKGS "+
                " ,acsubk.nameK,acsubk.pnamek,acsubk.Doornok,acsubk.add1k,acsubk.add2k,acsubk.add3k,acSub1.Name as buyerName, AcSubK1.NameK as buyerNamek " +
                " from  billmast  left join acsub on billmast.Acsubid = acsub.acmastid " +
                " Left join account on billmast.acheadid = account.acmastid " +
                " Left join allmast on billmast.VcTypeSubId = allmast.allmastid " +
                " Left join billadd on billmast.billmastid = billadd. billmastid and billadd.r = 0 and ( billadd.t = 0 or billadd.t = -1 or  billadd.t = -2) " +
                " Left join narration on billmast.billmastid = narration.billmastid and narration.r=0 and ( narration.t=0 or narration.t = -1 or  narration.t = -2) " +
                " Left join Allmast as Cariyar on Cariyar.allmastid = billadd.CarrierId and Cariyar.r = 0 and Cariyar.t = 0 and Cariyar.EntityId = '#CARRIER' " +
                " Left join BillExtra on billmast.BillMastid = BillExtra.BillMastId " +
                " Left join acsub as acSub1 on BillExtra.CollectorSubId = acsub1.acmastid " +
                " LEFT OUTER JOIN  AcSubK "+Settings.dbNoLockString +" ON AcSub.AcmastId = AcSubK.AcmastId " +
                " AND AcSubK.Lang ='" + Settings.generalSetting.lang.Trim() + "' AND  (AcSubK.PartyLang IS NULL OR AcSubK.PartyLang ='" + Settings.generalSetting.lang.Trim() + "') " +
                " LEFT OUTER JOIN  AcSubK as AcSubK1"+Settings.dbNoLockString +" ON AcSub1.AcmastId = AcSubK1.AcmastId " +
                " AND AcSubK1.Lang ='" + Settings.generalSetting.lang.Trim() + "' AND  (AcSubK1.PartyLang IS NULL OR AcSubK1.PartyLang ='" + Settings.generalSetting.lang.Trim() + "')  where billmast.billmastid ='" + strBillmastId + "'";

              
            // Lines come from itref_f. Qty is ENTRYQty with NULL read as 0, cast to three
            // decimals, and NetAmt is Amount plus Tax: an Amount of 100 with Tax 5 gives 105.
            // Lines follow itref_f.slno.
            string strSql_BillDet = " SELECT  billmast.billmastid, ItAll.CItCode,ItAll.ProductName,ItAll.MakeName,ITALL.HSNCODE,ItAll.ItAliasName," +
                " ItAll.ItNameK,ItRef_f.Rate, cast(isnull(ItRef_F.ENTRYQty, 0) as decimal(12,3)) AS Qty, unit.UnitName," +
                " ItREf_f.Amount, itref_f.TaxRate,ItRef_f.Tax,ItRef_f.StdRate, ItRef_f.Discount, ItREf_f.Amount+ItRef_f.Tax NetAmt, ItRef_f.Remark , ItRefMast.TrackNo, ItRefMast.ExpDt,sgst as sGSTRate,cgst as CGstRate, sgstamt as SGST, CgstAmt as CGST ,DisRate " +
                " from  billmast inner join itref_f on billmast.billmastid = itref_F.billmastid and itref_f.r = 0 and ( itref_f.t = 0 or itref_f.t = -1  or itref_f.t = -2)  " +
                " left join  itall on itref_f.itmastid = itall.itmastid " +
                " Left join ItRefMast on itref_f.itrefmastid = itrefmast.itrefmastid  and itrefmast.r = 0 " +
                " left join unit on itref_f.unitid=unit.unitid " +
                " where itref_f.r=0 and billmast.billmastid ='" + strBillmastId + "' order by itref_f.slno";
            // Terms also return ACCOUNTK and VatClassHeadID, with the same three accepted T
            // values.
            string strSql_Term = " SELECT  billmast.billmastid, ACCOUNT.ACCOUNT,ACCOUNT.ACCOUNTK,BILLTERM.PERCENTAGE, AMOUNT ,BillTerm.VatClassHeadID" +
                " FROM Billmast " +
                " inner join  BILLTERM on billmast.BillmastId = billterm.billmastid and billterm.r = 0 and ( billterm.t = 0  or billterm.t = -1  or billterm.t = -2 )  LEFT JOIN ACCOUNT ON BILLTERM.AcMastID =  account.acmastid where billmast.billmastid ='" + strBillmastId + "'   order by  Billterm.slno  ";

            // BillExtra and Narration are inner joins, so a bill missing either row returns no
            // voucher rows at all. AcSub is a left join, so postings to accounts without a
            // sub-ledger still appear. Rows are ordered by Voucher.slno.
            string strSqlVch = " SELECT Billmast.BillmastId, Billmast.Dt, Billmast.Tm, Billmast.BillNo, Voucher.AcmastId,Voucher.AcHeadId,Voucher.AcSubId, voucher.Dr, voucher.Cr, voucher.remark,"+
                               " voucher.CqLeafNo, Account.Account,Account.Accountk,Account.Pfix, AcSub.Account AS CtrlAccount , AcSub.Name,AcSub.ECCNo, AcSub.AcPfix AS CtrlAcPfix, AcSub.AcParentName AS CtrlAcParentName,"+
                               " AcSub.Prelation,AcSub.Pname,AcSub.DoorNo,AcSub.Add1,AcSub.Add2,AcSub.Add3, AcSub.PinCode, AcSub.post ,AcSub.EccNo,AcSub.PanNo,AcSub.GSTNo,"+
                               " AcSub.MemberNo, AcSub.ShortAc, AcSub.MemHdPfix, Narration.Narration,AcSubK.NameK,BillExtra.TotInt "+
                               " FROM Billmast "+
                               Settings.dbNoLockString +
                               " INNER JOIN  voucher "+
                               Settings.dbNoLockString +
                               " ON Billmast.BillmastId = voucher.BillMastId " +
                               " INNER JOIN  Account "+
                               Settings.dbNoLockString +
                               " ON voucher.AcMastId = Account.AcMastId "+
                               " INNER JOIN  BillExtra "+
                               Settings.dbNoLockString +
                               "ON Billmast.BillmastId = BillExtra.BillmastId " +
                               " LEFT OUTER JOIN  AcSub "+
                               Settings.dbNoLockString +
                               " ON voucher.AcSubId = AcSub.AcMastId "+
                               " INNER JOIN  Narration " +
                               Settings.dbNoLockString +
                               " ON Billmast.billmastid = Narration.Billmastid " +
                               " LEFT OUTER JOIN  AcSubK "+
                               Settings.dbNoLockString +
                               " ON AcSub.AcmastId = AcSubK.AcmastId " +
                               " AND AcSubK.Lang ='"+Settings.generalSetting.lang.Trim()+"' AND  (AcSubK.PartyLang IS NULL OR AcSubK.PartyLang ='"+Settings.generalSetting.lang.Trim()+"') WHERE BillExtra.R = 0 AND Voucher.R = 0 AND ( VOUCHER.T = 0 or VOUCHER.T = -1 or VOUCHER.T = -2)  and billmast.billmastid ='" + strBillmastId + "' ORDER BY Voucher.slno";

            // Declared here so that the set outlives the using block.
            DataSet oDs;
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                // The voucher rows are loaded first, so Tables[0] holds postings and not the bill
                // header.
                oDs = oDataBase.ExecuteDataset(cn, CommandType.Text, strSqlVch);
                // DataSet Fill with SalesBill Details.
                oDataBase.FillDataset(cn, CommandType.Text, strSql, oDs, "BillMast");
                // Table names are case-sensitive lookups in the DataSet, so callers must use
                // "Billdet" and "term" as spelled.
                oDataBase.FillDataset(cn, CommandType.Text, strSql_BillDet, oDs, "Billdet");
                // DataSet Fill with SalesBill Terms.
                oDataBase.FillDataset(cn, CommandType.Text, strSql_Term, oDs, "term");
            }
            // Returned after the connection is disposed; the DataSet holds its rows in memory.
            return oDs;
        }

        /// <summary>
        /// Loads one goods document (GoodsMast) into three tables: "GoodsMast", "GrnDcDet" and
        /// "GrnDcTerm". It follows the same pattern as the bill methods, with GoodsAdd and
        /// GoodsTerm in place of billadd and BILLTERM.
        /// </summary>
        public DataSet getGrnDcBillDetailByID(string strGoodsMastId)
        {
            // The local-language AcSubK join uses the fixed code 'KN' rather than
            // Settings.generalSetting.lang. Carrier details come from Allmast rows with EntityId
            // '#CARRIER'.
            string strSql = "SELECT GoodsMast.Goodsmastid, GoodsMast.Dt,GoodsMast.tm,GoodsMast.billno, account.account,acsub.account as AcNo, AcSub.ShortAc, AcSub.name, AcSub.TaxNo, allmast.Name as BillTyepe,GoodsMast.Totamt, GoodsAdd.PartyBillNo,GoodsAdd.PartyDt,GoodsAdd.Name,GoodsAdd.LrNo, GoodsAdd.LrDt,GoodsAdd.OrderNo,GoodsAdd.OrderDt, GoodsMast.RefNo,"+
                            " GoodsAdd.Add1, GoodsAdd.add2, GoodsAdd.add3,GoodsAdd.post,GoodsAdd.pincode, GoodsAdd.phonecode, GoodsAdd.phoneno, GoodsAdd.deliname, GoodsAdd.deliadd1,GoodsAdd.deliadd2,"+
                            " GoodsAdd.deliadd3, GoodsAdd.totnetamt, GoodsAdd.Roundoff, Goodsmast.Remark, GoodsAdd.TinNo, Cariyar.Name as VehicleName,GoodsAdd.VehicleNo "+
                            " ,acsubk.nameK,acsubk.pnamek,acsubk.Doornok,acsubk.add1k,acsubk.add2k,acsubk.add3k " +
                            " from Goodsmast "+
                            Settings.dbNoLockString +
                            " left join acsub on GoodsMast.Acsubid = acsub.acmastid " +
                            " left join account " +
                            Settings.dbNoLockString +
                            " on GoodsMast.acheadid = account.acmastid " +
                            " left join allmast "+
                            Settings.dbNoLockString +
                            " on GoodsMast.VcTypeSubId = allmast.allmastid " +
                            " left join GoodsAdd "+
                            Settings.dbNoLockString +
                            " on GoodsMast.Goodsmastid = GoodsAdd.Goodsmastid and GoodsAdd.r = 0 and ( GoodsAdd.t = 0 or GoodsAdd.t = -1 or  GoodsAdd.t = -2) " +
                            " Left join Allmast as Cariyar on Cariyar.allmastid = Goodsadd.CarrierId and Cariyar.r = 0 and Cariyar.t = 0 and Cariyar.EntityId = '#CARRIER' " +
                            " LEFT OUTER JOIN AcSubK ON AcSub.AcmastId = AcSubK.AcmastId AND AcSubK.Lang ='KN' AND  (AcSubK.PartyLang IS NULL OR AcSubK.PartyLang ='KN') where GoodsMast.GoodsMastId ='" + strGoodsMastId + "'";
                
                // Quantities here are cast to two decimals, against three in the bill detail
                // query.
                string strSql_BillDet = "SELECT  Goodsmast.Goodsmastid, ItAll.CItCode,ItAll.ProductName,ItAll.MakeName,ItAll.ItAliasName,ItAll.ItNameK, ItRef_f.Rate,cast(isnull(ItRef_F.ENTRYQty, 0) as decimal(12,2)) AS Qty, unit.UnitName, "+
                " ItREf_f.Amount, itref_f.TaxRate,ItRef_f.Tax,ItRef_f.StdRate, ItRef_f.Discount, ItREf_f.Amount+ItRef_f.Tax NetAmt,  ItRef_f.Remark , "+
                " ItRefMast.TrackNo, ItRefMast.ExpDt " +
                " from  Goodsmast inner join itref_f on Goodsmast.Goodsmastid = itref_F.Goodsmastid and itref_f.r = 0 and ( itref_f.t = 0 or itref_f.t = -1  or itref_f.t = -2) " +
                " left join  itall on itref_f.itmastid = itall.itmastid " +
                " Left join ItRefMast on itref_f.itrefmastid = itrefmast.itrefmastid  and itrefmast.r = 0 " +
                " left join unit on itref_f.unitid=unit.unitid where itref_f.r=0 and Goodsmast.Goodsmastid ='" + strGoodsMastId + "' order by itref_f.slno";
                
                // Terms are matched on Goodsmastid with the accepted T values 0, -1 and -2, and
                // ordered by goodsterm.slno.
                string strSql_Term = "SELECT Goodsmast.Goodsmastid, ACCOUNT.ACCOUNT,ACCOUNT.ACCOUNTK,goodsterm.PERCENTAGE, AMOUNT "+
                " FROM Goodsmast inner join  GoodsTERM on Goodsmast.GoodsmastId = goodsterm.Goodsmastid "+
                " and goodsterm.r = 0 and  ( goodsterm.t = 0  or goodsterm.t = -1  or goodsterm.t = -2 ) " +
                " LEFT JOIN ACCOUNT ON goodsterm.AcMastID =  account.acmastid  where Goodsmast.Goodsmastid ='" + strGoodsMastId + "' order by  goodsterm.slno";
            // Declared outside the using block so that it can be returned after disposal.
            DataSet oDs;
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                // Creates the set from the header query, which must yield a table for the rename
                // below.
                oDs = oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
                // The first table is renamed before the fills, so all three tables have fixed
                // names callers can look up.
                oDs.Tables[0].TableName = "GoodsMast";
                // DataSet Fill with SalesBill Details.
                oDataBase.FillDataset(cn, CommandType.Text, strSql_BillDet, oDs, "GrnDcDet");
                // DataSet Fill with SalesBill Terms.
                oDataBase.FillDataset(cn, CommandType.Text, strSql_Term, oDs, "GrnDcTerm");

            }
            // Returns the three-table set.
            return oDs;
        }

        #endregion
        #endregion

        #region Accounting Register
        /// <summary>
        /// Totals voucher postings per bill and account. drcr is the sum of cr minus dr multiplied
        /// by sp: postings of cr 0 and dr 500 with sp -1 give 500, and with sp 1 give -500.
        /// strCondistring follows "and", so it must be a complete condition.
        /// </summary>
        public DataSet getAccountingRegister(string strCondistring, int sp)
        {
            string strSql;
            // gstno uses billadd.GSTNo unless it equals '', in which case AcSub.GstNo is used. A
            // NULL billadd.GSTNo does not equal '', so it stays NULL. The CASE expression is
            // repeated in the GROUP BY because an alias cannot be grouped.
            strSql = "SELECT partyac.account as heads,partyac.AcParentId,  VOUCHER.acmastid,billmast.dt,billmast.billno,BILLMAST.vcTypeid,billmast.pfix,billmast.vcno, billadd.partybillno,billadd.partydt, billadd.name, case when billadd.GSTNo = '' then AcSub.GstNo else BillAdd.GSTNo end as gstno, "  +
                       " billadd.TinNo,sum(voucher.cr-voucher.dr)*" + sp + " as drcr , sum(BillMast.TotCr) as TotCr,sum(BillMast.TotDr) as TotDr "+
                       " from voucher " +
                       " inner join billmast on billmast.billmastid = voucher.billmastid and billmast.R=0 " +                    
                       " INNER JOIN ACcount as  partyac on voucher.acmastid=PartyAc.acmastid and PartyAc.R=0 " +
                       " Left outer join billadd  on billmast.billmastid=billadd.billmastid and billadd.R=0 " +
                       " left join acsub  on billmast.acsubid = acsub.acmastid " +
                       " LEft join BillExtra on BillMAst.BillMastID =  BillExtra.BillMastID " +
                       " WHERE voucher.R=0 and Voucher.T=0 and BillExtra.r = 0 and BillExtra.T = 0 and " + strCondistring +
                       " group by partyac.account ,partyac.AcParentId,  VOUCHER.acmastid,billmast.dt,billmast.billno,BILLMAST.vcTypeid,billmast.pfix,billmast.vcno, billadd.partybillno,billadd.partydt, billadd.name,case when billadd.GSTNo = '' then AcSub.GstNo else BillAdd.GSTNo end , billadd.TinNo, billmast.billmastid ORDER BY   billmast.billmastid,billmast.dt,billmast.vcno , billmast.pfix "; 
            // Executed on its own connection.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }
        #endregion 

        // for Sub Pipe Product
        #region InventoryStatus as on with ZeroClBal

        public DataSet getClosingStockwithZeroBal(string strCondistrig, string strLocId, string strSecID,string dt, string strPipeProductID)
        {
            // strCondi collects location, section and date tests. In the "ALL" query they are
            // placed in the ON clause of a left join, so items without matching movements still
            // return a row with balance 0.
            string strCondi = string.Empty;
            // An empty value or "#ALL" in any case adds no location test. A null value reaches
            // ToUpper and throws, so callers pass empty strings.
            if (strLocId != string.Empty && strLocId.ToUpper() !="#ALL")
                strCondi = strCondi + " and  Trig_DayItem.LocID ='" + strLocId + "'";
            // The section test follows the same rule as the location test.
            if (strSecID != string.Empty && strSecID.ToUpper() !="#ALL")
                strCondi = strCondi + " and Trig_DayItem.SecID ='" + strSecID + "'";
            // An empty dt adds no date bound, so all movements up to now are summed.
            if (dt != string.Empty)
                strCondi = strCondi + " and  Trig_DayItem.dt <='" + dt + "'";

            string strSql;
            // Only the exact text "ALL", without a leading '#', lists every item whose type is 2.
            // Any other value is treated as a pipe-product id.
            if (strPipeProductID == "ALL")
            {
                // There is no HAVING, so zero balances are kept. An item with no movement matches
                // only NULL Trig_DayItem columns, and isnull turns them into 0.000 for ClBal and
                // phyClBal.
                strSql = "SELECT ItMast.ITMASTID,  ItParent.ItName as ItParentname,  sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal,sum(isnull(phyPurchQty,0.000)) -Sum(isnull(phySalesQty,0.000)) as phyClBal" +
                            ", itMast.ItName, itMast.CItCode, itMast.itnamek " +
                            " FROM  itmast left join Trig_DayItem " +
                            "  on  ItMast.ItmastId =  Trig_DayItem.ItMastId " + strCondi + " " +
                            " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                            " WHERE  itmast.type  = 2 and itmast.r = 0 and itmast.t = 0 and " + strCondistrig +
                            " GROUP BY ItMAst.ITMASTID,  ItParent.ItName,  itMast.ItName, itMast.CItCode, itMast.itnamek ";
            }
            else
            {
                // Full-joins items with non-zero stock (Stok) to every item of the given pipe
                // product at zero (product), and isnull takes the stock values first. An item with
                // stock 7 shows 7, and a product item without stock shows 0. A stocked item of
                // another pipe product still appears from the Stok side unless strCondistrig
                // excludes it; the product side does not apply strCondistrig.
                strSql = " SELECT  isnull(Stok.ItParentname, product.ItParentname) as ItParentname, isnull(Stok.ITMASTID, product.ITMASTID) as itmastid,isnull(Stok.itname, product.ITname) as itname, isnull(Stok.citcode, product.citcode) as citcode,isnull(Stok.itnamek, product.ITnamek) as itnamek, isnull(Stok.clbal,product.clbal) as clbal,isnull(Stok.phyclbal,product.phyclbal) as phyclbal  " +
                       " from " +
                       " (" +
                       " SELECT ItMast.ITMASTID,itMast.ItName,ItParent.ItName as ItParentname, itMast.CItCode, itMast.itnamek,sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal ,sum (isnull(phyPurchQty,0.000)) -Sum(isnull(phySalesQty,0.000)) as phyClBal " +
                       " FROM  Trig_DayItem inner join itmast " +
                       " on  Trig_DayItem.ItMastId =ItMast.ItmastId  " + strCondi + " " +
                       " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                       " WHERE   itmast.type  = 2  and  itmast.r = 0 and itmast.t = 0 and " + strCondistrig +
                       " GROUP BY ItMAst.ITMASTID, itMast.ItName,ItParent.ItName, itMast.CItCode, itMast.itnamek  having sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) <>0" +
                       ")as Stok " +
                       " full join " +
                       " (" +
                       " SELECT ItMast.ITMASTID, itMast.ItName, ItParent.ItName as ItParentname,itMast.CItCode, itMast.itnamek,0 as ClBal,0 as PhyClBal " +
                       " FROM  itmast " +
                       "    LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                       " WHERE   itmast.type  = 2 and  itmast.PipeProductid = '" + strPipeProductID + "'  and  itmast.r = 0 and itmast.t = 0 " +                    
                       " GROUP BY ItMAst.ITMASTID,  itMast.ItName,ItParent.ItName, itMast.CItCode, itMast.itnamek" +
                       ")as product on  Stok.itmastid = product.itmastid " +
                       " ";
            }

            // Runs whichever of the two texts was built.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }

        }

       

        #endregion

        #region PhisicalStockRegister
        public DataSet getPhisicalStockRegister(string strCondistrig,string strLocId, string strSecID,string fdt,string tDt)
        {
            string strSql;
            // The caller's condition is the base, and the location and section tests are appended
            // to it on GoodsMast columns. "#ALL" in any case or an empty value skips a test.
            string str = strCondistrig;
            if (strLocId != string.Empty && strLocId.ToUpper() !="#ALL")
                str = str + " and  GoodsMast.LocID ='" + strLocId + "'";
            if (strSecID != string.Empty && strSecID.ToUpper() !="#ALL")
                str = str + " and GoodsMast.SecID ='" + strSecID + "'";

           // Lists goods-receipt tracking rows with a non-zero GoodsQty whose GoodsMast date lies
           // between fdt and tDt, both ends inclusive. The PurchBill derived table gathers
           // tracking rows already linked to a Billmast and is joined on GrnTrackMastId. A receipt
           // row repeats once per linked bill, and keeps NULL bill columns when no bill is linked.
           // Results are ordered by group, item name and receipt number.
           strSql = " Select itall.ItGrpName,citcode,ItName, allmast.name as Vctype,GoodsMast.BillNo as GrnNo,GoodsMast.Dt as GrnDt, account.Account , acsub.Account as acno, acsub.Name as PartyName, GRNTRACKDET.GoodsQty, " +
                     " PurchBill.BillNo,  PurchBill.Dt,PurchBill.FulFillQty " +
                     " from GRNTRACKDET " +
                     " left join  ItAll on GRNTRACKDET.ItMastId = itall.ItMastID" +
                     " inner join GoodsMast on grntrackdet.goodsmastid = goodsmast.GoodsMastId " +
                     " left join AllMast on GRNTRACKDET.VcTypesubId = allmast.AllMastId " +
                     " left join Account on GRNTRACKDET.acmastid = account.AcMastId " +
                     " left join AcSub on GRNTRACKDET.acsubid = acsub.AcMastId " +
                     " LEFT JOIN (Select GrnTrackMastId,Billmast.BillNo,Billmast.Dt,GRNTRACKDET.FulFillQty from GRNTRACKDET " +
                     " inner join Billmast  on GRNTRACKDET.BillmastId= billmast.BillmastId " +
                     " where grntrackdet.R = 0 and grnTrackdet.T = 0 )  as PurchBill  on  GRNTRACKDET .GrnTrackMastId = PurchBill.GrnTrackMastId" +
                     " where " + str + " and   GoodsQty<>0  and grntrackdet.r = 0 and grntrackdet.t = 0  and goodsmast.dt>='" + fdt + "' and GoodsMast.Dt<='" + tDt + "' order by  itall.ItGrpName,ItName,Goodsmast.BillNo ";

             // Executed on a connection scoped to this call.
             DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }

        #endregion

        // for Sub Pipe Product Report With Landed Code
        #region InventoryStatus as on withLandedCost

        public DataSet getStockSttwithZeroBalLandedCost(string strCondistrig, string strLocId, string strSecID, string dt, string strPipeProductID)
        {
            // Builds the same location, section and date tests as the zero-balance stock query;
            // they are applied to Trig_DayItem inside the joins.
            string strCondi = string.Empty;
            if (strLocId != string.Empty && strLocId.ToUpper() !="#ALL")
                strCondi = strCondi + " and  Trig_DayItem.LocID ='" + strLocId + "'";
            if (strSecID != string.Empty && strSecID.ToUpper() !="#ALL")
                strCondi = strCondi + " and Trig_DayItem.SecID ='" + strSecID + "'";
            if (dt != string.Empty)
                strCondi = strCondi + " and  Trig_DayItem.dt <='" + dt + "'";

            string strSql;
            // "ALL" (exact case) lists every item of type 2; any other value is read as a
            // pipe-product id.
            if (strPipeProductID == "ALL")
            {
                // Adds a landed rate per item from dbo.LandedItemRate at dt for the raw location
                // and section values. "#ALL" is therefore passed to the function as it stands.
                strSql = "SELECT ItMast.ITMASTID,  ItParent.ItName as ItParentname,  sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal, sum (isnull(phyPurchQty,0.000)) -Sum(isnull(phySalesQty,0.000)) as phyClBal" +
                             ", itMast.ItName, itMast.CItCode, itMast.itnamek, dbo.LandedItemRate(itmast.ITMASTID ,'" + dt + "','" + strLocId + "','" + strSecID + "') as Rate " +
                             " FROM  itmast left join Trig_DayItem " +
                             "  on  ItMast.ItmastId =  Trig_DayItem.ItMastId " + strCondi + " " +
                             " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                             " WHERE  itmast.type  = 2 and itmast.r = 0 and itmast.t = 0 and " + strCondistrig +
                             " GROUP BY ItMAst.ITMASTID,  ItParent.ItName,  itMast.ItName, itMast.CItCode, itMast.itnamek ";
            }
            else
            {
                // In this variant the product side also applies strCondistrig, so an item has to
                // pass the caller's condition to be listed at zero. Rate takes the stock-side
                // value first and falls back to the product-side value.
                strSql = " SELECT  isnull(Stok.ItParentname, product.ItParentname) as ItParentname, isnull(Stok.ITMASTID, product.ITMASTID) as itmastid,isnull(Stok.itname, product.ITname) as itname, isnull(Stok.citcode, product.citcode) as citcode,isnull(Stok.itnamek, product.ITnamek) as itnamek, isnull(Stok.clbal,product.clbal) as clbal ,isnull(Stok.phyclbal,product.phyclbal) as phyclbal,isnull(Stok.Rate,product.Rate) as Rate  " +
                       " from " +
                       " (" +
                       " SELECT ItMast.ITMASTID,itMast.ItName,ItParent.ItName as ItParentname, itMast.CItCode, itMast.itnamek,sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal ,sum (isnull(phyPurchQty,0.000)) -Sum(isnull(phySalesQty,0.000)) as phyClBal , dbo.LandedItemRate(itmast.ITMASTID ,'" + dt + "','" + strLocId + "','" + strSecID + "') as Rate " +
                       " FROM  Trig_DayItem inner join itmast " +
                       " on  Trig_DayItem.ItMastId =ItMast.ItmastId  " + strCondi + " " +
                       " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                       " WHERE   itmast.type  = 2  and  itmast.r = 0 and itmast.t = 0 and " + strCondistrig +
                       " GROUP BY ItMAst.ITMASTID, itMast.ItName,ItParent.ItName, itMast.CItCode, itMast.itnamek  having sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) <>0" +
                       ")as Stok " +
                       " full join " +
                       " (" +
                       " SELECT ItMast.ITMASTID, itMast.ItName, ItParent.ItName as ItParentname,itMast.CItCode, itMast.itnamek,0 as ClBal,0 as phyClBal,  dbo.LandedItemRate(itmast.ITMASTID ,'" + dt + "','" + strLocId + "','" + strSecID + "') as Rate " +
                       " FROM  itmast " +
                       "    LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                       " WHERE   itmast.type  = 2 and  itmast.PipeProductid = '" + strPipeProductID + "'  and  itmast.r = 0 and itmast.t = 0 and " + strCondistrig +" " +
                       " GROUP BY ItMAst.ITMASTID,  itMast.ItName,ItParent.ItName, itMast.CItCode, itMast.itnamek" +
                       ")as product on  Stok.itmastid = product.itmastid " +
                       " ";
            }
            // Runs whichever text was built above.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }
        #endregion

        // for Sub Pipe Product Report With LastPurchaseRate
        #region InventoryStatus as on withLastPurchaseRate

        public DataSet getStockSttwithZeroBalLastPurchaseRate(string strCondistrig, string strLocId, string strSecID, string dt, string strPipeProductID)
        {
            // Location, section and date tests are collected exactly as in the other pipe-product
            // queries.
            string strCondi = string.Empty;
            if (strLocId != string.Empty && strLocId.ToUpper() !="#ALL")
                strCondi = strCondi + " and  Trig_DayItem.LocID ='" + strLocId + "'";
            if (strSecID != string.Empty && strSecID.ToUpper() !="#ALL")
                strCondi = strCondi + " and Trig_DayItem.SecID ='" + strSecID + "'";
            if (dt != string.Empty)
                strCondi = strCondi + " and  Trig_DayItem.dt <='" + dt + "'";

            string strSql;
            // The exact value "ALL" chooses the query over every item of type 2.
            if (strPipeProductID == "ALL")
            {
                // Stock rows carry dbo.LastPurchaseRateItemwise for the item at dt, location and
                // section, and keep zero balances because there is no HAVING.
                strSql = " SELECT ItMast.ITMASTID,  ItParent.ItName as ItParentname,  sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal, sum (isnull(PhyPurchQty,0.000)) -Sum(isnull(PhySalesQty,0.000)) as PhyClBal" +
                         ", itMast.ItName, itMast.CItCode, itMast.itnamek, dbo.LastPurchaseRateItemwise(ItMast.ITMASTID,'" + dt + "','" + strLocId + "','" + strSecID + "') as Rate " +
                         " FROM  itmast left join Trig_DayItem " +
                         "  on  ItMast.ItmastId =  Trig_DayItem.ItMastId " + strCondi + " " +
                         " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                         " WHERE  itmast.type  = 2 and itmast.r = 0 and itmast.t = 0 and " + strCondistrig +
                         " GROUP BY ItMAst.ITMASTID,  ItParent.ItName,  itMast.ItName, itMast.CItCode, itMast.itnamek ";
            }
            else
            {
                // Non-zero stock is full-joined to the product's item list, with the stock-side
                // values preferred through isnull. The product side applies strCondistrig as well.
                strSql = " SELECT  isnull(Stok.ItParentname, product.ItParentname) as ItParentname, isnull(Stok.ITMASTID, product.ITMASTID) as itmastid,isnull(Stok.itname, product.ITname) as itname, isnull(Stok.citcode, product.citcode) as citcode,isnull(Stok.itnamek, product.ITnamek) as itnamek, isnull(Stok.clbal,product.clbal) as clbal,isnull(Stok.phyclbal,product.phyclbal) as Phyclbal ,isnull(Stok.Rate,product.Rate) as rate  " +
                       " from " +
                       " (" +
                       " SELECT ItMast.ITMASTID,itMast.ItName,ItParent.ItName as ItParentname, itMast.CItCode, itMast.itnamek,sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal,sum (isnull(PhyPurchQty,0.000)) -Sum(isnull(PhySalesQty,0.000)) as phyClBal, dbo.LastPurchaseRateItemwise(ItMast.ITMASTID,'" + dt + "','" + strLocId + "','" + strSecID + "') as Rate" +
                       " FROM  Trig_DayItem inner join itmast " +
                       " on  Trig_DayItem.ItMastId =ItMast.ItmastId  " + strCondi + " " +
                       " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                       " WHERE   itmast.type  = 2  and  itmast.r = 0 and itmast.t = 0 and " + strCondistrig +
                       " GROUP BY ItMAst.ITMASTID, itMast.ItName,ItParent.ItName, itMast.CItCode, itMast.itnamek  having sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) <>0" +
                       ")as Stok " +
                       " full join " +
                       " (" +
                       " SELECT ItMast.ITMASTID, itMast.ItName, ItParent.ItName as ItParentname,itMast.CItCode, itMast.itnamek,0 as ClBal,0 as PhyclBal,  dbo.LandedItemRate(itmast.ITMASTID ,'" + dt + "','" + strLocId + "','" + strSecID + "') as Rate " +
                       " FROM  itmast " +
                       "    LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                       " WHERE   itmast.type  = 2 and  itmast.PipeProductid = '" + strPipeProductID + "'  and  itmast.r = 0 and itmast.t = 0 and " + strCondistrig +" " +
                       " GROUP BY ItMAst.ITMASTID,  itMast.ItName,ItParent.ItName, itMast.CItCode, itMast.itnamek" +
                       ")as product on  Stok.itmastid = product.itmastid " +
                       " ";
            }

            // Executed on its own connection.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }

        #endregion

        // for Sub Pipe Product Report With PriceListRate
        #region InventoryStatus as on withPriceListRate

        public DataSet getStockSttwithZeroBalPriceListRate(string strCondistrig, string strLocId, string strSecID, string dt, string strPipeProductID,string strPriceListID)
        {
            // Location, section and date tests are built as in the other pipe-product queries.
            string strCondi = string.Empty;
            if (strLocId != string.Empty && strLocId.ToUpper() !="#ALL")
                strCondi = strCondi + " and  Trig_DayItem.LocID ='" + strLocId + "'";
            if (strSecID != string.Empty && strSecID.ToUpper() !="#ALL")
                strCondi = strCondi + " and Trig_DayItem.SecID ='" + strSecID + "'";
            if (dt != string.Empty)
                strCondi = strCondi + " and  Trig_DayItem.dt <='" + dt + "'";

            string strSql;
            // Only the exact text "ALL" selects the query over every item of type 2.
            if (strPipeProductID == "ALL")
            {
                // Every item of type 2 passing strCondistrig gets a row, including zero balances,
                // with Rate from dbo.PriceListRate for strPriceListID at dt.
                strSql = " SELECT ItMast.ITMASTID,  ItParent.ItName as ItParentname,  sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal, sum (isnull(PhyPurchQty,0.000)) -Sum(isnull(PhySalesQty,0.000)) as PhyClBal" +
                         ", itMast.ItName, itMast.CItCode, itMast.itnamek, dbo.PriceListRate(itmast.ITMASTID ,'" + strPriceListID + "','" + dt + "') as Rate " +
                         " FROM  itmast left join Trig_DayItem " +
                         "  on  ItMast.ItmastId =  Trig_DayItem.ItMastId " + strCondi + " " +
                         " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                         " WHERE  itmast.type  = 2 and itmast.r = 0 and itmast.t = 0 and " + strCondistrig +
                         " GROUP BY ItMAst.ITMASTID,  ItParent.ItName,  itMast.ItName, itMast.CItCode, itMast.itnamek ";
            }
            else
            {
                // Non-zero stock rows are full-joined to the pipe product's items listed at zero.
                // For each column, isnull keeps the stock-side value when there is one.
                strSql = " SELECT  isnull(Stok.ItParentname, product.ItParentname) as ItParentname, isnull(Stok.ITMASTID, product.ITMASTID) as itmastid,isnull(Stok.itname, product.ITname) as itname, isnull(Stok.citcode, product.citcode) as citcode,isnull(Stok.itnamek, product.ITnamek) as itnamek, isnull(Stok.clbal,product.clbal) as clbal ,isnull(Stok.PhyClBal,product.PhyClBal) as PhyClBal,isnull(Stok.Rate,product.Rate) as Rate  " +
                       " from " +
                       " (" +
                       " SELECT ItMast.ITMASTID,itMast.ItName,ItParent.ItName as ItParentname, itMast.CItCode, itMast.itnamek,sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) as ClBal, sum (isnull(PhyPurchQty,0.000)) -Sum(isnull(PhySalesQty,0.000)) as PhyClBal,  dbo.LastPurchaseRateBothItemwiseandRefWise(ItMast.ITMASTID,'" + dt + "','" + strLocId + "','" + strSecID + "',itmast.isBatch) as Rate " +
                       " FROM  Trig_DayItem inner join itmast " +
                       " on  Trig_DayItem.ItMastId =ItMast.ItmastId  " + strCondi + " " +
                       " LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                       " WHERE   itmast.type  = 2  and  itmast.r = 0 and itmast.t = 0 and " + strCondistrig +
                       " GROUP BY ItMAst.ITMASTID, itMast.ItName,ItParent.ItName, itMast.CItCode, itMast.itnamek ,itmast.isBatch having sum (isnull(PurchQty,0.000)) -Sum(isnull(SalesQty,0.000)) <>0" +
                       ")as Stok " +
                       " full join " +
                       " (" +
                       " SELECT ItMast.ITMASTID, itMast.ItName, ItParent.ItName as ItParentname,itMast.CItCode, itMast.itnamek,0 as ClBal, 0 as PhyClBal,  dbo.PriceListRate(itmast.ITMASTID ,'" + strPriceListID + "','" + dt + "') as Rate " +
                       " FROM  itmast " +
                       "    LEFT JOIN ITMAST as ItParent on itmast.itparentid = itParent.itmastid " +
                       " WHERE   itmast.type  = 2 and  itmast.PipeProductid = '" + strPipeProductID + "'  and  itmast.r = 0 and itmast.t = 0 and " + strCondistrig +
                       " GROUP BY ItMAst.ITMASTID,  itMast.ItName,ItParent.ItName, itMast.CItCode, itMast.itnamek" +
                       ")as product on  Stok.itmastid = product.itmastid " +
                       " ";
            }

      // Executes the chosen text.
      DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
        }

        #endregion

        #region Inventory Register
        public DataSet getInventoryRegister(string strCondistring)
        {
           
            string strSql;
            // strCondistring is the whole WHERE clause, so it must be a complete, non-empty
            // condition. Amount is returned from ItREfDet.Cost, and rows are ordered by
            // BillMast.VcNo.
            strSql = "SELECT billMast.BillNo, billMast.No,billadd.name,itrefdet.Qty,itmast.itname,itmast.ItAliasName,GroupMast.ItName as GroupName,"+
                     "ItREfDet.Cost as Amount,itrefdet.tax "+
                     "from BillMast inner Join itrefdet "+
                     "on billmast.billmastid = itrefdet.itmastid "+
                     "Left join itmast GroupMast "+
                     "on itmast.itparentid = groupmast.itmastid "+
                     " where " + strCondistring +
                     " Order by BillMast.VcNo";
            // Executed on a connection that is disposed when the method returns.
            DataBase oDataBase = new DataBase();
            using (IDbConnection cn = oDataBase.GetConnection())
            {
                return oDataBase.ExecuteDataset(cn, CommandType.Text, strSql);
            }
          
        }


        #endregion


    }
}
