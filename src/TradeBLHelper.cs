/*
 * Fills derived columns in the tables of a trade bill DataSet and checks them before the bill is
 * saved. The setdataTo methods each work on one table or row: they copy header values from the
 * BillMast row down into item rows, sum item rows up into BillAdd, derive Dr/Cr columns from the
 * voucher type and the sign of each amount, and delete rows whose key or amount is blank.
 * setdataToBillMast may rewrite LocID and SecID, and setdataToItRefDet copies those columns into
 * each item row, so running the master step first carries the rewritten location down.
 * validateItRefDet checks item rows on their own, while tranValidate runs inside the caller's
 * transaction and runs the inventory, physical stock and accounting checks in turn, each only if
 * the ones before it passed.
 */
using System;
using System.Data;
using Common;
using DataAccess;
using BusinessRules;
using SmUtils;

namespace Inventory
{
    class TradeBLHelper
    {
        /// <summary>
        /// Completes the bill header row. NoMastId is resolved from VcTypeSubId, blank account ids
        /// become DBNull, and new entries take noEntryType from the numbering setup for that
        /// NoMastId and date. When the active location is an extension, LocID and SecID are
        /// replaced with that location's values.
        /// </summary>
        public void setdataToBillMast(DataRow myBillmastRow, Common.EntryEnum entry)
        {
            Allmast allmast = new Allmast();
            // NoMastId must be written before the New branch, because that branch reads it back
            // from the row.
            myBillmastRow["NoMastId"] = allmast.getNOID(myBillmastRow["VcTypeSubId"].ToString());
            // DBNull.ToString() is an empty string, so both a null and an empty AcHeadId end up as
            // DBNull. The same holds for AcSubId below.
            if (myBillmastRow["AcHeadId"].ToString() == string.Empty)
                myBillmastRow["AcHeadId"] = DBNull.Value;
            if(myBillmastRow["AcSubId"].ToString()==string.Empty)
                myBillmastRow["AcSubId"]= DBNull.Value;
            if (entry == EntryEnum.New)
            {
                Nomast obnomast = new Nomast();
                Common.Model.Number noAct;
                // Dt goes through its string form into DateTime.Parse, so a null or empty Dt
                // throws FormatException here on a new entry.
                noAct = obnomast.getNoConfig(myBillmastRow["NoMastId"].ToString(), DateTime.Parse(myBillmastRow["Dt"].ToString()));
                myBillmastRow["noEntryType"] = noAct.noEntryType;
            }
            Loc objLoc = new Loc();
            Common.Model.Location location;
            CompanyDB compDB = new CompanyDB();
            // The location comes from Settings.companyInfo.ActivePHID, not from the row. LocID and
            // SecID are overwritten only when isExtention is 1; otherwise the row keeps the values
            // it already had.
            location = objLoc.getLocProperties(Settings.companyInfo.ActivePHID);
            if (location.isExtention == 1)
            {
                myBillmastRow["LocID"] = location.extUnderLocID;
                myBillmastRow["SecID"] = location.locSecID;
            }
        }
        /// <summary>
        /// Sums the item detail rows into the BillAdd totals. Totsmanamt is filled from the ItRef_F
        /// rows only when it has no value of its own.
        /// </summary>
        public void setdataToBillAdd(DataRow myBillAddRow, DataTable dtbItRefDet, DataTable dtbItRef_F)
        {
            object objCount;
            object objTotQty;
            object objTotMQty;
            object objTotTQty;

            // The filter "1=1" matches every row. For three item rows with Qty 2, 3 and 5, TotItem
            // becomes 3 and TotQty becomes 10. Count counts only rows whose ItmastId is not null.
            objCount = dtbItRefDet.Compute("Count(ItmastId)", "1=1");
            objTotQty = dtbItRefDet.Compute("Sum(Qty)", "1=1");
            objTotMQty = dtbItRefDet.Compute("Sum(Mqty)", "1=1");
            objTotTQty = dtbItRefDet.Compute("Sum(Tqty)", "1=1");
            // Sum over no rows yields DBNull, which is stored as 0. Count over no rows already
            // yields 0.
            myBillAddRow["TotItem"] = objCount == DBNull.Value ? 0 : decimal.Parse(objCount.ToString());
            myBillAddRow["TotQty"] = objTotQty == DBNull.Value ? 0 : decimal.Parse(objTotQty.ToString());
            myBillAddRow["TotMQty"] = objTotMQty == DBNull.Value ? 0 : decimal.Parse(objTotMQty.ToString());
            myBillAddRow["TotTQty"] = objTotTQty == DBNull.Value ? 0 : decimal.Parse(objTotTQty.ToString());
            // A Totsmanamt of 7.50 that is already set is kept. Only a null or 0 value is replaced
            // by the sum of SAmount, and a non-numeric value makes decimal.Parse throw.
            if (myBillAddRow.IsNull("Totsmanamt") || decimal.Parse(myBillAddRow["Totsmanamt"].ToString()) == 0)
            {
                object objTotamt;
                objTotamt = dtbItRef_F.Compute("Sum(SAmount)", "1=1");
                myBillAddRow["Totsmanamt"] = objTotamt == DBNull.Value ? 0 : decimal.Parse(objTotamt.ToString());
            }
        }
        /// <summary>
        /// Sets PayCode from the kind of account the row points to: "C" or "B" for the two
        /// recognised account kinds, and "R" for any other. A row with a null AcmastId keeps its
        /// PayCode unchanged.
        /// </summary>
        public void setdataToBillPayMode(DataRow myBillPayModeRow)
        {
            if (!myBillPayModeRow.IsNull("AcmastId"))
            {
                Account acc = new Account();
                string acActId = acc.getAcActIdByID(myBillPayModeRow["AcmastId"].ToString());
                switch (acActId)
                {
                    case "#ACACTCASH":
                        myBillPayModeRow["PayCode"] = "C";
                        break;
                    case "#ACACTBANK":
                        myBillPayModeRow["PayCode"] = "B";
                        break;
                    default:
                        myBillPayModeRow["PayCode"] = "R";
                        break;
                }
            }
        }
        public void setdataToBillGoods(DataRow myBillMastRow, DataTable dtbBillGoods)
        {
            // The selected rows are those whose party differs from the bill's. With a bill
            // AcmastId of A1 and AcSubId of S1, a goods row (A1, S2) is selected and deleted, and
            // (A1, S1) is kept. When the bill's AcSubId is null, only AcmastId is compared.
            string filterExpre = "AcmastId <>'" + myBillMastRow["AcmastId"] + "'";
            if (!myBillMastRow.IsNull("AcSubId"))
            {
                filterExpre = filterExpre + " OR AcSubId <>'" + myBillMastRow["AcSubId"] + "'";
            }
            DataRow[] drRows = dtbBillGoods.Select(filterExpre);
            if (drRows.Length > 0)
            {
                TableHelper.deleteRows(drRows);
            }
        }
        /// <summary>
        /// Copies the header values into every live item row, then sets the purchase and sales
        /// quantity columns, the IsAc/IsPh flags and Dr/Cr by the voucher type. For a voucher type
        /// not listed in the switch, those columns are left as they were.
        /// </summary>
        public void setdataToItRefDet(DataTable dtbItRefDet, DataTable dtblItRefMast, DataTable dtblItRef_F, DataRow myBillMastRow, EntryEnum entry, Inventory.Model.InventoryAct inventoryAct, Inventory.Model.BillTypeAct billTypeAct)
        {         
            string vcTypeId = myBillMastRow["VcTypeID"].ToString();
            #region ItRefDet
            foreach (DataRow myItRefDetRow in dtbItRefDet.Rows)
            {
                // Reading the current values of a deleted row throws
                // DeletedRowInaccessibleException, so deleted rows are skipped here and in the
                // other loops below.
                if (myItRefDetRow.RowState == DataRowState.Deleted)
                    continue;

                
                
                myItRefDetRow["GoodsMastId"] = DBNull.Value;
                myItRefDetRow["dt"] = myBillMastRow["Dt"];
                myItRefDetRow["AcmastId"] = myBillMastRow["AcmastId"];
                if (myBillMastRow.IsNull("AcHeadId"))
                {
                    myItRefDetRow["AcHeadId"] = DBNull.Value;
                }
                else
                {
                    myItRefDetRow["AcHeadId"] = myBillMastRow["AcHeadId"];
                }
                if (myBillMastRow.IsNull("AcSubId"))
                {
                    myItRefDetRow["AcSubId"] = DBNull.Value;
                }
                else
                {
                    myItRefDetRow["AcSubId"] = myBillMastRow["AcSubId"];
                }
                // A missing or empty RatePer defaults to "P".
                if (myItRefDetRow["RatePer"] == null || myItRefDetRow["RatePer"] == DBNull.Value || myItRefDetRow["RatePer"].ToString() == string.Empty) 
                {
                    myItRefDetRow["RatePer"] = "P";
                }
                
                myItRefDetRow["RefType"] = 1;
                myItRefDetRow["LocId"] = myBillMastRow["LocId"];
                myItRefDetRow["SecId"] = myBillMastRow["SecId"];
                myItRefDetRow["workid"] = "#T";
                myItRefDetRow["VcTypeId"] = myBillMastRow["VcTypeId"];
                myItRefDetRow["VcTypeSubId"] = myBillMastRow["VcTypeSubId"];
                
                // Each group of voucher types routes Qty, MQty and TQty into either the purchase
                // or the sales columns and zeroes the other side. DataRow column lookup ignores
                // case, so spellings such as "Tqty" and "TQty" reach the same column.
                switch (vcTypeId)
                {
                    case "#4":
                    case "#28":
                    case "#42":
                    case "#123":
                        myItRefDetRow["PurchQty"] = myItRefDetRow["Qty"];
                        myItRefDetRow["MPurchQty"] = myItRefDetRow["MQty"];
                        myItRefDetRow["TpurchQty"] = myItRefDetRow["Tqty"];
                        myItRefDetRow["SalesQty"] = 0;
                        myItRefDetRow["MSalesQty"] = 0;
                        myItRefDetRow["TsalesQty"] = 0;
                        myItRefDetRow["PhyPurchQty"] = 0;
                        myItRefDetRow["PhySalesQty"] = 0;

                        // Under GRN tracking for a GRN bill type, the row is flagged for accounts
                        // only (IsPh 0) and PhyPurchQty stays 0. Otherwise the physical quantity
                        // equals the purchase quantity.
                        if (inventoryAct.isGrnTrackingSys && billTypeAct.isGRN == 1)
                        {
                            myItRefDetRow["IsAc"] = 1;
                            myItRefDetRow["IsPh"] = 0;
                        }
                        else
                        {
                            myItRefDetRow["PhyPurchQty"] = myItRefDetRow["PurchQty"];
                            myItRefDetRow["IsAc"] = 1;
                            myItRefDetRow["IsPh"] = 1;
                        }
                        
                        myItRefDetRow["Cr"] = 0;
                        // This group posts Cost to Dr; the sales group below posts Cost to Cr.
                        myItRefDetRow["Dr"] = myItRefDetRow["Cost"];

                        break;
                    case "#3":
                    case "#125":
                    case "#124":
                    case "#36":
                        myItRefDetRow["SalesQty"] = myItRefDetRow["Qty"];
                        myItRefDetRow["MSalesQty"] = myItRefDetRow["MQty"];
                        myItRefDetRow["TsalesQty"] = myItRefDetRow["TQty"];
                        myItRefDetRow["PurchQty"] = 0;
                        myItRefDetRow["MPurchQty"] = 0;
                        myItRefDetRow["TpurchQty"] = 0;
                        myItRefDetRow["PhyPurchQty"] = 0;
                        myItRefDetRow["PhySalesQty"] = 0;

                        // Under DC tracking for a DC bill type, IsPh is 0 and PhySalesQty stays 0.
                        // Otherwise the physical quantity mirrors the sales quantity.
                        if (inventoryAct.isDcTrackingSys && billTypeAct.isDC == 1)
                        {
                            myItRefDetRow["IsAc"] = 1;
                            myItRefDetRow["IsPh"] = 0;
                        }
                        else
                        {
                            myItRefDetRow["PhySalesQty"] = myItRefDetRow["SalesQty"];

                            myItRefDetRow["IsAc"] = 1;
                            myItRefDetRow["IsPh"] = 1;
                        }
                        myItRefDetRow["Cr"] = myItRefDetRow["Cost"];
                        myItRefDetRow["Dr"] = 0;
                        break;

                    // The sign of Qty picks the side. For example, Qty -4 with Cost -200 gives
                    // SalesQty 4, PhySalesQty 4, Cr 200 and Dr 0. Qty 4 with Cost 200 gives
                    // PurchQty 4, PhyPurchQty 4 and Dr 200. A null Qty makes decimal.Parse throw.
                    case "#120":
                        myItRefDetRow["IsAc"] = 1;
                        myItRefDetRow["IsPh"] = 1;
                        if (decimal.Parse(myItRefDetRow["Qty"].ToString()) > 0)
                        {
                            myItRefDetRow["PurchQty"] = myItRefDetRow["Qty"];
                            myItRefDetRow["SalesQty"] = 0;
                            myItRefDetRow["PhyPurchQty"] = myItRefDetRow["Qty"];
                            myItRefDetRow["PhySalesQty"] = 0;
                            myItRefDetRow["Cr"] = 0;
                            myItRefDetRow["Dr"] = myItRefDetRow["Cost"];
                        }
                        else
                        {
                            myItRefDetRow["PurchQty"] = 0;
                            myItRefDetRow["SalesQty"] = Math.Abs(decimal.Parse(myItRefDetRow["Qty"].ToString()));
                            myItRefDetRow["PhyPurchQty"] = 0;
                            myItRefDetRow["PhySalesQty"] = myItRefDetRow["SalesQty"];
                            myItRefDetRow["Cr"] = Math.Abs(decimal.Parse(myItRefDetRow["Cost"].ToString()));
                            myItRefDetRow["Dr"] = 0;
                        }
                        break;
                    // Fills both the purchase and sales quantities from the same Qty, with only
                    // the purchase side counted physically. Dr and Cr are not set in this case.
                    case "#61":
                        myItRefDetRow["PurchQty"] = myItRefDetRow["Qty"];
                        myItRefDetRow["MPurchQty"] = myItRefDetRow["MQty"];
                        myItRefDetRow["TpurchQty"] = myItRefDetRow["Tqty"];
                        myItRefDetRow["SalesQty"] = myItRefDetRow["Qty"];
                        myItRefDetRow["MSalesQty"] = myItRefDetRow["Mqty"];
                        myItRefDetRow["TsalesQty"] = myItRefDetRow["TQty"];

                        myItRefDetRow["PhyPurchQty"] = myItRefDetRow["Qty"];
                        myItRefDetRow["PhySalesQty"] = 0;
                        myItRefDetRow["IsAc"] = 1;
                        myItRefDetRow["IsPh"] = 1;
                        break;

                    // Fills the sales side only and zeroes both physical quantities. IsPh, Dr and
                    // Cr are not set in this case.
                    case "#62":
                        myItRefDetRow["PurchQty"] = 0;
                        myItRefDetRow["MPurchQty"] = 0;
                        myItRefDetRow["TpurchQty"] = 0;
                        myItRefDetRow["SalesQty"] = myItRefDetRow["Qty"];
                        myItRefDetRow["MSalesQty"] = myItRefDetRow["MQty"];
                        myItRefDetRow["TsalesQty"] = myItRefDetRow["Tqty"];

                        myItRefDetRow["PhyPurchQty"] = 0;
                        myItRefDetRow["PhySalesQty"] = 0;
                        myItRefDetRow["IsAc"] = 1;
                        break;

                    // Fills both sides from Qty and posts Cost to both Dr and Cr. The physical
                    // quantities are filled only when DC tracking does not apply.
                    case "#35":
                        myItRefDetRow["PurchQty"] = myItRefDetRow["Qty"];
                        myItRefDetRow["SalesQty"] = myItRefDetRow["Qty"];

                        myItRefDetRow["MPurchQty"] = myItRefDetRow["MQty"];
                        myItRefDetRow["MSalesQty"] = myItRefDetRow["MQty"];

                        myItRefDetRow["TpurchQty"] = myItRefDetRow["Tqty"];
                        myItRefDetRow["TsalesQty"] = myItRefDetRow["TQty"];
                        
                        myItRefDetRow["PhyPurchQty"] = 0;
                        myItRefDetRow["PhySalesQty"] = 0;

                        if (inventoryAct.isDcTrackingSys && billTypeAct.isDC == 1)
                        {
                            myItRefDetRow["IsAc"] = 1;
                            myItRefDetRow["IsPh"] = 0;
                        }
                        else
                        {
                            myItRefDetRow["PhyPurchQty"] = myItRefDetRow["PurchQty"];
                            myItRefDetRow["PhySalesQty"] = myItRefDetRow["SalesQty"];
                            myItRefDetRow["IsAc"] = 1;
                            myItRefDetRow["IsPh"] = 1;
                        }

                        myItRefDetRow["Cr"] = myItRefDetRow["Cost"];
                        myItRefDetRow["Dr"] = myItRefDetRow["Cost"];
                        break;
                }
            }
            #endregion
        }
        /// <summary>
        /// Turns each bill term amount into a Dr/Cr pair, choosing the side by the voucher type's
        /// direction from getINorOut. It first drops term rows whose amount is null or zero.
        /// </summary>
        public void setdataToItRefTerm(DataTable itRefTerm, DataTable itRefDet, DataTable billTerm, DataRow myBillMastRow, EntryEnum entry)
        {
            #region ItRefTerm
            ItRef itRef = new ItRef();
            // Rows are deleted before the loop, and the loop skips deleted rows, so zero-amount
            // terms never get Dr/Cr values.
            DataRow[] Srows = itRefTerm.Select("AMOUNT IS NULL OR AMOUNT =0");
            if (Srows.Length > 0)
            {
                TableHelper.deleteRows(Srows);
            }
            string dbCrINorOUT = getINorOut(myBillMastRow["VcTypeId"].ToString());
            decimal Inamt = 0;
            decimal Outamt = 0;
            foreach (DataRow drItRefTerm in itRefTerm.Rows)
            {
                if (drItRefTerm.RowState == DataRowState.Deleted)
                    continue;
                // Dr and Cr are reset on every row so that a value from an earlier run does not
                // survive.
                drItRefTerm["Dr"] = 0;
                drItRefTerm["Cr"] = 0;
                //debit or rcr check
                switch (dbCrINorOUT)
                {
                    // An "I" voucher puts the amount on the debit side. For an amount of 150, Dr
                    // becomes 150 and Cr becomes 0. A negative amount goes through Utility.swapIT
                    // with the pair instead.
                    case "I":
                        Inamt = decimal.Parse(drItRefTerm["Amount"].ToString());
                        Outamt = 0;
                        if (Inamt < 0)
                            Utility.swapIT(ref Inamt, ref Outamt);
                        break;
                    case "O":
                        Inamt = 0;
                        Outamt = decimal.Parse(drItRefTerm["Amount"].ToString());
                        if (Outamt < 0)
                        {
                            Utility.swapIT(ref Outamt, ref Inamt);
                        }
                        break;
                }


                // Both sides are stored as non-negative values, so the sign lives only in which
                // column holds the amount.
                Inamt = Math.Abs(Inamt);
                Outamt = Math.Abs(Outamt);

                // decimal Math.Round uses banker's rounding by default: 150.456 becomes 150.46,
                // and 12.345 becomes 12.34.
                Inamt = Math.Round(Inamt, 2);
                Outamt = Math.Round(Outamt, 2);
                drItRefTerm["Dr"] = Inamt;
                drItRefTerm["Cr"] = Outamt;
                
                
                // An empty VatClassid becomes DBNull, the same rule setDataToBIllTerm applies to
                // bill terms.
                if (drItRefTerm.IsNull("VatClassid") || drItRefTerm["VatClassId"].ToString() == string.Empty || drItRefTerm["VatClassId"].ToString() == "")
                    drItRefTerm["VatClassid"] = DBNull.Value;

               

            }
            #endregion
        }
        /// <summary>
        /// Rebuilds the SManTr rows: one row per LocID/SecID pair, holding the Scr and SDr totals
        /// of the item rows whose R and T are null or 0.
        /// </summary>
        public void setdataToSManTR(DataTable dtbSManTr, DataTable dtbItRefDet, DataRow myBillMastRow)
        {
            // Every existing row is removed first, so running this twice does not duplicate the
            // totals.
            TableHelper.deleteRows(dtbSManTr);
           
            DataSetHelper dsHelper=new DataSetHelper();
            // The grouped table names its sum columns with a "sumof" prefix, which the lookups
            // below rely on; column name lookup ignores case.
            DataTable dtbSMan=dsHelper.SelectGroupByInto("SecWiseSMan", dtbItRefDet, "LocID,SecID,sum(Scr)  ,sum(SDr) ", "(R IS NULL OR R = 0) and (T IS NULL OR T = 0) ", "LocId,SecID");
            foreach (DataRow dritrefdet in dtbSMan.Rows)
            {
                DataRow drSmanTr=dtbSManTr.NewRow();
                // Each group row gets a new primary id and is linked to the bill through its
                // BillmastId.
                drSmanTr["SmanTRID"] = BusinessHelper.NewPrimaryID("SmanTr");
                drSmanTr["LocId"] = dritrefdet["LocId"];
                drSmanTr["SecId"] = dritrefdet["SecId"];
                drSmanTr["Dt"] = myBillMastRow["Dt"];
                drSmanTr["SDR"] = dritrefdet["sumofSDR"];
                drSmanTr["SCR"] = dritrefdet["SumofSCR"];
                Utility.FillLink(drSmanTr, myBillMastRow, "BillmastId", myBillMastRow["BillmastId"].ToString(), 1);
                dtbSManTr.Rows.Add(drSmanTr);
            }
            
        }
        /// <summary>
        /// Removes account reference rows that have no account. It then stamps the remaining rows
        /// with the bill date, and the master rows also with the party bill date and number from
        /// BillAdd.
        /// </summary>
        public void setDataToAcRefMastAndDet(DataTable dtblAcRefMast, DataTable dtblAcRefDet, DataRow myBillMastRow, DataRow myBillAddRow)
        {
           
            // A row whose AcmastId is either null or empty is deleted, in both the master and
            // detail tables.
            DataRow[] dr = dtblAcRefMast.Select("AcmastId IS NULL OR AcmastId =''");
            if (dr.Length > 0) { TableHelper.deleteRows(dr); }
            dr = dtblAcRefDet.Select("AcmastId IS NULL OR AcmastId =''");
            if (dr.Length > 0) { TableHelper.deleteRows(dr); }
            
            
            foreach (DataRow drmast in dtblAcRefMast.Rows)
            {
                if (drmast.RowState == DataRowState.Deleted)
                    continue;

                // A null RefType makes int.Parse throw. RefType 3 rows keep their own BillDt.
                if (int.Parse(drmast["RefType"].ToString()) != 3)//not for opening stock
                {
                    drmast["BillDt"] = myBillMastRow["Dt"];
                }
                // The party date and number are copied onto every live master row, whatever its
                // RefType.
                drmast["partybilldt"] = myBillAddRow["PartyDt"];
                drmast["partybillno"] = myBillAddRow["PartyBillNo"];
                
            }
            foreach (DataRow drDet in dtblAcRefDet.Rows)
            {
                if (drDet.RowState == DataRowState.Deleted)
                    continue;
                drDet["Dt"] = myBillMastRow["Dt"];
            }
            
        }
        /// <summary>
        /// Returns the direction of a voucher type: "I" only for #4, #123, #41 and #42, and "O" for
        /// every other type, including those listed explicitly.
        /// </summary>
        public static string getINorOut(string vcTypeID)
        {
            switch (vcTypeID)
            {
                case "#17":
                case "#125":
                    return "O";
                case "#4":
                case "#123":
                case "#41":
                case "#42":
                    return "I";
                default:
                    return "O";
            }
        }
        /// <summary>
        /// Turns an empty VatClassid on each live bill term into DBNull.
        /// </summary>
        public void setDataToBIllTerm(DataTable dtbBillTerm)
        {
            foreach (DataRow drbillterm in dtbBillTerm.Rows)
            {
                if (drbillterm.RowState == DataRowState.Deleted)
                    continue;
                if (drbillterm.IsNull("VatClassid") || drbillterm["VatClassId"].ToString() == string.Empty || drbillterm["VatClassId"].ToString() == "")
                    drbillterm["VatClassid"] = DBNull.Value;            
            }
        }
        /// <summary>
        /// Checks the item rows in order: no blank unit, no rated item in a free stock book, and
        /// every row has a batch reference. When GRN or DC tracking applies, it then checks that
        /// each row's quantity matches its tracking rows. Each failure is logged into errorData and
        /// folded into the result.
        /// </summary>
        public bool validateItRefDet(DataSet tradeINOUTDS, ErrorData errorData, EntryEnum entry, Inventory.Model.InventoryAct inventoryAct)
        {

            bool boolval = true;
            DataRow[] drs;
            DataTable dtbItRefDet = tradeINOUTDS.Tables["ItRefDet"];

            ItMastItem itMastItem = new ItMastItem();
            string ItemIdNotRefGRn = string.Empty;

            // The filter matches rows whose unitid is null or empty.
            drs = dtbItRefDet.Select("unitid is null or unitid =''");
            if (drs.Length > 0)
            {
                boolval &= BusinessHelper.logerror(string.Empty, "Some items Unit is found Blank,Mention proper Unit", errorData);
            }

            StockBook stockBook = new StockBook();

            // A nonzero Rate is an error only in the stock books that this lookup returns.
            DataSet dsStockBook = stockBook.getStockBookByStockBookActId("#ALLACFREESTOCK");
            for (int i = 0; i < dsStockBook.Tables[0].Rows.Count; i++)
            {
                drs = dtbItRefDet.Select("Rate <> 0 AND StockBookId = '" + dsStockBook.Tables[0].Rows[i]["StockBookId"] + "'");

                if (drs.Length > 0)
                {
                    for (int idr = 0; idr < drs.Length; idr++)
                    {
                        if (drs[idr].RowState == DataRowState.Deleted)
                            continue;
                        // The item names are built into one comma-separated list for the message.
                        // The same string variable also collects the names for the batch check
                        // below.
                        ItemIdNotRefGRn = ItemIdNotRefGRn + "," + itMastItem.getItemName(drs[idr]["ItmastId"].ToString());
                    }
                    boolval &= BusinessHelper.logerror(string.Empty, "These Items : " + ItemIdNotRefGRn + " Have found invalid stockbookid(Free),Verify", errorData);
                    // Only the first stock book with offending rows is reported, and the loop
                    // stops there.
                    break;
                }
            }
            // The batch check runs only while boolval is still true after the earlier checks.
            if (boolval)
            {
                drs = dtbItRefDet.Select("Itrefmastid is null or Itrefmastid =''");
                if (drs.Length > 0)
                {
                    for (int idr = 0; idr < drs.Length; idr++)
                    {
                        DataRow drGrnTrackDet = drs[idr];
                        if (drGrnTrackDet.RowState == DataRowState.Deleted)
                            continue;
                        ItemIdNotRefGRn = ItemIdNotRefGRn + "." + itMastItem.getItemName(drGrnTrackDet["ItmastId"].ToString());
                    }
                   boolval &= BusinessHelper.logerror(string.Empty, "These Items : " + ItemIdNotRefGRn + " Have found Invalid Batch(ItrefmastId) Ref.Verify", errorData);
                }

            }
           
            
            
            if (boolval)
            {
                // The voucher type and bill type properties come from the first BillMast row,
                // which must exist.
                string vcTypeId = tradeINOUTDS.Tables["Billmast"].Rows[0]["VcTypeID"].ToString();

                BillSetInv billSetInv = new BillSetInv();
                Inventory.Model.BillTypeAct billTypeAct = billSetInv.getBillTypeProperties(tradeINOUTDS.Tables["Billmast"].Rows[0]["VcTypeSubId"].ToString());

                foreach (DataRow myItRefDetRow in tradeINOUTDS.Tables["ItRefDet"].Rows)
                {
                    if (myItRefDetRow.RowState == DataRowState.Deleted)
                        continue;
                    // Rows with R equal to "5" skip the tracking checks.
                    if (myItRefDetRow["R"].ToString() == "5")//Accounting Item Only
                        continue;
                    // Once any row fails, the remaining rows are not checked.
                    if (boolval)
                    {
                        // GRN tracking takes priority; the DC check runs only when GRN does not
                        // apply. A continue inside the switch moves on to the next row, so the
                        // listed voucher types are exempt.
                        if (inventoryAct.isGrnTrackingSys && billTypeAct.isGRN == 1)
                        {
                            switch (vcTypeId)
                            {
                                case "#28":
                                case "#120":
                                case "#22":
                                    continue;
                            }
                            //check grntrackdet refs exists and qty tallies
                            boolval &= validateGrnTrackDetQty(tradeINOUTDS.Tables["GrnTrackDet"], myItRefDetRow, tradeINOUTDS.Tables["Billmast"].Rows[0], errorData);

                        }
                        else if (inventoryAct.isDcTrackingSys && billTypeAct.isDC == 1)
                        {
                            switch (vcTypeId)
                            {
                                case "#22":
                                    continue;

                            }
                            //check dctrackdet refs exists and qty tallies
                            boolval &= validateDCTrackDetQty(tradeINOUTDS.Tables["DCTrackDet"], myItRefDetRow, tradeINOUTDS.Tables["Billmast"].Rows[0], errorData);
                        }
                    }
                }
            }

            // The result is true only if every check that ran passed.
            return boolval;


        }
        /// <summary>
        /// Checks in two steps that an item row's quantity is matched by GRN tracking rows. The
        /// first step compares against the sum over the same ItRef_FID and item; the second, run
        /// only if the first passes, narrows the sum to the same ItRefMastId.
        /// </summary>
        private bool validateGrnTrackDetQty(DataTable dtbGrnTrackDet, DataRow myItRefDetRow, DataRow myBillMastRow, ErrorData errorData)
        {
            bool boolval = true;

            string filterExpre = "ItRef_FID ='" + myItRefDetRow["ItRef_FID"] + "'";
            filterExpre = filterExpre + " AND ItmastId='" + myItRefDetRow["ItmastId"] + "'";
            // A null Qty counts as 0, and missing tracking rows sum to DBNull, which also counts
            // as 0.
            decimal qty = (myItRefDetRow["Qty"] == DBNull.Value) ? 0 : decimal.Parse(myItRefDetRow["Qty"].ToString());
            object objGrnTrackQty = dtbGrnTrackDet.Compute("Sum(Qty)", filterExpre);
            decimal grntrackdetqty = (objGrnTrackQty == DBNull.Value) ? 0 : decimal.Parse(objGrnTrackQty.ToString());
            ItMastItem itMastItem = new ItMastItem();
            // Only magnitudes are compared. A row with Qty -5 passes against tracking rows that
            // sum to 5.
            if (Math.Abs(qty) != Math.Abs(grntrackdetqty))
            {
                boolval &= BusinessHelper.logerror(string.Empty, "Item : " + itMastItem.getItemName(myItRefDetRow["ItmastId"].ToString()) + " does not have  Proper GRN Ref. Verify", errorData);
            }

            if (boolval)
            {
                // Splitting the check this way gives a separate message for a wrong batch than for
                // a wrong GRN reference.
                filterExpre = "ItRef_FId ='" + myItRefDetRow["ItRef_FId"] + "' AND ItRefMastId ='" + myItRefDetRow["ItRefMastId"] + "' AND ItmastId ='" + myItRefDetRow["ItmastId"] + "'";
                objGrnTrackQty = dtbGrnTrackDet.Compute("Sum(Qty)", filterExpre);
                grntrackdetqty = (objGrnTrackQty == DBNull.Value) ? 0 : decimal.Parse(objGrnTrackQty.ToString());
                if (Math.Abs(qty) != Math.Abs(grntrackdetqty))
                {
                    boolval &= BusinessHelper.logerror(string.Empty, "Item : " + itMastItem.getItemName(myItRefDetRow["ItmastId"].ToString()) + " does not have  Proper Batch Ref. Verify", errorData);
                }
            }

            return boolval;
        }
        /// <summary>
        /// The same two-step quantity check as validateGrnTrackDetQty, run against DC tracking
        /// rows, with DC wording in the first message.
        /// </summary>
        private bool validateDCTrackDetQty(DataTable dtbDCTrackDet, DataRow myItRefDetRow, DataRow myBillMastRow, ErrorData errorData)
        {
            bool boolval = true;

            string filterExpre = "ItRef_FID ='" + myItRefDetRow["ItRef_FID"] + "'";
            filterExpre = filterExpre + " AND ItmastId='" + myItRefDetRow["ItmastId"] + "'";
            decimal qty = (myItRefDetRow["Qty"] == DBNull.Value) ? 0 : decimal.Parse(myItRefDetRow["Qty"].ToString());
            object objGrnTrackQty = dtbDCTrackDet.Compute("Sum(Qty)", filterExpre);
            decimal grntrackdetqty = (objGrnTrackQty == DBNull.Value) ? 0 : decimal.Parse(objGrnTrackQty.ToString());
            ItMastItem itMastItem = new ItMastItem();
            if (Math.Abs(qty) != Math.Abs(grntrackdetqty))
            {
                boolval &= BusinessHelper.logerror(string.Empty, "Item : " + itMastItem.getItemName(myItRefDetRow["ItmastId"].ToString()) + " does not have  Proper DC Ref. Verify", errorData);
            }

            if (boolval)
            {
                filterExpre = "ItRef_FId ='" + myItRefDetRow["ItRef_FId"] + "' AND ItRefMastId ='" + myItRefDetRow["ItRefMastId"] + "' AND ItmastId ='" + myItRefDetRow["ItmastId"] + "'";
                objGrnTrackQty = dtbDCTrackDet.Compute("Sum(Qty)", filterExpre);
                grntrackdetqty = (objGrnTrackQty == DBNull.Value) ? 0 : decimal.Parse(objGrnTrackQty.ToString());
                if (Math.Abs(qty) != Math.Abs(grntrackdetqty))
                {
                    boolval &= BusinessHelper.logerror(string.Empty, "Item : " + itMastItem.getItemName(myItRefDetRow["ItmastId"].ToString()) + " does not have  Proper Batch Ref. Verify", errorData);
                }
            }
            return boolval;
        }
        /// <summary>
        /// Runs the checks that need the open transaction. It locks the item rows named in
        /// lockItMastIDString, then runs the inventory, physical stock and accounting checks, each
        /// only if the ones before it passed.
        /// </summary>
        public virtual bool tranValidate(DataSet tradeINOUTDS, ErrorData errorData, EntryEnum entry, IDbTransaction tran, DataBase dataBase, string lockItMastIDString,string lockAcmastIDString,Inventory.Model.BillTypeAct billtypeAct, bool isRackWiseValidate, int isOnLine, string yrStartDt, string yrEndDt)
        {
            bool boolval = true;
            // Voucher type #36 returns true before any lock is taken or check is run.
            if (tradeINOUTDS.Tables["Billmast"].Rows[0]["VcTypeID"].ToString() == "#36")
                return boolval;

            // The item lock is taken before the stock checks, so the stock they read is read under
            // the caller's transaction.
            TranDB.lockItMast(dataBase, tran, lockItMastIDString);
            boolval = inventoryTranValidate(tradeINOUTDS, errorData, entry, tran, dataBase,billtypeAct);
            if (boolval)
            {
                InventoryHelper inventoryHelper = new InventoryHelper();
                boolval = inventoryHelper.physicalStockValidate(tradeINOUTDS, errorData, tran, dataBase, entry, tradeINOUTDS.Tables["BillMast"].Rows[0]["LocId"].ToString(),isRackWiseValidate);
            }
            if (boolval)
            {
                boolval = accountingTranValidate(tradeINOUTDS, tran, dataBase, errorData, lockAcmastIDString, entry, isOnLine, yrStartDt, yrEndDt);
            }
            return boolval;
        }
        /// <summary>
        /// Runs GRN or DC tracking validation, depending on the voucher type and the bill type's
        /// flags. The listed voucher types return true without any check.
        /// </summary>
        private bool inventoryTranValidate(DataSet tradeINOUTDS, ErrorData errorData, EntryEnum entry, IDbTransaction tran, DataBase dataBase, Inventory.Model.BillTypeAct billTypeAct)
        {
            bool boolval = true;
            DataRow billMastRow = tradeINOUTDS.Tables["BillMast"].Rows[0];
            // Despite the variable's name, this holds the VcTypeID value.
            string vcTypeSubId = billMastRow["VcTypeID"].ToString();

            switch (vcTypeSubId)
            {
                case "#123":
                case "#124":
                case "#54":
                case "#22":
                    return boolval;
            }
            InventoryHelper inventoryHelper = new InventoryHelper();
            Inventory.Model.InventoryAct inventoryAct = new Inventory.Model.InventoryAct();
            // The InventoryAct used here is built from the voucher type, not passed in by the
            // caller.
            inventoryHelper.setInventoryAct(inventoryAct, vcTypeSubId);
            // GRN tracking wins when both kinds of tracking could apply.
            if (inventoryAct.isGrnTrackingSys && billTypeAct.isGRN == 1)
            {
                GrnTrack grnTrack = new GrnTrack();
                boolval &= grnTrack.grnTrackValidations(tradeINOUTDS, errorData, entry);
            }
            else if (inventoryAct.isDcTrackingSys && (billTypeAct.isDC == 1 || vcTypeSubId == "#61" || vcTypeSubId == "#62") )
            {
                // Reached for a DC bill type, or for voucher types #61 and #62 whatever the bill
                // type's isDC flag is.
                DcTrack dcTrack = new DcTrack();
                boolval &= dcTrack.dcTrackValidations(tradeINOUTDS, errorData, entry);
            }
            return boolval;
        }
        /// <summary>
        /// Runs the deposit validations only when the DataSet has a VoDepoDet table and isOnline is
        /// 1. In every other case the result is true.
        /// </summary>
        private bool accountingTranValidate(DataSet tradeINOUTDS, IDbTransaction tran, DataBase dataBase, ErrorData errorData,string lockAcmastIdString, EntryEnum entry, int isOnline, string yrStartDt, string yrEndDt)
        {
            bool boolval = true;
            if (tradeINOUTDS.Tables.Contains("VoDepoDet"))
            {
                if (isOnline == 1)
                {
                    int isTranSkip = tradeINOUTDS.Tables["Billmast"].Rows[0]["IsTranSkip"] == DBNull.Value ? 0 : int.Parse(tradeINOUTDS.Tables["Billmast"].Rows[0]["IsTranSkip"].ToString());
                    // A new entry marked with IsTranSkip 1 passes without locking or validating; a
                    // null IsTranSkip counts as 0.
                    if((entry==EntryEnum.New) && (isTranSkip==1))
                    {
                        boolval = true;
                    }
                    else
                    {
                        // Account rows are locked within the transaction before the validation
                        // reads them.
                        TranDB.lockAcmast(dataBase, tran, lockAcmastIdString);

                        object[] parms = { tradeINOUTDS, tran, dataBase, errorData, entry,yrStartDt,yrEndDt };
                        // The validation is invoked by class and method name from the startup
                        // path. The parameters are handed over in the order the array lists them.
                        boolval &= BusinessHelper.invokeAnyValidateMethod(SmUtils.Utils.getStartupPath(), "Mid.VoucherMid", "depositInvTranValidations", parms);
                    }
                }
            }
            return boolval;
        }
    }
}
