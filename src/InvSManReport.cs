/*
 * Builds SQL filter strings over the Trig_daySman table and passes them to InvReportDB to get
 * salesman balances and a liability ledger. The opening and closing balances use the same DB call
 * and differ only in the date test. The opening balance counts rows strictly before the date, and
 * the closing balance counts rows up to and including it. So a day's rows appear in that day's
 * closing balance and in the next day's opening balance.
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
    public class InvSMANReport
    {
        public decimal getSMANOpBal(string locID, string secID,  string dt)
        {

            // Starts from 1=1 so each appended " AND" clause always has a left operand. With locID
            // "L1" and secID "#ALL", the filter becomes Trig_daySman.LOCid = 'L1', followed by the
            // date clause if a date is given.
            string filterExpr = "1=1";
            //Location
            if(!string.IsNullOrEmpty(locID) && locID!= "#ALL")
            {
                filterExpr = "Trig_daySman.LOCid = '" + SqlQuote(locID) + "'";
            }

            
            if (!string.IsNullOrEmpty(secID) && secID != "#ALL")
            {
                filterExpr = filterExpr + " AND Trig_daySman.secID = '" + SqlQuote(secID) + "'";
            }

            //From Date
            if (!string.IsNullOrEmpty(dt))
            {
                filterExpr = filterExpr + " AND Trig_daySman.Dt <'" + Common.Utility.CleanDate(dt) + "'";
            }

            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getSManOPCLBal(filterExpr);           
           
           

        }

        public decimal getSMANClBal(string locID, string secID, string dt)
        {

            string filterExpr = "1=1";
            //Location
            if (!string.IsNullOrEmpty(locID) && locID != "#ALL")
            {
                filterExpr = "Trig_daySman.LOCid = '" + SqlQuote(locID) + "'";
            }


            if (!string.IsNullOrEmpty(secID) && secID != "#ALL")
            {
                filterExpr = filterExpr + " AND Trig_daySman.secID = '" + SqlQuote(secID) + "'";
            }

            //To Date
            if (!string.IsNullOrEmpty(dt))
            {
                filterExpr = filterExpr + " AND Trig_daySman.Dt <='" + Common.Utility.CleanDate(dt) + "'";
            }

            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getSManOPCLBal(filterExpr);



        }

        public DataSet getSManLiabiltyLedger(String filterString, String orderString)
        {
            InvReportDB invReportDB = new InvReportDB();
            return invReportDB.getSManLiabiltyLedger(filterString, orderString);
              
        }

        /// <summary>
        /// Doubles each single quote so that A'B reads back as A'B inside a quoted SQL literal.
        /// Null stays null and concatenates as an empty string.
        /// </summary>
        private static string SqlQuote(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }
    }
}
