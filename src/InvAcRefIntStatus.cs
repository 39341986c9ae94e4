/*
 * Works out interest owed by a debtor. A ledger of bills and credits is turned into dated periods,
 * each with a balance, day count and interest amount. A one-row "DbtStatus" summary table is then
 * added to the same DataSet. getDebtStatusByID picks one of two methods. The first settles each
 * bill against the credits matched to it, applying the grace days. The second keeps a running
 * balance over ledger entries from an opening balance. The public fields act as inputs and must be
 * set before the call: both dates are parsed with DateTime.Parse. The "wip" or "WIP" table is
 * always Tables[0], which the summary code reads.
 */
using System;
using System.Data;
using Common;
using DataAccess;
using Inventory.DAL;
using BusinessRules;

namespace Inventory
{
	public class InvAcRefIntStatus
	{
		#region Globals
		/// <summary>
		/// Start date string, parsed with DateTime.Parse; used only by getDebtIntStatus1 for the
		/// opening balance and the entry range.
		/// </summary>
		public string intFdate;
		/// <summary>
		/// End date string. It is parsed for day counts, passed to the data layer as the cut-off,
		/// and written straight into TODT cells.
		/// </summary>
		public string intUptoDate;
		/// <summary>
		/// Passed through only to InvAcRefDB.getAcRefTranList.
		/// </summary>
		public string excludeBillMastID;
		/// <summary>
		/// Interest is BalForInt * intRate * days / 36500. For example, 1000 at 12 for 30 days
		/// gives 360000 / 36500, about 9.86.
		/// </summary>
		public decimal intRate;
		/// <summary>
		/// Used only by the bill-wise method. Periods shorter than this earn no interest, and
		/// credits dated before bill date + gracedays do not move the period start.
		/// </summary>
		public int gracedays;
		/// <summary>
		/// Passed to getDebtIntStatus1 as intCalcType. A value of 0 flips the sign of the opening
		/// balance and swaps the Dr and Cr columns.
		/// </summary>
		public int intcalcSys;
		#endregion
		#region "Methods"
		public DataSet getDebtStatusByID(string acparentid, string acmastID, string aisCustomerID)
		{
            // Only the exact string "203" selects the running-balance method; every other value,
            // null included, takes the bill-wise method.
            if(aisCustomerID=="203")
                return getDebtIntStatus1(acparentid,acmastID,intcalcSys);
            else
                return getDebtIntStatus(acparentid,acmastID);
		}
		/// <summary>
		/// Adds a summary row to the bill-wise table. TotBalance is SUM(DR) - SUM(CR) over the wip
		/// rows. TotIntBal is TotIntAmt minus the balance of the configured ledger, rounded to 2
		/// places.
		/// </summary>
		private DataSet getDebtIntStatus(string acparentid, string acmastid)
		{
            DataSet wipDataSet = getDebtWipDataSet(acparentid, acmastid);
            DataTable dtDebt = new DataTable("DbtStatus");
            BusinessHelper.createColumn(dtDebt, "AcParentId", "STRING");
            BusinessHelper.createColumn(dtDebt, "AcmastId", "STRING");
            BusinessHelper.createColumn(dtDebt, "TotBillAmt", "DECIMAL");
            BusinessHelper.createColumn(dtDebt, "TotRcvdAmt", "DECIMAL");
            BusinessHelper.createColumn(dtDebt, "TotBalance", "DECIMAL");
            BusinessHelper.createColumn(dtDebt, "TotIntAmt", "DECIMAL");
            BusinessHelper.createColumn(dtDebt, "TotRcvdIntAmt", "DECIMAL");
            BusinessHelper.createColumn(dtDebt, "TotIntBal", "DECIMAL");
            wipDataSet.Tables.Add(dtDebt);
            DataRow drNew = dtDebt.NewRow();
            drNew["AcParentId"] = acparentid;
            drNew["AcMastId"] = acmastid;
            if (wipDataSet == null || wipDataSet.Tables[0].Rows.Count == 0)
            {
                drNew["TotBillAmt"] = 0;
                drNew["TotBalance"] = 0;
                drNew["TotRcvdAmt"] = 0;
                drNew["TotIntBal"] = 0;
                drNew["TotIntAmt"] = 0;
            }
            else
            {
                // Compute returns DBNull when the column has no values, for example when no credit
                // rows exist, so each sum falls back to 0.
                object objdr = wipDataSet.Tables[0].Compute("SUM(DR)", null);
                drNew["TotBillAmt"] = (objdr == DBNull.Value ? 0 : decimal.Parse(objdr.ToString()));
                object objcr = wipDataSet.Tables[0].Compute("SUM(CR)", null);
                drNew["TotRcvdAmt"] = (objcr == DBNull.Value ? 0 : decimal.Parse(objcr.ToString()));
                drNew["TotBalance"] = decimal.Parse(drNew["TotBillAmt"].ToString()) - decimal.Parse(drNew["TotRcvdAmt"].ToString());
                object objInt = wipDataSet.Tables[0].Compute("SUM(IntAmount)", null);
                drNew["TotIntAmt"] = (objInt == DBNull.Value ? 0 : decimal.Parse(objInt.ToString()));
            }
            decimal amtReceived = 0;
            decimal intBal = 0;
            //Computing interest received
            ConfigMast cMast = new ConfigMast();
            // When the config value is null or empty, interest received stays 0 and TotIntBal
            // equals TotIntAmt.
            string ledgerid = cMast.getConfigSByID("#CM668");
            if (ledgerid != null && ledgerid != string.Empty)
            {
                Account objAct = new Account();                
                amtReceived = objAct.getTotAcBalance(ledgerid, acparentid, acmastid, "#ALL", "#ALL", true);

            }
            drNew["TotRcvdIntAmt"] = amtReceived;
            // When wip is empty, TotIntAmt is 0, so a ledger balance of 50 gives TotIntBal -50.
            intBal = decimal.Parse(drNew["TotIntAmt"].ToString()) - amtReceived;
            drNew["TotIntBal"] = Math.Round(intBal, 2);
            dtDebt.Rows.Add(drNew);
			return wipDataSet;
		}
        /// <summary>
        /// Builds one wip row per interest period. Each debit (Dr &gt; 0, ordered by billdt then
        /// Tno) starts a row. The credits with the same AcRefMastId, ordered by Dt then Tno, close
        /// successive periods. Any balance still unpaid runs to intUptoDate.
        /// </summary>
        private DataSet getDebtWipDataSet(string acparentid,string acmastid)
		{
            InvAcRefDB objAcref = new InvAcRefDB();
            DataSet acRefDs = objAcref.getAcRefTranList(acparentid, acmastid, excludeBillMastID, intUptoDate);
            DataSet wipDataSet = new DataSet();
            DataTable dtWip = new DataTable("wip");
            BusinessHelper.createColumn(dtWip, "ACPARENTID", "STRING");
            BusinessHelper.createColumn(dtWip, "ACMASTID", "STRING");
            BusinessHelper.createColumn(dtWip, "ACREFMASTID", "STRING");
            BusinessHelper.createColumn(dtWip, "DRMID", "STRING");
            BusinessHelper.createColumn(dtWip, "CRMID", "STRING");
            BusinessHelper.createColumn(dtWip, "DT", "DATETIME");
            BusinessHelper.createColumn(dtWip, "FROMDT", "DATETIME");
            BusinessHelper.createColumn(dtWip, "TODT", "DATETIME");
            BusinessHelper.createColumn(dtWip, "REFNO", "STRING");
            BusinessHelper.createColumn(dtWip, "BILLNO", "STRING");
            BusinessHelper.createColumn(dtWip, "DR", "DECIMAL");
            BusinessHelper.createColumn(dtWip, "CR", "DECIMAL");
            BusinessHelper.createColumn(dtWip, "BalForInt", "DECIMAL");
            BusinessHelper.createColumn(dtWip, "INTRATE", "DECIMAL");
            BusinessHelper.createColumn(dtWip, "DIFFDAYS", "INTEGER");
            BusinessHelper.createColumn(dtWip, "INTAMOUNT", "DECIMAL");
            wipDataSet.Tables.Add(dtWip);
            decimal crAmt, BalForInt;
            int DiffDays = 0;
            DataRow[] drs = acRefDs.Tables[0].Select("Dr >0", "billdt,Tno");
            if (drs.Length > 0)
            {
                BalForInt = 0;
                foreach (DataRow drdr in drs)
                {
                    DataRow drNew = dtWip.NewRow();
                    drNew["AcParentId"] = acparentid;
                    drNew["AcMastId"] = acmastid;
                    drNew["AcRefMastid"] = drdr["ACREFMASTID"];
                    drNew["Dt"] = drdr["Dt"];
                    drNew["RefNo"] = drdr["RefNo"];
                    drNew["BillNO"] = drdr["BillNo"];
                    drNew["FROMDT"] = drdr["BillDt"];
                    drNew["Dr"] = drdr["Dr"];
                    drNew["DRMID"] = drdr["MID"];
                    // The first period's interest base is the full bill amount, and BalForInt is
                    // reset to it for every bill.
                    drNew["BalForInt"] = drdr["Dr"];
                    dtWip.Rows.Add(drNew);
                    BalForInt = decimal.Parse(drdr["Dr"].ToString());
                    DateTime BillDt = DateTime.Parse(drdr["BillDt"].ToString());
                    // Credits dated on or after this cut-off move the next period's start to the
                    // credit date. Earlier credits leave it at the bill date.
                    DateTime cutOffDate = BillDt.AddDays(gracedays);
                    DataRow[] refdrs = acRefDs.Tables[0].Select("Cr >0 AND AcRefMastId ='" + drdr["AcRefMastId"] + "'", "Dt,Tno");
                    if (refdrs.Length > 0)
                    {
                        foreach (DataRow refdr in refdrs)
                        {
                            crAmt = decimal.Parse(refdr["Cr"].ToString());
                            // The first credit fills the bill's own row. After that drNew is null,
                            // so each later credit gets a new row carrying the reduced balance.
                            if (drNew == null)
                            {
                                drNew = dtWip.NewRow();
                                drNew["AcParentId"] = acparentid;
                                drNew["AcMastId"] = acmastid;
                                drNew["AcRefMastid"] = drdr["ACREFMASTID"];
                                drNew["Dt"] = refdr["Dt"];
                                drNew["RefNo"] = drdr["RefNo"];
                                drNew["BillNO"] = drdr["BillNo"];
                                drNew["FROMDT"] = BillDt;
                                drNew["BalForInt"] = BalForInt;
                                dtWip.Rows.Add(drNew);
                            }
                            drNew["CRMID"] = refdr["MID"];
                            drNew["TODT"] = refdr["Dt"];
                            drNew["Cr"] = refdr["Cr"];
                            DateTime crDate = DateTime.Parse(refdr["DT"].ToString());
                            // Days run from the current period start to the credit date, as
                            // Utility.dayDifference counts them, not from the last credit.
                            DiffDays = Utility.dayDifference(BillDt, crDate);
                            drNew["DiffDays"] = DiffDays;
                            drNew["IntRate"] = intRate;
                            // Example: bill 1000, grace 30, rate 12, credit of 400 on day 20.
                            // DiffDays is 20 < 30, so interest is 0. The balance drops to 600 and
                            // the start stays at the bill date because day 20 is before the
                            // cut-off.
                            if (DiffDays >= gracedays)
                                drNew["IntAmount"] = BalForInt * intRate * DiffDays / 36500;
                            else
                                drNew["IntAmount"] = 0;
                            drNew = null;
                            BalForInt = BalForInt - crAmt;
                            // Continuing the example: the 600 left then runs from the bill date to
                            // intUptoDate. On day 90 that gives 600 * 12 * 90 / 36500 ≈ 17.75, and
                            // this method does not round it.
                            if (crDate >= cutOffDate)
                                BillDt = crDate;
                        }
                        // A zero or overpaid balance adds no closing row. A positive remainder
                        // gets a row running to intUptoDate.
                        if (BalForInt > 0)
                        {
                            drNew = dtWip.NewRow();
                            drNew["AcParentId"] = acparentid;
                            drNew["AcMastId"] = acmastid;
                            drNew["AcRefMastid"] = drdr["ACREFMASTID"];
                            drNew["Dt"] = drdr["Dt"];
                            drNew["RefNo"] = drdr["RefNo"];
                            drNew["BillNO"] = drdr["BillNo"];
                            drNew["FROMDT"] = BillDt;
                            drNew["BalForInt"] = BalForInt;
                            drNew["TODT"] = intUptoDate;
                            drNew["DRMID"] = drdr["MID"];
                            DiffDays = Utility.dayDifference(BillDt, DateTime.Parse(intUptoDate));
                            drNew["DiffDays"] = DiffDays;
                            drNew["IntRate"] = intRate;
                            if (DiffDays >= gracedays)
                                drNew["IntAmount"] = BalForInt * intRate * DiffDays / 36500;
                            else
                                drNew["IntAmount"] = 0;
                            dtWip.Rows.Add(drNew);
                            BalForInt = 0;
                        }

                    }
                    else
                    {
                        // A bill with no matching credits keeps its single row, which runs from
                        // the bill date to intUptoDate on the full amount.
                        DiffDays = Utility.dayDifference(BillDt, DateTime.Parse(intUptoDate));
                        drNew["ToDt"] = intUptoDate;
                        drNew["DiffDays"] = DiffDays;
                        drNew["IntRate"] = intRate;
                        if (DiffDays >= gracedays)
                            drNew["IntAmount"] = BalForInt * intRate * DiffDays / 36500;
                        else
                            drNew["IntAmount"] = 0;
                    }
                }
            }
			return wipDataSet;
		}
        /// <summary>
        /// Running-balance method. It keeps a balance across the ledger entries in source order,
        /// starting from the opening balance. Each entry's period ends at the next entry's date,
        /// and the last period ends at intUptoDate. Only periods with a positive balance earn
        /// interest, rounded to 2 places.
        /// </summary>
        private DataSet getDebtIntStatus1(string acparentid,string acmastid,int intCalcType)
        {
            DataSet accRs=null;
            decimal Opbal=0;
            // An empty acmastid reads the account ledger of acparentid. Otherwise the sub-account
            // entries under acparentid as head are read, with opening balances taken from the
            // matching source.
            if (acmastid == null || acmastid == string.Empty)
            {
                //Debtors Interest statement
                Account acc = new Account();
                CompanyDB objCompDB = new CompanyDB();
                accRs = acc.getAcLedgerEntrywiseSummerised(intFdate, intUptoDate, Common.Settings.companyInfo.ActivePHID, null, "Voucher.AcmastId ='" + acparentid.Replace("'", "''") + "'", null);
                Opbal = acc.getOpbal(acparentid, intFdate, Common.Settings.companyInfo.ActivePHID, "#ALL");
            }
            else
            {
                SubAccount objSub=new SubAccount();
                string parentFilterId = acparentid.Replace("'", "''");
                accRs = objSub.getAcSubTranEntryWise(intFdate, intUptoDate, "#ALL", "#ALL", "Voucher.AcmastId = '" + parentFilterId + "' AND Voucher.AcHeadId ='" + parentFilterId + "' AND Voucher.AcSubId ='" + acmastid.Replace("'", "''") + "'", null, "2");
                Opbal = objSub.getAcSubOpbal(acmastid, acparentid, intFdate, "#ALL", "#ALL");
            }
            if (intCalcType == 0)
            {
                Opbal = Opbal * -1;
            }
            DataSet wipDataSet = new DataSet();
            DataTable dtWip = new DataTable("WIP");
            BusinessHelper.createColumn(dtWip, "FromDt", "DATETIME");
            BusinessHelper.createColumn(dtWip, "ToDt", "DATETIME");
            BusinessHelper.createColumn(dtWip, "BillNo", "STRING");
            BusinessHelper.createColumn(dtWip, "Dr", "DECIMAL");
            BusinessHelper.createColumn(dtWip, "Cr", "DECIMAL");
            BusinessHelper.createColumn(dtWip, "BalForInt", "DECIMAL");
            BusinessHelper.createColumn(dtWip, "DiffDays", "INTEGER");
            BusinessHelper.createColumn(dtWip, "IntRate", "DECIMAL");
            BusinessHelper.createColumn(dtWip, "IntAmount", "DECIMAL");
            wipDataSet.Tables.Add(dtWip);
            int DiffDays = 0;
            DateTime FDate = DateTime.Parse(intFdate);
            DateTime UptoDate = DateTime.Parse(intUptoDate);
            // A zero opening balance adds no OPBAL row. Otherwise the row runs from intFdate to
            // the first entry's date, or to intUptoDate when there are no entries.
            if (Opbal != 0)
            {
                DataRow drOpeningBalance = dtWip.NewRow();
                drOpeningBalance["FromDt"] = FDate;
                if (accRs != null && accRs.Tables[0].Rows.Count > 0)
                {
                    UptoDate = DateTime.Parse(accRs.Tables[0].Rows[0]["Dt"].ToString());
                }
                drOpeningBalance["ToDt"] = UptoDate;
                drOpeningBalance["BillNo"] = "OPBAL";
                drOpeningBalance["Dr"] = 0;
                drOpeningBalance["Cr"] = 0;
                drOpeningBalance["BalForInt"] = Opbal;
                dtWip.Rows.Add(drOpeningBalance);
            }
            decimal BalForInt = Opbal;
            DataRow prevDR = null;
            foreach (DataRow dr in accRs.Tables[0].Rows)
            {
                if (prevDR != null)
                {
                    // Closes the previous period at this entry's date. The last row's ToDt stays
                    // null until it is filled with intUptoDate below.
                    prevDR["ToDt"] = dr["Dt"];
                }
                DataRow drNew = dtWip.NewRow();
                drNew["FromDt"] = dr["Dt"];
                // For type 0, Dr and Cr are swapped for display and the balance grows by source Dr
                // - Cr. Example: opening 1000 (after the flip), source Dr 0 and Cr 400 give 600.
                // For other types it grows by Cr - Dr.
                if (intCalcType == 0)
                {
                    drNew["Dr"] = dr["Cr"];
                    drNew["Cr"] = dr["Dr"];
                    BalForInt = Opbal + decimal.Parse(dr["Dr"].ToString()) - decimal.Parse(dr["Cr"].ToString());
                }
                else
                {
                    drNew["Dr"] = dr["Dr"];
                    drNew["Cr"] = dr["Cr"];
                    BalForInt = Opbal + decimal.Parse(dr["Cr"].ToString()) - decimal.Parse(dr["Dr"].ToString());
                }
                drNew["BalForInt"] = BalForInt;
                dtWip.Rows.Add(drNew);
                prevDR = drNew;
                Opbal = BalForInt;
            }
            // Rows are taken in FromDt order. BalForInt is reassigned on every row, so after the
            // loop it holds the balance of the last row in that order, which becomes TotBalance.
            DataRow[] totRows = wipDataSet.Tables[0].Select("", "FromDt");
            decimal totIntAmt = 0;
            foreach (DataRow totDr in totRows)
            {
                DataRow drNew = totDr;
                BalForInt = decimal.Parse(drNew["BalForInt"].ToString());
                if (BalForInt > 0)
                {
                    DateTime FromDt = DateTime.Parse(drNew["FromDt"].ToString());
                    if (drNew.IsNull("ToDt"))
                    {
                        UptoDate = DateTime.Parse(intUptoDate);
                        drNew["ToDt"] = UptoDate;
                    }
                    UptoDate = DateTime.Parse(drNew["ToDt"].ToString());
                    DiffDays = Utility.dayDifference(FromDt, UptoDate);
                    // Same-day periods count as one day. For example, 1000 at 18 for 0 days is
                    // charged 1000 * 18 * 1 / 36500 = 0.49.
                    DiffDays = (DiffDays == 0 ? 1 : DiffDays);
                    drNew["DiffDays"] = DiffDays;
                    drNew["IntRate"] = intRate;
                    drNew["IntAmount"] = Math.Round((BalForInt * intRate * DiffDays) / 36500, 2);
                    totIntAmt += decimal.Parse(drNew["IntAmount"].ToString());
                }
            }
            DataTable dtDebt = new DataTable("DbtStatus");
            BusinessHelper.createColumn(dtDebt, "AcParentId", "STRING");
            BusinessHelper.createColumn(dtDebt, "AcmastId", "STRING");
            BusinessHelper.createColumn(dtDebt, "TotBillAmt", "DECIMAL");
            BusinessHelper.createColumn(dtDebt, "TotRcvdAmt", "DECIMAL");
            BusinessHelper.createColumn(dtDebt, "TotBalance", "DECIMAL");
            BusinessHelper.createColumn(dtDebt, "TotIntAmt", "DECIMAL");
            BusinessHelper.createColumn(dtDebt, "TotRcvdIntAmt", "DECIMAL");
            BusinessHelper.createColumn(dtDebt, "TotIntBal", "DECIMAL");
            wipDataSet.Tables.Add(dtDebt);
            DataRow drNew1 = dtDebt.NewRow();
            drNew1["AcParentId"] = acparentid;
            drNew1["AcMastId"] = acmastid;
            // Only TotBalance and TotIntAmt are filled here. The other summary columns stay null,
            // unlike in the bill-wise method.
            drNew1["TotBalance"] = BalForInt;
            drNew1["TotIntAmt"] = totIntAmt;
            dtDebt.Rows.Add(drNew1);
            return wipDataSet;
        }
		#endregion
	}
}
