/*
 * Builds filter strings for GrnTrackDB queries on pending GRN tracking rows and checks that
 * changes to GrnTrackDet keep quantities within what is still pending. Most methods only create a
 * GrnTrackDB and pass arguments through; the filter builders add optional conditions only for
 * non-empty values. grnTrackValidations compares the edited rows with their original values, per
 * item and tracking master, against the pending quantity from the database.
 */
namespace Inventory
{
    using System;
    using System.Data;
    using Common;
    using System.Data.SqlClient;
    using System.Data.OleDb;
    using Inventory.Model;
    using Inventory.DAL;
    using BusinessRules;
    public class GrnTrack
    {
        /// <summary>
        /// Doubles single quotes so a value can sit inside a quoted filter literal, e.g. O'Neil
        /// becomes O''Neil; null stays null and concatenates as an empty string.
        /// </summary>
        private static string toDbString(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
        /// <summary>
        /// To Get GrnTrackDet and GrnTrackMast Data Based On Matching Criteria.
        /// </summary>
        /// <returns>dataset object pendingItemDs is retrived data from SQL Server</returns>
        public DataSet getPendingItem(String itmastID, String locID, String secID, String acmastID, String acSubID, String itRefMastID)
        {
            // Item, location, section, account and batch are always required; the subaccount is
            // added only when given.
            string expresn = "PendingGrnTrack.ItmastId ='" + toDbString(itmastID) + "'";
            expresn = expresn + " AND PendingGrnTrack.LocId ='" + toDbString(locID) + "'";
            expresn = expresn + " AND PendingGrnTrack.SecId ='" + toDbString(secID) + "'";
            expresn = expresn + " AND PendingGrnTrack.AcmastId ='" + toDbString(acmastID) + "'";
            if (!String.IsNullOrEmpty(acSubID))
            {
                expresn = expresn + " AND PendingGrnTrack.AcSubId ='" + toDbString(acSubID) + "'";
            }
            expresn = expresn + " AND PendingGrnTrack.ItRefMastId ='" + toDbString(itRefMastID) + "'";
            GrnTrackDB grnTDB = new GrnTrackDB();
            return grnTDB.getPendingItemGRN(expresn);
        }
        public DataSet getPendingItemList(string filterCondiString)
        {
            GrnTrackDB grnTDB = new GrnTrackDB();
            return grnTDB.getPendingItemGRNList(filterCondiString);
        }
        public DataSet getPendingGRNByGoodsMastID(string googsMastIDList)
        {
            GrnTrackDB grnTrackDB = new GrnTrackDB();
            return grnTrackDB.getPendingGRNByGoodsMastID(googsMastIDList);
        }
        public DataSet getPendingGrnByPartyMastID(String partyAcmastID, String partyAcSubID, String locID, String secID, String grnTypeID)
        {
            GrnTrackDB grnTDB = new GrnTrackDB();
            String filtercondition = "PendingGrnTrack.AcmastID ='" + toDbString(partyAcmastID) + "'";
            filtercondition = filtercondition + " AND PendingGrnTrack.LocId ='" + toDbString(locID) + "'";
            filtercondition = filtercondition + " AND PendingGrnTrack.SecId ='" + toDbString(secID) + "'";
            if (!String.IsNullOrEmpty(partyAcSubID))
            {
                filtercondition = filtercondition + " AND PendingGrnTrack.AcSubId ='" + toDbString(partyAcSubID) + "'";
            }
            if (!String.IsNullOrEmpty(grnTypeID))
            {
                // Each GRN type maps to one voucher type, e.g. "#42" filters on '#126'; an unknown
                // type adds no voucher condition.
                switch (grnTypeID)
                {
                    //purchase
                    case "#4":
                        filtercondition += " AND PendingGrnTrack.VcTypeId ='#11'";
                        break;
                    //sales return
                    case "#42":
                        filtercondition += " AND PendingGrnTrack.VcTypeId ='#126'";
                        break;
                    //SRet
                    case "#123":
                        filtercondition += " AND PendingGrnTrack.VcTypeId ='#19'";
                        break;
                }
            }
            return grnTDB.getPendingGrnByPartyMastID(filtercondition);
        }
        public decimal getPendingQtyByGrnTrackMastid(string grnTrackMastID, string itmastID)
        {
            GrnTrackDB grnDb = new GrnTrackDB();
            return grnDb.getPendingQtyByGrnTrackMastid(grnTrackMastID, itmastID);
        }
        public decimal getPendingQty(string itmastID, string itRefMastID, string date)
        {
            string filterCondi = "ItMastId ='" + toDbString(itmastID) + "'";
            if (!String.IsNullOrEmpty(itRefMastID))
            {
                filterCondi = filterCondi + " AND ItRefMastId ='" + toDbString(itRefMastID) + "'";
            }
            // The date is compared as a quoted literal, passed through unchanged apart from quote
            // doubling.
            if (!String.IsNullOrEmpty(date))
            {
                filterCondi = filterCondi + " AND Dt<='" + toDbString(date) + "' ";
            }
            GrnTrackDB grnTDB = new GrnTrackDB();
            return grnTDB.getPendingQty(filterCondi);
        }
        public int getTotGrnTrack(string grnTrackMastIdString)
        {
            GrnTrackDB grnTDB = new GrnTrackDB();
            return grnTDB.getTotGrnTrack(grnTrackMastIdString);
        }
        public DataSet getGrnTrackByItRef_FID(string itRef_FID,string itMastID, string acmastID, string acsubID)
        {
            GrnTrackDB grnTDB = new GrnTrackDB();
            return grnTDB.getGrnTrackByItRef_FID(itRef_FID, itMastID, acmastID, acsubID);
        }

        public bool grnTrackValidations(System.Data.DataSet tranDataSet, ErrorData errorData, EntryEnum entry)
        {
            bool valid = true;
            string errorMessage = String.Empty;
            decimal availableQty = 0, totGoodsQty = 0, totFulfillQty = 0, unAvailableQty=0,goodsQty=0,fulfillQty=0;
            string strFilterCodition;
            InventoryHelper invHelper=new InventoryHelper();
            ItemAct itemAct=new ItemAct();
            ItMastItem itMastDb =new ItMastItem();
            DataTable oldGrnTrackDetTable = null;
            // For modify and delete, a copy with changes rejected holds the original rows: added
            // rows are dropped, deleted and changed rows restored.
            if (entry !=EntryEnum.Insert)
            {
                DataSet newTran = tranDataSet.Copy();
                newTran.RejectChanges();
                oldGrnTrackDetTable = newTran.Tables["GrnTrackDet"];
            }
            if (oldGrnTrackDetTable != null)
            {
                // The Flagvalid column marks original groups that still exist in the edited data;
                // it is removed again at the end.
                invHelper.createFlagValidColumn(oldGrnTrackDetTable);
            }
            DataSetHelper dsHelper = new DataSetHelper();
            // The field list and group-by ask for rows with R null or 0, grouped by item and
            // tracking master with GoodsQty and FulfillQty summed.
            DataTable newGrnTrackTable = dsHelper.SelectGroupByInto("GrnTrackSummary", tranDataSet.Tables["GrnTrackDet"], "ItMastId,GrnTrackMastId,sum(GoodsQty) GoodsQty,sum(FulfillQty) FulfillQty ", "R IS NULL OR R = 0", "ItMastId,GrnTrackMastId");
            foreach (DataRow newGrnTrackRow in newGrnTrackTable.Rows)
            {
                errorMessage = String.Empty;
                itemAct = itMastDb.getItemProperties(newGrnTrackRow["ItMastId"].ToString());
                errorMessage = itemAct.citCode + "(" + itemAct.itName + ")";
                goodsQty = newGrnTrackRow["GoodsQty"] == System.DBNull.Value ? 0 : decimal.Parse(newGrnTrackRow["GoodsQty"].ToString());
                fulfillQty = newGrnTrackRow["FulfillQty"] == System.DBNull.Value ? 0 : decimal.Parse(newGrnTrackRow["FulfillQty"].ToString());
                totGoodsQty = 0;
                totFulfillQty = 0;
                if (oldGrnTrackDetTable != null)
                {
                    if (oldGrnTrackDetTable.Rows.Count != 0)
                    {
                        // Matching original rows are marked and summed so only the change made by
                        // this edit is checked.
                        strFilterCodition = "ItMastId = '" + newGrnTrackRow["ItMastId"] + "' AND GrnTrackMastId ='" + newGrnTrackRow["GrnTrackMastId"] + "' AND (R IS NULL OR R = 0)";
                        DataRow[] oldGrnTrackSummary = oldGrnTrackDetTable.Select(strFilterCodition);
                        if (oldGrnTrackSummary.Length > 0)
                        {
                            foreach (DataRow oldDr in oldGrnTrackSummary)
                            {
                                oldDr["Flagvalid"] = 1;
                                totGoodsQty += oldDr["GoodsQty"] == System.DBNull.Value ? 0 : decimal.Parse(oldDr["GoodsQty"].ToString());
                                totFulfillQty += oldDr["FulfillQty"] == System.DBNull.Value ? 0 : decimal.Parse(oldDr["FulfillQty"].ToString());
                            }
                        }
                    }
                }
                availableQty = this.getPendingQtyByGrnTrackMastid(newGrnTrackRow["GrnTrackMastId"].ToString(), newGrnTrackRow["ItMastId"].ToString());
                // Net new demand is the fulfil change minus the goods change; e.g. fulfil 10 with
                // 4 before and goods unchanged needs 6, failing when only 5 are pending.
                unAvailableQty = (fulfillQty - totFulfillQty) - (goodsQty - totGoodsQty);
                if (unAvailableQty > availableQty)
                {
                    valid = BusinessHelper.logerror(string.Empty, "Item " + errorMessage + " Against Qty is not matching", errorData);
                }
                // The loop stops at the first group that leaves valid false.
                if (!valid)
                {
                    break;
                }
            }
            if (oldGrnTrackDetTable !=null)
            {
                // Original groups never marked are those removed entirely by this edit.
                DataTable oldGrnTrackSummaryDetTable = dsHelper.SelectGroupByInto("OldGrnTrackSummary", oldGrnTrackDetTable, "ItMastId,GrnTrackMastId,sum(GoodsQty) GoodsQty,sum(FulfillQty) FulfillQty",
                                        "Flagvalid<>1 AND (R IS NULL OR R = 0)", "ItmastId,GrnTrackMastId");
                foreach (DataRow oldGrnTrackSummaryRow in oldGrnTrackSummaryDetTable.Rows)
                {
                    errorMessage = string.Empty;
                    itemAct = itMastDb.getItemProperties(oldGrnTrackSummaryRow["ItmastId"].ToString());
                    errorMessage = itemAct.citCode + "(" + itemAct.itName + ")";
                    totGoodsQty = oldGrnTrackSummaryRow["GoodsQty"] == System.DBNull.Value ? 0 : decimal.Parse(oldGrnTrackSummaryRow["GoodsQty"].ToString());
                    totFulfillQty = oldGrnTrackSummaryRow["FulfillQty"] == System.DBNull.Value ? 0 : decimal.Parse(oldGrnTrackSummaryRow["FulfillQty"].ToString());
                    availableQty = this.getPendingQtyByGrnTrackMastid(oldGrnTrackSummaryRow["GrnTrackmastId"].ToString(), oldGrnTrackSummaryRow["ItMastId"].ToString());
                    // Removing a group reverses its effect, so demand is goods minus fulfil; e.g.
                    // removing goods 8 with fulfil 0 needs 8 and fails when only 5 are pending.
                    unAvailableQty = (0 - totFulfillQty) - (0 - totGoodsQty);
                    if (unAvailableQty > availableQty)
                    {
                        valid = BusinessHelper.logerror(string.Empty, "Stock for " + errorMessage + " is moving to negetive is not allowed", errorData);
                    }
                    if (!valid)
                    {
                        break;
                    }
                }
                invHelper.removeFlagValidColumn(oldGrnTrackDetTable);
            }
            return valid;
        }
        public string getGrnTrackMastIdByGoodsMastId(string GoodsMastID, string strItMastID)
        {
            GrnTrackDB grnDb = new GrnTrackDB();
            return grnDb.getGrnTrackMastIdByGoodsMastId(GoodsMastID, strItMastID);
        }
    }
}
