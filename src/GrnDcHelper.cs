/*
 * Prepares and checks a goods receipt or delivery data set before it is saved. setData fills the
 * GoodsMast header, then rebuilds ItRefDet from the ItRef_F entry rows, creating or resolving a
 * batch reference (ItRefMast) for each item, and finally fills GoodsAdd totals; the order matters
 * because each step reads columns the earlier one wrote. validate runs an edit-lock check, then
 * header, line, VAT and batch checks, logging one error code per failure into ErrorData. State is
 * passed only through the data set tables.
 */
namespace Inventory
{
    using System;
    using System.Data;
    using Common;
    using Inventory;
    using Inventory.DS;
    using BusinessRules;
    using Common.Model;
    using DataAccess;
    using SmUtils;
    using Inventory.Model;
    using Inventory.DAL;
    internal class GrnDcHelper
    {
        public void setData(GrnDcDS grnDcDS, EntryEnum entry, String strLocId, String strPhid)
        {
            DataRow myGoodsMastRow = grnDcDS.Tables["Goodsmast"].Rows[0];
            // The header goes first because every rebuilt ItRefDet row copies its Dt, account,
            // LocId and SecId.
            setdatatoGoodsMast(myGoodsMastRow, entry);
            // The ItRefDet table is rebuilt here from ItRef_F. So TotItem, set in the call below,
            // counts the rebuilt ItRefDet rows.
            setdatatoItRefDet(grnDcDS, myGoodsMastRow, entry, strLocId, strPhid);
            setdatatoGoodsAdd(grnDcDS.Tables["GoodsAdd"], myGoodsMastRow, grnDcDS.Tables["ItRefDet"]);
        }
        private void setdatatoGoodsMast(DataRow myGoodsMastRow, EntryEnum entry)
        {
            Allmast allMastDb = new Allmast();
            // The numbering id depends only on the voucher subtype, so it is recomputed on every
            // save.
            myGoodsMastRow["NoMastId"] = allMastDb.getNOID(myGoodsMastRow["VcTypeSubId"].ToString());
            // Blank account head and subaccount become DBNull here, but a cash account below
            // overwrites both with AcMastId.
            if (myGoodsMastRow["AcHeadId"].ToString() == String.Empty)
            {
                myGoodsMastRow["AcHeadId"] = System.DBNull.Value;
            }
            if (myGoodsMastRow["AcSubId"].ToString() == String.Empty)
            {
                myGoodsMastRow["AcSubId"] = System.DBNull.Value;
            }
            // Numbering mode is looked up only on insert, by numbering id and voucher date; on
            // modify the row keeps its stored noEntryType.
            if (entry == EntryEnum.Insert)
            {
                Nomast noMastDB = new Nomast();
                Number noModel = noMastDB.getNoConfig(myGoodsMastRow["NoMastId"].ToString(), System.DateTime.Parse(myGoodsMastRow["Dt"].ToString()));
                myGoodsMastRow["noEntryType"] = noModel.noEntryType;
            }
            // In mode "1" the bill number is prefix, number and suffix joined after trimming, e.g.
            // "GR" + "15" + "/A" gives "GR15/A".
            if (myGoodsMastRow["noEntryType"].ToString() == "1")
            {
                myGoodsMastRow["BillNo"] = myGoodsMastRow["Pfix"].ToString().Trim() + myGoodsMastRow["VcNo"].ToString().Trim() + myGoodsMastRow["Sfix"].ToString().Trim();
            }
            Account accountDB = new Account();
            if (accountDB.getAcActIdByID(myGoodsMastRow["AcmastId"].ToString()) == "#ACACTCASH")
            {
                myGoodsMastRow["AcHeadId"] = myGoodsMastRow["AcMastId"];
                myGoodsMastRow["AcSubId"] = myGoodsMastRow["AcMastId"];
            }
            Common.Model.Location locModel;
            BusinessRules.Loc locBDB = new BusinessRules.Loc();
            DataAccess.CompanyDB companyDB = new DataAccess.CompanyDB();
            // When the active location is an extension, the header is booked to the parent
            // location and its section instead of what was entered.
            locModel = locBDB.getLocProperties(Settings.companyInfo.ActivePHID);
            if (locModel.isExtention == 1)
            {
                myGoodsMastRow["LocID"] = locModel.extUnderLocID;
                myGoodsMastRow["SecID"] = locModel.locSecID;
            }
        }
        private void setdatatoGoodsAdd(DataTable dtblGoodsAdd, DataRow myGoodsMastRow, DataTable dtbItRefDet)
        {
            // Needs one GoodsAdd row; it mirrors the header's final account columns, so it must
            // run after setdatatoGoodsMast.
            DataRow dtrGoodsAdd = dtblGoodsAdd.Rows[0];
            dtrGoodsAdd["AcMastId"] = myGoodsMastRow["AcmastId"];
            dtrGoodsAdd["AcHeadId"] = myGoodsMastRow["AcHeadId"];
            dtrGoodsAdd["AcSubId"] = myGoodsMastRow["AcSubId"];
            // Count over a column counts rows where ItmastId is not null; a DBNull result is
            // stored as 0.
            Object itemTotal = dtbItRefDet.Compute("Count(ItmastId)", "1=1") ;
            dtrGoodsAdd["TotItem"] = itemTotal == System.DBNull.Value ? 0 : decimal.Parse(itemTotal.ToString());
        }
        private void setdatatoItRefMast(DataTable dtbItRefMast, DataRow myGoodsMastRow)
        {
            foreach (DataRow dtrItRefMast in dtbItRefMast.Rows)
            {
                if (dtrItRefMast.RowState == DataRowState.Deleted)
                {
                    continue;
                }
                dtrItRefMast["Vctypeid"] = myGoodsMastRow["Vctypeid"];
                dtrItRefMast["vcTypeSubId"] = myGoodsMastRow["vcTypeSubId"];
                dtrItRefMast["LocId"] = myGoodsMastRow["LocId"];
                dtrItRefMast["DT"] = myGoodsMastRow["dt"];
            }
        }
        /// <summary>
        /// Clears ItRefDet and adds one new row per non-deleted ItRef_F row, so lines removed from
        /// ItRef_F vanish from ItRefDet and edits are never merged into old rows.
        /// </summary>
        private void setdatatoItRefDet(GrnDcDS grnDcDS, DataRow myGoodsMastRow, EntryEnum entry, String strLocId, String strPhId)
        {
            ItMastItem itMastDB = new ItMastItem();
            ItRef itrefDb = new ItRef();
            InventoryHelper invHelper=new InventoryHelper();
            String trnTypeId = myGoodsMastRow["VcTypeId"].ToString().Trim();
            String itRefMastId;
            int varSno = 0;
            SmUtils.TableHelper.deleteRows(grnDcDS.Tables["ItRefDet"]);
            foreach (DataRow dtrItRef_f in grnDcDS.Tables["ItRef_F"].Rows)
            {
                if (dtrItRef_f.RowState == DataRowState.Deleted)
                {
                    continue;
                }
                // A blank rack is turned into DBNull so that the row-building code below stores
                // the "#N" rack for it.
                if (!dtrItRef_f.IsNull("RackId"))
                {
                    if (dtrItRef_f["RacKId"].ToString() == String.Empty)
                    {
                        dtrItRef_f["RackId"] = System.DBNull.Value;
                    }
                }
                // Serial numbers run 1, 2, 3 over live entry rows only and are handed to FillLink
                // for each line.
                varSno = varSno + 1;
                var newRow = grnDcDS.Tables["ItRefDet"].NewRow();
                newRow["ItRefDetId"] = BusinessHelper.NewPrimaryID("ItRefDet");
                newRow["Dt"] = myGoodsMastRow["Dt"];
                newRow["AcmastId"] = myGoodsMastRow["AcmastId"];
                newRow["AcHeadId"] = myGoodsMastRow["AcHeadId"];
                newRow["AcSubId"] = myGoodsMastRow["ACSubId"];
                newRow["ItMastId"] = dtrItRef_f["ItmastId"];
                newRow["Rate"] = dtrItRef_f["Rate"];
                newRow["RatePer"] = dtrItRef_f["RatePer"];
                // A missing or blank entry quantity is stored as 0 rather than null.
                if (dtrItRef_f.IsNull("EntryQty") || (dtrItRef_f["EntryQty"].ToString() == String.Empty))
                {
                    newRow["Qty"] = 0;
                }
                else
                {
                    newRow["Qty"] = dtrItRef_f["EntryQty"];
                }
                newRow["BasicQty"] = dtrItRef_f["BasicQty"];
                newRow["MQty"] = dtrItRef_f["BasicMQty"];
                newRow["BasicMQty"] = dtrItRef_f["BasicMQty"];
                // When the entered alternate quantity is blank, both it and its basic form become
                // 0, even if BasicTqty has a value.
                if (dtrItRef_f.IsNull("EntryTQty") || (dtrItRef_f["EntryTQty"].ToString() == String.Empty))
                {
                    newRow["Tqty"] = 0;
                    newRow["BasicTQty"] = 0;
                }
                else
                {
                    newRow["Tqty"] = dtrItRef_f["EntryTQty"];
                    newRow["BasicTQty"] = dtrItRef_f["BasicTqty"];
                }
                newRow["RefType"] = 1;
                newRow["LocId"] = myGoodsMastRow["LocId"];
                newRow["SecId"] = myGoodsMastRow["SecId"];
                newRow["RackId"] = dtrItRef_f.IsNull("RacKId") ? "#N" : dtrItRef_f["RackId"];
                newRow["workid"] = "#T";
                newRow["UnitId"] = dtrItRef_f["UnitId"];
                newRow["TradeCode"] = dtrItRef_f["TradeCode"];
                newRow["VcTypeId"] = myGoodsMastRow["VctypeId"];
                newRow["VcTypeSubId"] = myGoodsMastRow["VcTypeSubId"];
                newRow["TunitId"] = dtrItRef_f["TunitId"];
                newRow["TaxRate"] = dtrItRef_f["TaxRate"];
                newRow["IsPh"] = 1;
                newRow["IsAc"] = 0;
                newRow["DisRate"] = dtrItRef_f["DisRate"];
                newRow["Discount"] = dtrItRef_f["Discount"];
                newRow["Tax"] = dtrItRef_f["Tax"];
                newRow["Remark"] = dtrItRef_f["Remark"];
                // A blank stock book defaults to "#G" and the default is also written back to the
                // entry row.
                if ((dtrItRef_f.IsNull("StockBookId")) || (dtrItRef_f["StockBookId"].ToString() == String.Empty))
                {
                    newRow["StockBookId"] = "#G";
                    dtrItRef_f["StockBookId"] = "#G";
                }
                else
                {
                    newRow["StockBookId"] = dtrItRef_f["StockBookId"];
                }
                newRow["ItRef_FID"] = dtrItRef_f["ItRef_FID"];
                newRow["EntryAmount"] = dtrItRef_f["EntryAmount"];

                // Null amounts and quantities are treated as 0 before calcAmount receives
                // quantity, entry amount and basic quantity.
                decimal entryAmount = newRow["EntryAmount"] != null &&
                                      newRow["EntryAmount"] != DBNull.Value
                                          ? decimal.Parse(newRow["EntryAmount"].ToString())
                                          : 0;
                decimal basicQty = newRow["BasicQty"] != null &&
                                   newRow["BasicQty"] != DBNull.Value
                                       ? decimal.Parse(newRow["BasicQty"].ToString())
                                       : 0;

                newRow["Amount"] = invHelper.calcAmount(newRow.IsNull("Qty") ? 0 : decimal.Parse(newRow["Qty"].ToString()), entryAmount, basicQty);

                // Inward types (#11, #19, #126) put the quantity in PhyPurchQty and outward types
                // (#12, #20, #A1375) in PhySalesQty; any other type leaves both columns untouched.
                switch (trnTypeId)
                {
                    case "#11":
                    case "#19":
                    case "#126":
                        newRow["PhyPurchQty"] = newRow["Qty"];
                        newRow["PhySalesQty"] = 0;
                        break;
                    case "#12":
                    case "#20":
                    case "#A1375":
                        newRow["PhySalesQty"] = newRow["Qty"];
                        newRow["PhyPurchQty"] = 0;
                        break;
                }
                // The remaining purchase and sales quantity columns are always zeroed for these
                // lines.
                newRow["PurchQty"] = 0;
                newRow["SalesQty"] = 0;
                newRow["MPurchQty"] = 0;
                newRow["MSalesQty"] = 0;
                newRow["TpurchQty"] = 0;
                newRow["TsalesQty"] = 0;
                // Batch mode 1 keeps the batch chosen on the entry row; mode 2 does the same for
                // outward types but otherwise reuses or creates a batch per item and party; any
                // other mode asks ItRef for the non-batch reference by item, location and ph id.
                switch(itMastDB.getIsBatch(newRow["ItMastId"].ToString()))
                {
                    case 1:
                        {
                        newRow["itRefMastId"] = dtrItRef_f["ItRefMastId"];
                        }
                        break;
                    case 2:
                        if ((trnTypeId == "#12") || (trnTypeId == "#20") || (trnTypeId == "#A1375"))
                        {
                            newRow["itRefMastId"] = dtrItRef_f["ItRefMastId"];
                        }
                        else
                        {
                                // An ItRefMast row added for an earlier line of this bill is found
                                // here, so repeated lines for the same item and party share one
                                // batch.
                                itRefMastId = getBillWiseItRefMastId(grnDcDS.Tables["ItRefMast"], newRow);
                            if (String.IsNullOrEmpty(itRefMastId))
                            {
                                itRefMastId = insertNewItREfMast(grnDcDS.Tables["ItRefMast"], myGoodsMastRow, newRow);
                            }
                            newRow["ItREfMastId"] = itRefMastId;
                        }
                        break;
                    default:
                        itRefMastId = itrefDb.getItrefMastIdforNoBatch(newRow["ItMastId"].ToString(), strLocId, strPhId);
                        newRow["ItREfMastId"] = itRefMastId;
                        break;
                }
                Common.Utility.FillLink(newRow, myGoodsMastRow, "Goodsmastid", myGoodsMastRow["GoodsMastId"].ToString() , varSno);
                grnDcDS.Tables["ItRefDet"].Rows.Add(newRow);
                // The resolved batch id and the header date are copied back so ItRef_F matches the
                // rebuilt line.
                dtrItRef_f.BeginEdit();
                dtrItRef_f["Dt"] = myGoodsMastRow["Dt"];
                dtrItRef_f["ItRefMastId"] = newRow["ItRefMastId"];
                dtrItRef_f.EndEdit();
            }
        }
        /// <summary>
        /// Returns the first in-memory ItRefMast row matching item and account, or an empty string
        /// when none match.
        /// </summary>
        private String getBillWiseItRefMastId(DataTable dtblItRefMast, DataRow myItRefDetRow)
        {
            String strCondition = "ItmastId = '" + myItRefDetRow["ItmastId"].ToString() + "'";
            strCondition = strCondition + " AND acmastId = '" + myItRefDetRow["AcmastId"].ToString() + "'";
            // The subaccount condition is added only when the line has one, so a null subaccount
            // matches rows with any subaccount.
            if (!(myItRefDetRow["AcSubId"] == System.DBNull.Value))
            {
                strCondition = strCondition + " AND AcSubId ='" + myItRefDetRow["AcSubId"] + "'";
            }
            DataRow[] dtrItRefMast = dtblItRefMast.Select(strCondition);
            var val = String.Empty;
            if (dtrItRefMast.Length > 0)
            {
                val = dtrItRefMast[0]["ItREfMastId"].ToString();
            }
            return val;
        }

        /// <summary>
        /// Creates a batch row whose base id equals its own new id, dated and aged from the header,
        /// and returns that id for the line.
        /// </summary>
        private String insertNewItREfMast(DataTable dtblItrefmast,DataRow myGoodsMastRow,DataRow myItRefDetRow)
        {
            DataRow drItrefmast = dtblItrefmast.NewRow();
            var itRefMastId = BusinessHelper.NewPrimaryID("ItRefMast");
            drItrefmast["itRefMastId"] = itRefMastId;
            drItrefmast["GoodsMastId"] = myGoodsMastRow["GoodsMastId"];
            drItrefmast["acmastid"] = myGoodsMastRow["acmastId"];
            drItrefmast["AcHeadId"] = myGoodsMastRow["AcHeadId"];
            drItrefmast["Acsubid"] = myGoodsMastRow["Acsubid"];
            drItrefmast["Itmastid"] = myItRefDetRow["ItmastId"];
            drItrefmast["ItRefBaseId"] = itRefMastId;
            drItrefmast["AgeDt"] = myGoodsMastRow["dt"];
            // Reference type 4 marks batches created here, while ItRefDet lines carry type 1.
            drItrefmast["RefType"] = 4;
            drItrefmast["dT"] = myGoodsMastRow["dT"];
            drItrefmast["VcTypeId"] = myGoodsMastRow["VcTypeId"];
            drItrefmast["VCTypesubId"] = myGoodsMastRow["VcTypeSubId"];
            Common.Utility.FillLink(drItrefmast, myGoodsMastRow, "GoodsMastID", myGoodsMastRow["GoodsMastId"].ToString(), 0);
            dtblItrefmast.Rows.Add(drItrefmast);
            return itRefMastId;
        }

        /// <summary>
        /// The edit-lock check comes first and returns at once, so an expired lock reports only
        /// that error.
        /// </summary>
        public bool validate(GrnDcDS grnDcDS, ErrorData errorData, EntryEnum entry)
        {
            bool bValidate = true;
            if (!BusinessHelper.lockOpened((DateTime)grnDcDS.Tables["goodsmast"].Rows[0]["edt"]))
            {
                BusinessHelper.logerror("EDITEXPIRED", "Allocated Modification Time is over", errorData);
                return false;
            }
            DataRow myGoodsMastRow;
            String trnTypeId;
            myGoodsMastRow = grnDcDS.Tables["GoodsMast"].Rows[0];
            trnTypeId = myGoodsMastRow["VcTypeID"].ToString();
            // The non-short-circuit & keeps every later check running, so all failures are logged
            // in one pass.
            bValidate = bValidate & validateGoodsMast(myGoodsMastRow, errorData,entry);
            bValidate = bValidate & validateItRefDet(grnDcDS.Tables["ItRefDet"], errorData);
            BillSetInv billSetDB =new BillSetInv();
            BillTypeAct billSettingsModel = billSetDB.getBillTypeProperties(myGoodsMastRow["VcTypeSubId"].ToString());
            ItMastItem itmastDb = new ItMastItem();
            int isBatchWise ;
            foreach (DataRow dataRow in grnDcDS.Tables["ItRefDet"].Rows)
            {
                if (dataRow.RowState == DataRowState.Deleted)
                {
                    continue;
                }
                isBatchWise = itmastDb.getIsBatch(dataRow["ItMastId"].ToString());
                // VAT rates are checked only when the bill type asks for it and the voucher type
                // is not #50 or #55.
                if ((trnTypeId != "#50") && (trnTypeId != "#55"))
                {
                    if (billSettingsModel.isValidateVat == 1)
                    {
                        bValidate = bValidate & validateVat(grnDcDS.Tables["GoodsTerm"], dataRow, errorData);
                    }
                }
                // Batch-tracked items (modes 1 and 2) must have a batch reference on every live
                // line.
                if ((isBatchWise == 1) || (isBatchWise == 2))
                {
                    if ((dataRow["ItRefMastId"] == null) || (dataRow["ItRefMastId"] == System.DBNull.Value))
                    {
                        bValidate = bValidate & BusinessHelper.logerror("#CMBATCHBLANK", errorData);
                    }
                }
            }
            return bValidate;
        }
        private bool validateGoodsMast(DataRow myGoodsMastRow,ErrorData errorData, EntryEnum entry)
        {
            BusinessHelper busHelper = new BusinessHelper();
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            bool bValid = true;
            // The voucher date is cleaned before parsing, and each date rule below logs its own
            // code.
            DateTime voucherDate =DateTime.Parse(Common.Utility.CleanDate(myGoodsMastRow["Dt"].ToString()).ToString());
            string locationId = myGoodsMastRow["LocID"].ToString();
            if ((String.IsNullOrEmpty(locationId)) || (myGoodsMastRow["SecId"].ToString() == String.Empty))
            {

                bValid &= BusinessHelper.logerror("#CMBILLMAINVALIDLOCATION", errorData);
            }
            if (!busHelper.validateDateGreaterThanBookBDate(locationId,voucherDate))
            {
                bValid &= BusinessHelper.logerror("#CMVCHDTBOOKFRM", errorData);
            }
            if (!busHelper.validateDateInFinYear(locationId, voucherDate))
            {
                bValid &= BusinessHelper.logerror("#CMVCHDTFINDPERIOD", errorData);
            }
            if (!busHelper.validateFutureDateTransaction(voucherDate.ToString()))
            {
                bValid &= BusinessHelper.logerror("#FUTDTTRANSACTION", errorData);
            }
            if (myGoodsMastRow["NoMastId"].ToString() == String.Empty)
            {
                bValid &= BusinessHelper.logerror("#CMBILLMAINVALIDNOIDBLANK", errorData);
            }
            if (myGoodsMastRow["noEntryType"].ToString() == "1")
            {
                // In numbering mode "1" a missing, blank or zero voucher number fails; the ||
                // order keeps int.Parse from seeing null or blank values.
                if ((myGoodsMastRow["Vcno"] == null) || (myGoodsMastRow["Vcno"] == System.DBNull.Value) || (myGoodsMastRow["Vcno"].ToString() == String.Empty)|| (int.Parse(myGoodsMastRow["Vcno"].ToString()) == 0))
                {
                    bValid &= BusinessHelper.logerror("#CMNOCON2", errorData);
                }
            }   
            return bValid;
        }
        private bool validateItRefDet(DataTable dtbItRefDet, ErrorData errorData)
        {
            bool bValidate = true;
            // Lines with a nonzero quantity need a unit; all offending lines produce a single
            // error.
            DataRow[] dtrItRefDet = dtbItRefDet.Select("Qty <> 0 AND (unitid is null or unitid ='')");
            if (dtrItRefDet.Length > 0)
            {
                bValidate = bValidate & BusinessHelper.logerror("#CMUNITBLANK", errorData);   
            }
            DataSet stockTypesDS;
            string expresn;
            StockBook stockTypesDb = new StockBook();
            stockTypesDS = stockTypesDb.getStockBookByStockBookActId("#ALLACFREESTOCK");
            // Each free-stock book is checked for lines with a nonzero rate; the first hit logs
            // one error and stops the loop.
            foreach(DataRow dtrStockType in stockTypesDS.Tables[0].Rows)
            {
                expresn = "Rate <> 0 AND StockBookId='" + dtrStockType["StockBookId"] + "'";
                dtrItRefDet = dtbItRefDet.Select(expresn);
                if (dtrItRefDet != null && dtrItRefDet.Length > 0)
                {
                    bValidate = bValidate & BusinessHelper.logerror("#CMINVALIDFREESTOCK", errorData);
                    break;
                }
            }
            return bValidate;
        }
        private decimal getTotQtyByEntryRefID(DataTable dtbItRefDet, string entryRefId)
        {
            Object TotalQty = dtbItRefDet.Compute("Sum(Qty)", "EntryRefId ='" + entryRefId + "'");
            return TotalQty == System.DBNull.Value ? 0 : decimal.Parse(TotalQty.ToString());   
        }
        private bool validateVat(DataTable dtbGoodsTerm, DataRow myItRefDetRow, ErrorData errorData)
        {
            bool valid = true;
            // A null or zero tax rate needs no check.
            decimal taxRate = myItRefDetRow["TaxRate"] == System.DBNull.Value ? 0 : decimal.Parse(myItRefDetRow["TaxRate"].ToString());
            if (taxRate != 0)
            {
                // Invariant culture keeps the decimal point as '.', so 12.5 becomes "Percentage =
                // 12.5" on any locale; the rate must match a VAT-rate term row on the bill.
                string strCondition = "TermTypeId='#ALLMAONITEMVATRATE' AND Percentage = " + taxRate.ToString(System.Globalization.CultureInfo.InvariantCulture);
                DataRow[] dtrGoodsTerm = dtbGoodsTerm.Select(strCondition);
                if (dtrGoodsTerm.Length <= 0)  //expresn Not found
                {
                    valid = valid & BusinessHelper.logerror("#CMTAXRATEINVALID", errorData);
                }
            }
            return valid;
        }
        public Boolean validateDelete(GrnDcDS grnDcDS, ErrorData errorData)
        {
            Boolean valid = true;
            return valid;
        }
        private bool validateModify(DataTable itRefDetTbl, string itmastID, string itRefMastId)
        {
            return true;
        }
    }
}
