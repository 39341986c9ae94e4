/*
 * Saves, deletes and looks up inventory bill-type setups held in a BillSetInvDS dataset. Insert
 * and update first reshape the dataset in setData, which copies fields from the parent master row,
 * fills a tax rate, turns blank keys into DBNull and drops incomplete child rows. They then run
 * validate and post through BillSetInvDB only if validation still returns true. Delete skips that
 * reshaping: it flags the AllMast rows and posts with EntryEnum.Delete. The other public methods
 * create a fresh BillSetInvDB per call and forward to it; getBillTypeProperties flattens one
 * bill-type row into a BillTypeAct, and getTradeConfig retries with broader filters.
 */
using System;
using System.Data;
using System.Windows.Forms;
using DataAccess;
using Inventory.DS;
using Inventory.DAL;
using BusinessRules;
using SmUtils;
using Common;
using Inventory.Model;
using Common.Model;
using System.Collections.Generic;

namespace Inventory
{
    /// <summary>
    /// Holds no fields, so every method builds its own data-access objects and instances carry no
    /// state between calls.
    /// </summary>
    public class BillSetInv
    {
        /// <summary>
        /// setData must run before validate so validation sees the defaulted and pruned tables.
        /// AllMast and BillTypeSet must each hold a row, and the parent lookup must return one,
        /// because setData reads Rows[0] directly.
        /// </summary>
        public bool insert(BillSetInvDS billSetInvDS, ErrorData errorData)
        {
            setData(billSetInvDS, EntryEnum.New);
            bool isOK = validate(billSetInvDS, errorData, EntryEnum.New);
            if (isOK)
            {
                BillSetInvDB billSetInvDB = new BillSetInvDB();
                // The post result replaces the validation result, so true means both validation
                // and the database write succeeded.
                isOK = billSetInvDB.post(billSetInvDS, EntryEnum.New);
            }
            return isOK;
        }


        /// <summary>
        /// Same flow as insert, with EntryEnum.Edit passed to both validate and post.
        /// </summary>
        public bool update(BillSetInvDS billSetInvDS, ErrorData errorData)
        {
            setData(billSetInvDS, EntryEnum.Edit);
            bool isOK = validate(billSetInvDS, errorData, EntryEnum.Edit);
            if (isOK)
            {
                BillSetInvDB billSetInvDB = new BillSetInvDB();
                isOK = billSetInvDB.post(billSetInvDS, EntryEnum.Edit);
            }
            return isOK;
        }


        /// <summary>
        /// Unlike insert and update, no setData runs here, and any exception from flag filling or
        /// posting is caught and reported only as false.
        /// </summary>
        public bool delete(BillSetInvDS billSetInvDS, ErrorData errorData) //delete flag made 1
        {
            bool isOK = validateDelete(billSetInvDS, errorData);
            if (isOK)
            {
                try
                {
                    // The flag is filled on AllMast, keyed by AllMastId, before posting, so the
                    // Delete post carries the flagged rows.
                    BusinessHelper.FillDeleteFlag(billSetInvDS, "AllMast", "AllMastId");
                    BillSetInvDB billSetInvDB = new BillSetInvDB();
                    isOK = billSetInvDB.post(billSetInvDS, EntryEnum.Delete);
                }
                catch
                {
                    isOK = false;
                }
            }

            return isOK;
        }


        /// <summary>
        /// Posts the dataset through the general DataBase class without setData or validate. Any
        /// exception becomes false, so the caller gets no error detail.
        /// </summary>
        public bool postAnyWay(BillSetInvDS billSetInvDS, EntryEnum entry)
        {
            try
            {
                DataBase db = new DataBase();
                db.postanyway(billSetInvDS, entry);
                return true;
            }
            catch
            {
                return false;
            }
        }


        /// <summary>
        /// Changes the dataset in place and uses only the first AllMast row and the first
        /// BillTypeSet row. Child tables are pruned with TableHelper.deleteRows and their blank
        /// text keys are normalised to DBNull.
        /// </summary>
        private void setData(BillSetInvDS billSetInvDS, EntryEnum entry)
        {
            DataRow AllMastRow = billSetInvDS.Tables["AllMast"].Rows[0];
            // Every row saved through this class gets Type 2, whatever the caller set.
            AllMastRow["Type"] = 2;
            Allmast allmast = new Allmast();
            // The four fields below are copied from the parent's first row, so a bill type always
            // inherits its parent's super id, entity, act id and group code. AllParentId must
            // point to an existing master.
            DataSet dsparent = allmast.getByID(AllMastRow["AllParentId"].ToString());
            AllMastRow["AllSuperId"] = dsparent.Tables[0].Rows[0]["AllSuperId"];
            AllMastRow["EntityId"] = dsparent.Tables[0].Rows[0]["EntityId"];
            AllMastRow["AllActId"] = dsparent.Tables[0].Rows[0]["AllActId"];
            AllMastRow["AllGrpCode"] = dsparent.Tables[0].Rows[0]["AllGrpCode"];

            DataRow BillTypeSetRow = billSetInvDS.Tables["BillTypeSet"].Rows[0];
            // IsNull is checked first because a DBNull value would reach int.Parse as an empty
            // string and throw. Only type 2 refills FillTaxRate; for example, TaxRateType 2 with
            // VatClassId V1 stores the rate getTaxRate returns for V1, while any other type leaves
            // FillTaxRate unchanged.
            if (!(BillTypeSetRow.IsNull("TaxRateType")) && int.Parse(BillTypeSetRow["TaxRateType"].ToString()) == 2)
            { //gets tax rate of given vat class
                TaxClass taxClass = new TaxClass();
                BillTypeSetRow["FillTaxRate"] = taxClass.getTaxRate(BillTypeSetRow["VatClassId"].ToString());
            }

            foreach (DataRow tradeConfigRow in billSetInvDS.Tables["TradeConfig"].Rows)
            {
                // Deleted rows are skipped because reading their current values throws
                // DeletedRowInaccessibleException.
                if (tradeConfigRow.RowState == DataRowState.Deleted)
                    continue;
                //handle nulls
                if (tradeConfigRow["ItMastId"] == null || tradeConfigRow["ItMastId"].ToString() == string.Empty)
                    tradeConfigRow["ItMastId"] = System.DBNull.Value;

                // Links every live trade row to this bill type's key, so rows added in the grid
                // pick it up before posting.
                tradeConfigRow["BillTypeSetId"] = BillTypeSetRow["BillTypeSetId"];

                // A blank section becomes "#ALL" rather than null. The getTradeConfig fallbacks
                // query SecId '#ALL', so these rows serve as the section-wide entries.
                if ((tradeConfigRow["SecId"] == null) ||
                    tradeConfigRow["SecId"].ToString() == string.Empty)
                    tradeConfigRow["SecId"] = "#ALL";

                if (tradeConfigRow["TradeSubId"] == null ||
                    tradeConfigRow["TradeSubId"].ToString() == string.Empty)
                    tradeConfigRow["TradeSubId"] = System.DBNull.Value;
            }

            //Term Master Config
            DataRow[] rows = billSetInvDS.Tables["TermMast"].
                            Select("(TermGrpCode IS NULL OR TermGrpCode ='') " +
                            "OR (TermGrpCode = 'A' AND (AcmastId IS NULL OR AcmastId =''))");
            // Rows with no group code, and group A rows without an account, are removed before
            // normalising. Select returns only current rows, so rows already deleted are not
            // picked again.
            if (rows.Length > 0)
                TableHelper.deleteRows(rows); //Invalid TermGroupCode

            foreach (DataRow termConfigRow in billSetInvDS.Tables["TermMast"].Rows)
            {
                if (termConfigRow.RowState == DataRowState.Deleted)
                    continue;
                //handle nulls
                if (termConfigRow["TermGrpCode"].ToString() == "A")
                {
                    // Only group A keeps account references, and only its empty ones become DBNull
                    // so they save as nulls.
                    if (termConfigRow["AcmastId"] == null || termConfigRow["AcmastId"].ToString() == string.Empty)
                        termConfigRow["AcmastId"] = System.DBNull.Value;
                    if (termConfigRow["AcHeadId"] == null || termConfigRow["AcHeadId"].ToString() == string.Empty)
                        termConfigRow["AcHeadId"] = System.DBNull.Value;
                    if (termConfigRow["AcSubId"] == null || termConfigRow["AcSubId"].ToString() == string.Empty)
                        termConfigRow["AcSubId"] = System.DBNull.Value;
                    if (termConfigRow["TermTypeId"] == null || termConfigRow["TermTypeId"].ToString() == string.Empty)
                        termConfigRow["TermTypeId"] = System.DBNull.Value;
                }
                else
                {
                    // Any group other than A has its accounts cleared and Percentage and IsTaxable
                    // zeroed. For example, a group B row entered with Percentage 5 is saved with
                    // 0. Name lookup falls back to case-insensitive matching, so AcmastID reaches
                    // the AcmastId column.
                    termConfigRow["AcmastID"] = System.DBNull.Value;
                    termConfigRow["AcHeadID"] = System.DBNull.Value;
                    termConfigRow["AcSubId"] = System.DBNull.Value;
                    termConfigRow["Percentage"] = 0;
                    termConfigRow["IsTaxable"] = 0;
                }
            }

            //Rate List Assign handle nulls & Delete Null PriceListId
            DataRow[] rows1 = billSetInvDS.Tables["RateListAssign"].
                                           Select("PriceListID IS NULL OR PriceListId =''");
            // Price list rows without a PriceListId are deleted before their nulls are normalised,
            // so only assignable rows remain.
            if (rows1.Length > 0)
                TableHelper.deleteRows(rows1);

            // Walks RateListAssign rows and turns empty account and sub-account values into
            // DBNull.
            foreach (DataRow tradeConfigRow in billSetInvDS.Tables["RateListAssign"].Rows)
            {
                if (tradeConfigRow.RowState == DataRowState.Deleted)
                    continue;
                //handle nulls
                if (tradeConfigRow["AcmastId"] == null || tradeConfigRow["AcmastId"].ToString() == string.Empty)
                    tradeConfigRow["AcmastId"] = System.DBNull.Value;
                
                if (tradeConfigRow["AcSubId"] == null || tradeConfigRow["AcSubId"].ToString() == string.Empty)
                    tradeConfigRow["AcSubId"] = System.DBNull.Value;
            }

        }//end of method


        /// <summary>
        /// Also prunes data: blank TradeConfig and BillMeta rows are deleted here. Each failed
        /// check ANDs logerror's return into isOK, so one call can log several messages instead of
        /// stopping at the first.
        /// </summary>
        private bool validate(BillSetInvDS billSetInvDS, ErrorData errorData, EntryEnum entry)
        {
            Boolean isOK = true;

            DataRow BillTypeSetRow = billSetInvDS.Tables["BillTypeSet"].Rows[0];

            //delete blank trade header 
            DataRow[] rows = billSetInvDS.Tables["TradeConfig"].Select("TradeHeadId IS NULL OR TradeHeadId =''");
            // Trade rows without a TradeHeadId are removed so they are neither checked nor posted.
            if (rows.Length > 0)
                TableHelper.deleteRows(rows);


            //Autotax R Calcultioin validation : Autotax should be filled for Proper calculation.
            if (BillTypeSetRow["TaxRateType"].ToString() == "3")
            {
                // isExists starts true and is cleared only when a live BillMeta row has MetaColId
                // "#13". With TaxRateType "3" and no such row, the message below is logged.
                bool isExists = true;
                foreach (DataRow row in (billSetInvDS.Tables["BillMeta"].Rows))
                {
                    if (row.RowState == DataRowState.Deleted)
                        continue;
                    if (row["MetaColId"].ToString() == "#13")
                    {
                        isExists = false;
                        break;
                    }
                }

                // This check runs before blank BillMeta rows are deleted, but blank ids never
                // equal "#13", so the order does not change its result.
                if (isExists)
                    isOK &= BusinessHelper.logerror(string.Empty, "Set the Tax Rate Field Configuration for Tax rate post type ->While Feeding...", errorData);
            }



            // Bill Meta - delete empty MettaColId rows.
            rows = billSetInvDS.Tables["BillMeta"].Select("MetaColId IS NULL OR MetaColId =''");
            // Empty BillMeta rows are dropped so they are not posted.
            if (rows.Length > 0)
                TableHelper.deleteRows(rows);


            //ADDON_022:TERM CONFIGURATION NOT APPLIED VALIDATION
            Account account = new Account();
            // For each live term row the account's vat head id is fetched first. With TaxRateType
            // "0", either of two listed term types logs an error and stops the loop. With any
            // other type, a vat head of "#V" or empty skips to the next row; anything else logs an
            // error and stops.
            foreach (DataRow row in (billSetInvDS.Tables["TermMast"].Rows))
            {
                if (row.RowState == DataRowState.Deleted)
                    continue;
                string vatHeadId = account.getVatHeadId(row["AcmastId"].ToString());
                // Compared as text, so the stored value must read exactly "0".
                if (BillTypeSetRow["TaxRateType"].ToString() == "0")
                {
                    if ((row["TermTypeID"].ToString().ToUpper() == "#ALLMAONITEMVATRATE")
                        || (row["TermTypeID"].ToString().ToUpper() == "#ALLMAONITTAXABLE"))
                    {
                        isOK &= BusinessHelper.logerror(string.Empty, "Tax Rate is not applicable for Tax Rate post type -> Not Applicable", errorData);
                        break;
                    }
                }
                else
                {
                    // This branch always continues or breaks, so the group B check below is
                    // reached only when TaxRateType is "0".
                    if (vatHeadId == "#V" || vatHeadId == string.Empty)
                        continue;
                    else
                    {
                        isOK &= BusinessHelper.logerror(string.Empty, "Invalid TermConfiguration A/c.Head,Verify", errorData);
                        break;
                    }
                }

                // A group B row must name a term type. Example: TaxRateType "0", group "b" and
                // empty TermTypeID logs this message, because the code is upper-cased before
                // comparing.
                if ((row["TermGrpCode"].ToString().ToUpper() == "B")
                        && (string.IsNullOrEmpty(row["TermTypeID"].ToString())))
                {
                    isOK &= BusinessHelper.logerror(string.Empty, "Term Type is not selected for AutoTaxHead Group Code !", errorData);
                    break;
                }

            }
            //END ADDON_022
            //PriceListID Configured validation
            if (BillTypeSetRow["IsPartyPrList"] != null &&
                BillTypeSetRow["IsPartyPrList"].ToString() == "1")
            {
                // When party price lists are on, at least one assignment must keep a PriceListID.
                // setData already deleted the blank ones, so this counts the remaining rows.
                rows = billSetInvDS.Tables["RateListAssign"].Select("PriceListID IS Not NULL and  PriceListId <>''");
                if (rows.Length == 0)
                {
                    isOK &= BusinessHelper.logerror(string.Empty, " Configure the PriceListID in Price List Assigh Tab...", errorData);                
                }
            }
           
            // Check Location +Section configured Once
            foreach (DataRow row in (billSetInvDS.Tables["BillRight"].Rows))
            {
                if (row.RowState == DataRowState.Deleted)
                    continue;
                // Each live row counts every row sharing its location and section. A duplicated
                // pair is therefore reported twice, once from each row; for example, two rows with
                // L1 and S1 each find 2 matches.
                rows = billSetInvDS.Tables["BillRight"].Select("BillLocID = '" + row["BillLocID"]
                            + "' and BillSecID = '" + row["BillSecID"] + "'");
                if (rows.Length > 1)
                {
                    isOK &= BusinessHelper.logerror(string.Empty, "Location+Section duplicate selected !, Please select unique Location+Section", errorData);
                }
            }
            return isOK;
        }


        /// <summary>
        /// Accepts every delete, so delete's outcome rests only on the flag fill and the post.
        /// </summary>
        private bool validateDelete(BillSetInvDS billSetInvDS, ErrorData errorData)
        {
            return true;
        }


        /// <summary>
        /// Fills the caller's dataset in place for the given master id.
        /// </summary>
        public void fillByID(BillSetInvDS billSetInvDS, string allMastID)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            billSetInvDB.fillByID(billSetInvDS, allMastID);
        }


        public DataSet getBillTypeList(string filterCondiString)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getBillTypeList(filterCondiString);
        }


        public DataSet getEntityProperty(string allmastID)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getEntityProperty(allmastID);
        }


        /// <summary>
        /// Restricts the groups to codes starting with '#INTR'.
        /// </summary>
        public DataSet getInventoryTrackBillGroups()
        {
            return getInventoryBillGroups("AllGrpCode LIKE '#INTR%'");
        }


        /// <summary>
        /// Restricts the groups to codes starting with '#INV', which does not match the '#INTR'
        /// codes above.
        /// </summary>
        public DataSet getInventoryBillGroups()
        {
            return getInventoryBillGroups("AllGrpCode LIKE '#INV%'");
        }


        public DataSet getInventoryBillGroups(string filterCondiString)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getInventoryBillGroups(filterCondiString);
        }


        public DataSet getTradeConfigAccountNumberList(string allmastID)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getTradeConfigAccountNumberList(allmastID);
        }


        public DataSet getTermMastAccountNumberList(string allmastID)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getTermMastAccountNumberList(allmastID);
        }


        public int getTotBillTypeSetRecs()
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getTotBillTypeSetRecs();
        }


        /// <summary>
        /// A null or empty id returns a BillTypeAct with default values and touches no database.
        /// </summary>
        public BillTypeAct getBillTypeProperties(string allmastID)
        {
            BillTypeAct billTypeAct = new BillTypeAct();


            if (!string.IsNullOrEmpty(allmastID))
            {

                BillSetInvDB billSetInvDB = new BillSetInvDB();
                DataSet ds = billSetInvDB.getByID(allmastID);
                // The row must exist, because Rows[0] throws on an empty result.
                DataRow row = ds.Tables[0].Rows[0];

                billTypeAct.allMastID = allmastID;
                billTypeAct.allParentID = row["AllParentId"].ToString();
                // Nullable text columns become empty strings, so callers test for empty rather
                // than null.
                billTypeAct.acmastID = row["AcmastId"] == DBNull.Value ? string.Empty : row["AcmastId"].ToString();
                billTypeAct.acHeadID = row["AcHeadId"] == DBNull.Value ? string.Empty : row["AcHeadId"].ToString();
                billTypeAct.acSubID = row["AcSubId"] == DBNull.Value ? string.Empty : row["AcSubId"].ToString();
                billTypeAct.toTradeID = row["ToTradeId"] == DBNull.Value ? string.Empty : row["ToTradeId"].ToString();
                billTypeAct.toAcMastID = row["ToAcMastId"] == DBNull.Value ? string.Empty : row["ToAcMastId"].ToString();
                billTypeAct.secID = row["SecID"].ToString();
                billTypeAct.tradeHeadTypeId = row["TradeHeadTypeId"] == DBNull.Value ? string.Empty : row["TradeHeadTypeId"].ToString();
                billTypeAct.vatClassHeadId = row["VatClassHeadId"] == DBNull.Value ? string.Empty : row["VatClassHeadId"].ToString();
                billTypeAct.vatClassId = row["VatClassId"] == DBNull.Value ? string.Empty : row["VatClassId"].ToString();
                billTypeAct.discountHead = row["discountHead"] == DBNull.Value ? string.Empty : row["discountHead"].ToString();
                billTypeAct.roundHeadId = row["roundHeadId"] == DBNull.Value ? string.Empty : row["roundHeadId"].ToString();
                billTypeAct.pricelistId = row.IsNull("PricelistId") ? string.Empty : row["pricelistId"].ToString();
                billTypeAct.gwnPriceLstId = row.IsNull("GwnPriceLstId") ? string.Empty : row["GwnPriceLstId"].ToString();
                billTypeAct.cons2BillTypeId = row.IsNull("Cons2BillTypeId") ? string.Empty : row["Cons2BillTypeId"].ToString();
                billTypeAct.tradeTypeId = row.IsNull("tradeTypeId") ? string.Empty : row["tradeTypeId"].ToString();
                // Flag and number columns are parsed without a null check, so a DBNull in any of
                // them throws FormatException. These columns must always hold values.
                billTypeAct.taxRateType = int.Parse(row["taxRateType"].ToString());
                billTypeAct.allowanySec = int.Parse(row["allowanySec"].ToString());
                billTypeAct.isFixedRate = int.Parse(row["IsFixedRate"].ToString());
                billTypeAct.isLineNar = int.Parse(row["IsLineNar"].ToString());
                billTypeAct.isDiscount = int.Parse(row["IsDiscount"].ToString());
                billTypeAct.isroundHead = int.Parse(row["isroundHead"].ToString());
                billTypeAct.isGRN = int.Parse(row["IsGrn"].ToString());
                billTypeAct.isDC = int.Parse(row["IsDC"].ToString());
                billTypeAct.isDiffPriceList = int.Parse(row["IsDiffPriceList"].ToString());
                billTypeAct.isValidateVat = int.Parse(row["validateVat"].ToString());
                billTypeAct.IsEnbCtrlRef = int.Parse(row["IsEnbCtrlRef"].ToString());
                billTypeAct.IsEnbPMode = int.Parse(row["IsEnbPMode"].ToString());
                billTypeAct.isFixedParty = int.Parse(row["IsFixedParty"].ToString());
                billTypeAct.isPartyPrList = int.Parse(row["IsPartyPrList"].ToString());
                billTypeAct.RateAlocType = int.Parse(row["RateAlocType"].ToString());
                billTypeAct.entrySecurity = int.Parse(row["EntrySecurity"].ToString());
                billTypeAct.saveType = int.Parse(row["SaveType"].ToString());
                billTypeAct.IsAcPost = int.Parse(row["IsAcPost"].ToString());
                billTypeAct.fillTaxRate = decimal.Parse(row["fillTaxRate"].ToString());
                billTypeAct.roundOfftype = decimal.Parse(row["roundOfftype"].ToString());
                billTypeAct.roundAmountType = decimal.Parse(row["RndAmtType"].ToString());
                billTypeAct.roundTaxType = decimal.Parse(row["RndTaxType"].ToString());
                // SaveType is kept both as an int and as its raw text, and EntrySecurity also
                // fills billTypeSecurity.
                billTypeAct.defSaveMode = row["SaveType"].ToString();
                billTypeAct.billTypeSecurity = int.Parse(row["EntrySecurity"].ToString());
                billTypeAct.isCashierPrePost = int.Parse(row["IsCashierChk"].ToString());
                billTypeAct.isFixedPriceList = int.Parse(row["IsFixedPriceList"].ToString());
                billTypeAct.isSelectedRight = int.Parse(row["IsSelectedRight"].ToString());
                billTypeAct.PartySource = int.Parse(row["PartySource"].ToString());
                billTypeAct.askPayMode = int.Parse(row["AskPaymode"].ToString());

                // Party source 1 takes the party from the active location's properties, looked up
                // by companyInfo.ActivePHID.
                if (billTypeAct.PartySource == 1) //Party Source as Location
                {
                    Location locationInfoo;
                    Loc loc = new Loc();
                    CompanyDB compnayDB = new CompanyDB();
                    locationInfoo = loc.getLocProperties(Common.Settings.companyInfo.ActivePHID);
                    string secid = Common.Settings.locationInfo.SecID;
                    if (locationInfoo.isExtention == 1)
                    {
                        // For an extension location, the party account is looked up by the bill
                        // type and the location's section, and head and sub are cleared because
                        // the row's values no longer apply.
                        secid = locationInfoo.locSecID;
                        billTypeAct.acmastID = getPartyAcMastId(allmastID, secid);
                        billTypeAct.acHeadID = string.Empty;
                        billTypeAct.acSubID = string.Empty;
                    } else
                    {
                        // Reassigns the same values as above, so for a non-extension location the
                        // account fields stay as read from the row.
                        billTypeAct.acmastID = row["AcmastId"] == DBNull.Value ? string.Empty : row["AcmastId"].ToString();
                        billTypeAct.acHeadID = row["AcHeadId"] == DBNull.Value ? string.Empty : row["AcHeadId"].ToString();
                        billTypeAct.acSubID = row["AcSubId"] == DBNull.Value ? string.Empty : row["AcSubId"].ToString();
                    }
                }
            }
            return billTypeAct;
        }
        public string getPartyAcMastId(string allmastID, string strSecId)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            // Forwards to the data layer with the bill-type id and section id.
            return billSetInvDB.getPartyAcMastId(allmastID,strSecId);

        }

        public DataSet getTermConfig(string allmastID)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getTermConfig(allmastID);
        }


        public DataSet getShowMetaColsFromBillMeta(string allmastID)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getShowMetaColsFromBillMeta(allmastID);
        }


        public string getBillTypeVatClassID(string allmastID)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getBillTypeVatClassID(allmastID);
        }


        public int getTaxRateType(string allmastID)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getTaxRateType(allmastID);
        }


        /// <summary>
        /// Tries four filters from narrowest to broadest: section with VAT class, section with null
        /// class, '#ALL' with class, then '#ALL' with null class. For example, S1 and V1 try S1/V1,
        /// S1/null, #ALL/V1 and #ALL/null in that order.
        /// </summary>
        public DataSet getTradeConfig(string secID, string vatclassId, string strVcTypeSubId)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            string strCondition = "SecID ='" + secID
                    + "' AND VatClassId='" + vatclassId
                    + "' AND AllmastId ='" + strVcTypeSubId
                    + "'";

            DataSet ds = billSetInvDB.getTradeConfig(strCondition);
            // A null dataset or an empty first table moves to the next filter.
            if (ds == null || ds.Tables[0].Rows.Count == 0)
            {
                strCondition = "SecId ='" + secID
                    + "' AND Allmastid ='" + strVcTypeSubId
                    + "' AND VatClassId IS NULL";
                ds = billSetInvDB.getTradeConfig(strCondition);

                if (ds == null || ds.Tables[0].Rows.Count == 0)
                {
                    strCondition = "SecId ='#ALL' AND AllmastId ='" + strVcTypeSubId
                    + "' AND VatClassId ='" + vatclassId
                    + "'";
                    ds = billSetInvDB.getTradeConfig(strCondition);

                    if (ds == null || ds.Tables[0].Rows.Count == 0)
                    {
                        // The last attempt is returned as is, even when it holds no rows.
                        ds = billSetInvDB.getTradeConfig("SecId ='#ALL' AND AllmastId ='" + strVcTypeSubId
                                                        + "' AND VatClassId IS NULL");
                    }
                }
            }

            return ds;
        }


        /// <summary>
        /// Matches an item and bill type exactly, with no section or VAT fallback.
        /// </summary>
        public DataSet getTradeConfig(string ItMastID, string strVcTypeSubId)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            string strCondition = "ItMastID ='" + ItMastID
                    + "' AND AllmastId ='" + strVcTypeSubId
                    + "'";

            DataSet ds = billSetInvDB.getTradeConfig(strCondition);


            return ds;
        }


        
        
        /// <summary>
        /// The trade account's own VAT class wins. Only when it is null or empty is a class looked
        /// up by tax rate and voucher type.
        /// </summary>
        public string getAcVatItClassId(string tradeAcmastId, double taxRate,string vcType)
        {
            AccountDB accountDB = new AccountDB();
            string vatClassId = accountDB.getVatClassId(tradeAcmastId);

            if (vatClassId == null || vatClassId == string.Empty)
            {
                TaxClassDB taxClassDB = new TaxClassDB();
                vatClassId = taxClassDB.getVatItClassId(taxRate, vcType);                
            }
            return vatClassId;
        }


        public int isRoundHead(string allmastID)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.isRoundHead(allmastID);
        }


        /// <summary>
        /// Builds a filter on AllmastId only and returns the data layer's answer.
        /// </summary>
        public int isTaxable(string allmastId, object objAcmastId, object objAcHeadId, object objAcSubId)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            string condition = "AllmastId ='" + allmastId + "'";
            return billSetInvDB.isTaxable(condition);
        }


        public DataSet getRateListAssignAccountNumberList(string strAllmastId)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getRateListAssignAccountNumberList(strAllmastId);
        }


        /// <summary>
        /// Forwards all four keys unchanged to the data layer.
        /// </summary>
        public string getPriceListID(string allmastID, string strTrLocID, string strAcMastId, string strAcSubID)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getPriceListID(allmastID, strTrLocID, strAcMastId, strAcSubID);
        }


        //get list Item by allmastID
        public DataSet getItemnNoValueListByAllmastID(string strAllmastId)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getItemnNoValueListByAllmastID(strAllmastId);
        }


        /// <summary>
        /// Returns the data layer's security value for the given bill type.
        /// </summary>
        public int getEntrySecurity(string strVoucherbilltypeId)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getEntrySecurity(strVoucherbilltypeId);
        }


        public DataSet getBillToConVoucherVcTypeList()
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getBillToConVoucherVcTypeList();
        }


        /// <summary>
        /// Returns the trade type id the data layer holds for this bill type.
        /// </summary>
        public string getTradeTypeID(string allmastid)
        {
            BillSetInvDB billSetInvDB = new BillSetInvDB();
            return billSetInvDB.getTradeTypeID(allmastid);
        }


}//end of class
}//end of namespace
