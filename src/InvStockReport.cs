/*
 * Turns report requests for stock ledgers, stock statements, closing stock and item queries into
 * calls on InvReportDB, InvStockReportDB or InvTradeReportDB. Most methods pass their arguments
 * straight through. Some append or rewrite SQL fragments first: they add the IsAc condition, strip
 * the '1=1' placeholder from field lists, map TRIG_DAYITEM column prefixes, or assemble quoted
 * conditions from optional IDs. Sentinel codes in strPriceListID choose which valuation query a
 * stock statement uses. Each call creates a fresh DB-layer object, and no state is held between
 * calls.
 */
using System;
using System.Data;
using Inventory.DAL;
using Common.Model;
using Common;
using Inventory.DS;
using DataAccess;
using Inventory;
using BusinessRules;
using SmUtils;
using Common.Report;

namespace Inventory
{
    public class InvStockReport
    {
        /// <summary>
        /// The appended text begins with " AND", so filterString must already hold a complete
        /// condition such as 1=1. A null filter would leave the result starting with AND.
        /// </summary>
        public DataSet getAcStockLedger(String filterString, String orderString)
        {
            filterString += " AND ItRefDet.IsAc = 1";
            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getStockLedger(filterString, orderString);
        }

        /// <summary>
        /// Same IsAc restriction as the overload above. The date condition, dates, location and
        /// section go through unchanged, for the DB layer to build the opening and range parts of
        /// the ledger.
        /// </summary>
        public DataSet getAcStockLedger(String filterString, String strDtCondiString, String strFDt, String strTDt, String strLocId, String strSecID)
        {
            filterString += " AND ItRefDet.IsAc = 1";
            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getStockLedger(filterString, strDtCondiString, strFDt, strTDt, strLocId, strSecID);
        }

        /// <summary>
        /// Only the two dates are passed through Common.Utility.CleanDate. The filter, location,
        /// section and order strings reach the DB layer as given.
        /// </summary>
        public DataSet getItStockRandDWithOP(String filterString, String fromDt, String toDt, String locID, String secID, String orderString)
        {
            fromDt = Common.Utility.CleanDate(fromDt);
            toDt = Common.Utility.CleanDate(toDt);
            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getItStockRandDWithOP(filterString, fromDt, toDt, locID, secID, orderString);
        }

        public DataSet getItAmountRandDWithOP(String filterString, String fromDt, String toDt, String locID, String secID, String orderString)
        {
            fromDt = Common.Utility.CleanDate(fromDt);
            toDt = Common.Utility.CleanDate(toDt);
            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getItAmountRandDWithOP(filterString, fromDt, toDt, locID, secID, orderString);
        }

        public DataSet getPresentItStockList(String filterString, String orderString)
        {

            // The default ordering applies only to null. An empty orderString is passed on
            // unchanged.
            if (orderString == null)
            {

                orderString = "ItAll.ItName";

            }


            InvReportDB invReportDB = new InvReportDB();



            return invReportDB.getPresentItStockList(filterString, orderString);


        }

        public DataSet getItStockListByCondi(String filterString, String orderString)
        {
            if (orderString == null)
            {

                orderString = "ItAll.ItName";

            }


            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getItStockListByCondi(filterString, orderString);

        }

        /// <summary>
        /// Normalizes the field list and condition from TRIG_DAYITEM column names to ItRefDet ones,
        /// then picks a DB overload. Both strings must be non-null, because Replace is called on
        /// them.
        /// </summary>
        public DataSet getClosingStock(String strCondistrig, String strFieldList, Int32 intBatchWiseStock)
        {

            InvStockReportDB invStReptDB = new InvStockReportDB();
            // Removes the '1=1' placeholder only when a comma follows it. A lone '1=1' survives
            // this step and is caught by the check below.
            strFieldList = strFieldList.Replace("'1=1',", " ");
            // Must run before the generic TRIG_DAYITEM. rewrite, or itparentid would become
            // ItRefDet.itparentid instead of itParent.itparentid. Example:
            // "'1=1',TRIG_DAYITEM.itparentid,TRIG_DAYITEM.LocId" becomes " itParent.itparentid
            // ,ItRefDet.LocId". Replace is case-sensitive, so other casings are left as they are.
            strFieldList = strFieldList.Replace("TRIG_DAYITEM.itparentid", "itParent.itparentid ");
            strFieldList = strFieldList.Replace("TRIG_DAYITEM.", "ItRefDet.");
            strCondistrig = strCondistrig.Replace("TRIG_DAYITEM.", "ItRefDet.");
            // With no grouping fields left, the overload without a field list is used. Any other
            // value is sent on as the field list.
            if (strFieldList == String.Empty || strFieldList == "'1=1'")
                return invStReptDB.getClosingStock(strCondistrig, intBatchWiseStock);
            else
                return invStReptDB.getClosingStock(strCondistrig, strFieldList, intBatchWiseStock);
        }

        public DataSet getClosingStockwithZeroBal(String strCondistrig, String strLocId, String strSecID, String dt, String strPipeProductID)
        {

            InvStockReportDB invStReptDB = new InvStockReportDB();
            return invStReptDB.getClosingStockwithZeroBal(strCondistrig, strLocId, strSecID, dt, strPipeProductID);
        }

        public DataSet getBillDetail(String strBillmastId)
        {
            InvStockReportDB invStReptDB = new InvStockReportDB();
            return invStReptDB.getBillDetail(strBillmastId);
        }

        public DataSet getBillDetailWithVoucherDetail(String strBillmastId)
        {
            InvStockReportDB invStReptDB = new InvStockReportDB();
            return invStReptDB.getBillDetailWithVoucherDetail(strBillmastId);
        }

        public DataSet getGrnDcBillDetailByID(string strGoodsMastId)
        {
            InvStockReportDB invStReptDB = new InvStockReportDB();
            return invStReptDB.getGrnDcBillDetailByID(strGoodsMastId);
        }

        /// <summary>
        /// Strips the comma-followed '1=1' placeholder from the field list and passes everything
        /// else, including the price list ID and batch flag, to the section-wise query.
        /// </summary>
        public DataSet getStockSttPriceRateSectionwise(String strCondistrig, String strFieldList, String strToDt, String strPriceListID, Int32 intBatchWiseStock)
        {

            InvStockReportDB invStReptDB = new InvStockReportDB();
            strFieldList = strFieldList.Replace("'1=1',", " ");


            return invStReptDB.getStockSttPriceRateSectionwise(strCondistrig, strFieldList, strToDt, strPriceListID, intBatchWiseStock);






        }

        /// <summary>
        /// Chooses the valuation query from strPriceListID. The sentinel codes are matched exactly
        /// and case-sensitively, and any other value is treated as a real price list ID.
        /// strFieldList must be non-null.
        /// </summary>
        public DataSet getStockStt(String strCondistrig, String strFieldList, String strDt, String strLocId, String strSecId, String strPriceListID, Int32 intBatchWiseStock)
        {
            strFieldList = strFieldList.Replace("'1=1',", " ");
            InvStockReportDB invStReptDB = new InvStockReportDB();


            if (strPriceListID == "#LC")
            {
                return invStReptDB.getStockSttLandedCost(strCondistrig, strFieldList, strDt, strLocId, strSecId, intBatchWiseStock);
            }
            else if (strPriceListID == "#LPC")
            {
                return invStReptDB.getStockSttLastPurchaseRate(strCondistrig, strFieldList, strDt, strLocId, strSecId, intBatchWiseStock);
            }
            else if (strPriceListID == "#IPR")
            {
                // This branch and the next pass neither strLocId nor strSecId to the DB layer.
                return invStReptDB.getStockSttItMastPurchRate(strCondistrig, strFieldList, strDt, intBatchWiseStock);
            }
            else if (strPriceListID == "#ISR")
            {
                return invStReptDB.getStockSttItMastSalesRate(strCondistrig, strFieldList, strDt, intBatchWiseStock);
            }
            else if (strPriceListID == "#ASITMAST")
            {
                // Bypasses InvStockReportDB and the field list and batch flag. It calls Stock with
                // a fixed ItMast.ItName for its three name arguments.
                Stock stk = new Stock();
                return stk.GetAccountedQtyLocWiseWithMasterCostMethod(strCondistrig, "ItMast.ItName", "ItMast.ItName", "ItMast.Itname", strDt, strLocId, strSecId);
            }
            else
            {
                return invStReptDB.getStockSttPriceRate(strCondistrig, strFieldList, strDt, strPriceListID, intBatchWiseStock);
            }
        }

        public DataSet getStockSttLandedCostandPriceRate(String strCondistrig, String strFieldList, String strToDt, String strLocId, String strSecId, Int32 intBatchWiseStock, String strPriceListID)
        {

            InvStockReportDB invStReptDB = new InvStockReportDB();
            return invStReptDB.getStockSttLandedCostandPriceRate(strCondistrig, strFieldList, strToDt, strLocId, strSecId, intBatchWiseStock, strPriceListID);
        }

        public DataSet getBillDetailByID(String billmastID)
        {
            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getBillDetailByID(billmastID);
        }

        public DataSet getGrnDetailByID(String GoodsMastID)
        {
            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getGrnDetailByID(GoodsMastID);
        }

        public DataSet getQuotDetailByID(String QuotMastID)
        {
            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getQuotDetailByID(QuotMastID);
        }

        public DataSet getItStockQuery(String itMastID)
        {
            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getItStockQuery(itMastID);
        }

        public DataSet getItStockQuerySecWise(String itMastID)
        {
            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getItStockQuerySecWise(itMastID);
        }

        /// <summary>
        /// Builds a quoted condition in which the item and the year date range are always present,
        /// while reference, rack, location and section are added only when non-empty. For example,
        /// itMastId "I1" and locID "L1" with the others empty give ItMastId ='I1' AND
        /// Dt&gt;='start' AND Dt &lt;='end' AND LocId ='L1'. A null itMastId still yields ItMastId
        /// =''.
        /// </summary>
        public DataSet getItStockQueryMonthWise(String itMastId, String itRefMastId, String rackID, String locID, String secID, String yrStartDt, String yrEndDt)
        {
            String strConditionString = "ItMastId ='" + SqlQuote(itMastId) + "'" + " AND Dt>='"+SqlQuote(yrStartDt)+"' AND Dt <='"+SqlQuote(yrEndDt)+"'";
            if (!string.IsNullOrEmpty(itRefMastId))
                strConditionString = strConditionString + " AND ItRefMastId ='" + SqlQuote(itRefMastId) + "'";
            if (!string.IsNullOrEmpty(rackID))
                strConditionString = strConditionString + " AND RackId ='" + SqlQuote(rackID) + "'";
            // Unlike getLastInOutTran, there is no #ALL check here, so "#ALL" would be matched
            // literally as a location ID.
            if (!string.IsNullOrEmpty(locID))
                strConditionString = strConditionString + " AND LocId ='" + SqlQuote(locID) + "'";
            if (!string.IsNullOrEmpty(secID))
                strConditionString = strConditionString + " AND SecId ='" + SqlQuote(secID) + "'";

            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getItStockQueryMonthWise(strConditionString);
        }

        public DataSet getLastInOutTran(String itmastID, String locID)
        {
            String strCondiString = "ItRefDet.ItMastId ='" + SqlQuote(itmastID) + "'";
            // An empty or "#ALL" location leaves the condition on the item alone.
            if (!string.IsNullOrEmpty(locID) && locID != "#ALL")
                strCondiString = strCondiString + " AND Billmast.LocId ='" + SqlQuote(locID) + "'";

            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getLastInOutTran(strCondiString);
        }

        public DataSet getInventoryStatus(String strFilterExpr, String strToDt, String locID, String strPriceListID)
        {

            InvStockReportDB invReportDB = new InvStockReportDB();

            return invReportDB.getInventoryStatus(strFilterExpr, strToDt, locID, strPriceListID);
        }

        public DataSet getTransactionItMastIdList(String strFilterExpr)
        {

            InvStockReportDB invReportDB = new InvStockReportDB();

            return invReportDB.getTransactionItMastIdList(strFilterExpr);


        }

        public DataSet getTransactionItemCountList(String strFilterExpr)
        {

            InvStockReportDB invReportDB = new InvStockReportDB();

            return invReportDB.getTransactionItemCountList(strFilterExpr);


        }

        public DataSet getPhisicalStockRegister(String strCondistrig, String strLocId, String strSecID,String fdt, String tDt)
        {
            InvStockReportDB invReportDB = new InvStockReportDB();
            return invReportDB.getPhisicalStockRegister(strCondistrig, strLocId, strSecID, fdt, tDt);
        }


        /// <summary>
        /// Only an exact empty string is replaced with " 1 = 1", so the DB layer receives a
        /// predicate in that case. A null date condition is passed on as null.
        /// </summary>
        public DataSet getPhysicalStockRegister(String filterString, String strDtCondiString, String strTDt, String strLocId, String strSecID)
        {

            if (strDtCondiString == string.Empty)
                strDtCondiString = " 1 = 1";

            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getphysicalStockLedger(filterString, strDtCondiString, strTDt, strLocId, strSecID);
        }

        /// <summary>
        /// A three-way choice on strPriceListID. Only "#LC" and "#LPC" are special here. Every
        /// other value, including codes that getStockStt treats specially, goes to the
        /// price-list-rate query.
        /// </summary>
        public DataSet getStockSttWithZeroBal(String strCondistrig, String strLocId, String strSecID, String dt, String strPipeProductID, String strPriceListID)
        {

            InvStockReportDB invStReptDB = new InvStockReportDB();

            if (strPriceListID == "#LC")
            {

                return invStReptDB.getStockSttwithZeroBalLandedCost(strCondistrig, strLocId, strSecID, dt, strPipeProductID);
            }
            else if (strPriceListID == "#LPC")
            {
                return invStReptDB.getStockSttwithZeroBalLastPurchaseRate(strCondistrig, strLocId, strSecID, dt, strPipeProductID);
            }
            else
            {
                return invStReptDB.getStockSttwithZeroBalPriceListRate(strCondistrig, strLocId, strSecID, dt, strPipeProductID, strPriceListID);
            }
        }

        /// <summary>
        /// This method and the next two delegate to InvTradeReportDB rather than the stock DB
        /// classes.
        /// </summary>
        public DataSet getOPInOutCLDetail(String strCondistrig, String strItmastCondi, String strFromDt, String strLocId, String strSecId)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getOPInOutCLDetail(strCondistrig, strItmastCondi, strFromDt, strLocId, strSecId);
        }

        public DataSet getStockRandWithSalesRate(String strCondistrig,String strItemCondi,  String strFromDt, String strLocId, String strSecId)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getStockRandWithSalesRate(strCondistrig, strItemCondi,strFromDt, strLocId, strSecId);
        }

        public DataSet getItemwiseTrading(String strCondistrig, String strItemCondi, String strFromDt, String strToDt, String strLocId, String strSecId)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getItemwiseTrading(strCondistrig, strItemCondi, strFromDt, strToDt, strLocId, strSecId);
        }

        /// <summary>
        /// Same quoting helper as in InvSMANReport. It doubles single quotes and returns null for
        /// null.
        /// </summary>
        private static string SqlQuote(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
      
    }
}
