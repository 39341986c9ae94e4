/*
 * Forwards trading, tax and register report requests to InvTradeReportDB and returns the DataSet
 * it builds. The group-by variants normalize their grouping string first and pick between an
 * ungrouped and a grouped DB overload. The int or string sp argument is passed through untouched.
 * One method, getAccountingRegister, goes to InvStockReportDB instead. No state is kept, and each
 * call creates its own DB object.
 */
using System;
using System.Data;
using Inventory.DAL;
using Common.Model;
using Common;
using Inventory.DS;
using DataAccess;
using Inventory;
using SmUtils;
using Common.Report;

namespace Inventory
{
    public class InvTradeReport
    {
        /// <summary>
        /// Removes the 1=1 placeholder before choosing an overload. For example, "1=1,Party"
        /// becomes "Party" and uses the grouped query, while "1=1" becomes empty and uses the
        /// ungrouped one. strGroupBy must be non-null, because Replace is called on it.
        /// </summary>
        public DataSet getBillDetailSummary(String strCondiString, String strGroupBy, int sp)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            // The ", " form is removed first so its comma goes with it. Reversing the two steps
            // would leave a stray leading comma.
            strGroupBy = strGroupBy.Replace("1=1,", "");
            strGroupBy = strGroupBy.Replace("1=1", "");
            if (string.IsNullOrEmpty(strGroupBy))
            {
               return invTrdRptDB.getBillDetailSummary(strCondiString, sp);
            }
            else
            {
                return invTrdRptDB.getBillDetailSummary(strCondiString,strGroupBy, sp);
            }
        }

        /// <summary>
        /// No placeholder stripping happens here, so a strGroupBy of "1=1" reaches the grouped
        /// overload as is. Null or empty selects the ungrouped query.
        /// </summary>
        public DataSet getBillDetail(String strCondiString, String strGroupBy, int sp)
        {

            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            if (string.IsNullOrEmpty(strGroupBy))
            {
                return invTrdRptDB.getBillDetail(strCondiString, sp);   
            }
            else
            {
                return invTrdRptDB.getBillDetail(strCondiString, strGroupBy, sp);   
            }
        }

        /// <summary>
        /// Same normalization and choice as getBillDetailSummary. Null strGroupBy throws before any
        /// DB work.
        /// </summary>
        public DataSet getTrackDetail(String strCondiString, String strGroupBy, int sp)
        {
            strGroupBy = strGroupBy.Replace("1=1,", "");
            strGroupBy = strGroupBy.Replace("1=1", "");
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            if (string.IsNullOrEmpty(strGroupBy))
            {
                return invTrdRptDB.getTrackDetail(strCondiString, sp);
            }
            else
            {
                return invTrdRptDB.getTrackDetail(strCondiString, strGroupBy, sp);
            }
        }

        public DataSet getInOutAmount(String fromdate, String todate, String strLocID, String strSecID, String vcTypeID)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getInOutAmount(fromdate, todate,  strLocID, strSecID, vcTypeID);             
        }

        public DataSet getAcSalesRegWithTaxBreakUp(String fromDate, String toDate, String strLocID, String strSecID, String condiString, String orderString, String strVCtypeID)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getAcSalesRegWithTaxBreakUp(fromDate, toDate, strLocID, strSecID, condiString, orderString, strVCtypeID);
        }

        public DataSet getBillSummary(String strCondistrig)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getBillSummary(strCondistrig);
        }

        /// <summary>
        /// The only method here that uses InvStockReportDB. The condition and sp go through
        /// unchanged.
        /// </summary>
        public DataSet getAccountingRegister(String strCondistring,int sp)
        {
            InvStockReportDB invStReptDB = new InvStockReportDB();
            return invStReptDB.getAccountingRegister(strCondistring,sp);
        }

        public DataSet getPartywiseRegister(String strCondistrig, String strItMastId, String strFromDt, String strLocId, String strSecID)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getPartywiseRegister(strCondistrig, strItMastId, strFromDt, strLocId, strSecID);
        }

        public DataSet getInventoryRegister(String strCondistrig)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getInventoryRegister(strCondistrig);
        }

        public DataSet getInventoryRegisterTentitive(String strCondistrig)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getInventoryRegisterTentitive(strCondistrig);
        }

        public DataSet getInOutDetail(string strcondisting)
        {
            
                InvTradeReportDB invTrdRptDB = new InvTradeReportDB();

                return invTrdRptDB.getInOutDetail(strcondisting);
        }

        /// <summary>
        /// The period end date and SP travel as strings, and this class does no parsing or checking
        /// of them.
        /// </summary>
        public DataSet getEVatFiling(String strcondiString, String PrdEndDt, String SP)
        {

            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();

            return invTrdRptDB.getEVatFiling(strcondiString, PrdEndDt, SP);
        }

        /// <summary>
        /// The GST methods below differ only in which InvTradeReportDB query they call. Each takes
        /// the same condition string and SP.
        /// </summary>
        public DataSet getGSTBtoB(String strcondiString, String SP)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();

            return invTrdRptDB.getGSTBtoB(strcondiString, SP);
        }

        public DataSet getGSTBtoCS(String strcondiString, String SP)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();

            return invTrdRptDB.getGSTBtoCS(strcondiString, SP);
        }

        public DataSet getGSTHSN(String strcondiString, String SP)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();

            return invTrdRptDB.getGSTHSN(strcondiString, SP);
        }

        public DataSet getCashCreditTransactionListDayWise(String filterString)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getCashCreditTransactionListDayWise(filterString);
        }

        public DataSet getRepresentativewiseOutstanding(String strCondistrig)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getRepresentativewiseOutstanding(strCondistrig);
        }

        public DataSet getDatewiseTaxWiseReport(String strCondistrig, int sp)
        {
            InvTradeReportDB invTrdRptDB = new InvTradeReportDB();
            return invTrdRptDB.getDatewiseTaxWiseReport(strCondistrig, sp);
        }
    }
}
