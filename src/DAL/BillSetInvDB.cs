/*
 * Reads and saves bill type setup: AllMast rows together with their BillTypeSet, TermMast,
 * TradeConfig, RateListAssign and related rows. post is the only method that writes. It checks
 * that the name is unique, rebuilds the AllList child rows, and saves AllMast, AllList and the
 * head-office copy inside one ReadCommitted transaction, wrapping any failure in DALException.
 * Most other public methods open their own short-lived connection, run one SQL text query (or a
 * chain of them in getPriceListID), and return a DataSet, string or int. Id values pass through
 * sqlEscape before being quoted into SQL, while filterCondiString and filterString are appended to
 * the WHERE clause exactly as given.
 */
using System;
using System.Data;
using DataAccess;
using Common;
using SmUtils;

namespace Inventory.DAL
{
    /// <summary>
    /// The class has no fields; each method creates its own DataAccess.DataBase, so calls share no
    /// state and any instance can serve any call.
    /// </summary>
    class BillSetInvDB
    {
        /// <summary>
        /// Saves a bill type for the given entry kind and returns true only after Commit. Any
        /// exception, including the duplicate-name check, surfaces as a DALException that carries
        /// billSetInvDS, so callers never see false.
        /// </summary>
        public bool post(Inventory.DS.BillSetInvDS billSetInvDS, EntryEnum entry)
        {
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            IDbTransaction tran = null;
            try
            {
                // The dataset is prepared before the connection and transaction exist, so this
                // step runs outside the transaction.
                dataBase.prepareDsForUpdation(billSetInvDS, "AllMast", entry);
                // This separate dataset collects the AllList rows to delete and to insert; it is
                // saved after AllMast, using the same transaction.
                AllListDS allListDS = new AllListDS();
                using (IDbConnection dbConnection = dataBase.GetConnection())
                {
                    // Every later read and write in this method must use tran; deleteAllList is
                    // the exception because it opens its own connection to load rows.
                    tran = dbConnection.BeginTransaction(IsolationLevel.ReadCommitted);

                    // Validation runs inside the transaction before anything is written, so a
                    // rejected name leaves the database untouched. The thrown message is wrapped
                    // by the catch below.
                    if (!tranValidate(billSetInvDS, entry, tran, dataBase))
                        throw new Exception("DUPLICATE BILL TYPE NAME");

                    dataBase.TrackUpdate(billSetInvDS, entry, tran, "AllMast", "AllMastId");

                    AllmastDB allmastDB = new AllmastDB();
                    switch (entry)
                    {
                        // For a new bill type there are no stored AllList rows yet, so only the
                        // generated rows are added.
                        case EntryEnum.New:// prepare dataset for updation
                            allmastDB.prepareAllList(billSetInvDS.Tables["Allmast"], allListDS);
                            break;
                        // On Modify, the stored AllList rows for this id are loaded into allListDS
                        // and passed to the delete helper first. prepareAllList then adds the
                        // regenerated rows, so one UpdateDataset call handles both the removal and
                        // the replacement.
                        case EntryEnum.Modify:
                            // firste delete existing rows
                            deleteAllList(billSetInvDS.Tables["Allmast"].Rows[0]["AllmastId"].ToString(), allListDS);
                            allmastDB.prepareAllList(billSetInvDS.Tables["Allmast"], allListDS);
                            break;
                        // On Remove, only the stored AllList rows are handled and no new ones are
                        // generated.
                        case EntryEnum.Remove:
                            deleteAllList(billSetInvDS.Tables["Allmast"].Rows[0]["AllmastId"].ToString(), allListDS);
                            break;
                    }
                    // updat name in log master----
                    billSetInvDS.Tables["LogMast"].Rows[0]["LogDesc"] = billSetInvDS.Tables["AllMast"].Rows[0]["Name"];

                    // Copies each term's Slno into AdjOrder so the saved order follows the serial
                    // numbers; getTermConfig later sorts by AdjOrder.
                    foreach (DataRow groupRow in billSetInvDS.Tables["TermMast"].Rows)
                    {
                        // The field values of a Deleted row cannot be read or written in ADO.NET,
                        // so these rows are skipped.
                        if (groupRow.RowState == DataRowState.Deleted)
                            continue;
                        groupRow["AdjOrder"] = groupRow["Slno"];
                    }

                    // AllMast is saved before AllList, and the head-office copy is written last,
                    // all under the same tran.
                    dataBase.UpdateDataset(billSetInvDS, entry, tran, "AllMast", "AllMastId");
                    dataBase.UpdateDataset(allListDS, entry, tran, "AllList", "AllMastId");
                    dataBase.UpdateDataForHO(billSetInvDS, entry, tran, "AllMast", "AllMastId");
                    // Nothing reaches the database permanently unless this line runs; any
                    // exception above skips it.
                    tran.Commit();
                    return true;
                }
            }
            catch (Exception ex)
            {
                // The inner exception is kept as ex, and the dataset is attached so the caller can
                // inspect the rows that failed.
                throw new DALException("Updatefailure", ex, billSetInvDS);
            }
            finally
            {
                // tran stays null if the failure happened before BeginTransaction, for example in
                // prepareDsForUpdation or GetConnection.
                if (tran != null)
                {
                    tran.Dispose();
                }
            }
        }

        /// <summary>
        /// Loads every table of billSetInvDS for one AllMastId through the shared FillDatasetByID
        /// helper. No transaction is used.
        /// </summary>
        public void fillByID(Inventory.DS.BillSetInvDS billSetInvDS, string allmastID)
        {
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (IDbConnection dbConnection = dataBase.GetConnection())
            {
                dataBase.FillDatasetByID(billSetInvDS, dbConnection, "AllMastId", allmastID);
            }
        }


        /// <summary>
        /// Returns false when another active AllMast row already has this name. Example: a New
        /// entry named "A" when id 7 already holds "A" returns false. A Modify of id 7 that keeps
        /// "A" returns true because the ids match. A Modify of id 8 renamed to "A" returns false. A
        /// name not found returns true.
        /// </summary>
        private bool tranValidate(Inventory.DS.BillSetInvDS billSetInvDS, Common.EntryEnum entry, System.Data.IDbTransaction tran, DataAccess.DataBase dataBase)
        {
            bool ok = true;
            // Only the first AllMast row is checked; post always works with row 0.
            DataRow billDetlRow = billSetInvDS.Tables["AllMast"].Rows[0];
            // The lookup runs under tran, so it sees the data as the current transaction does.
            string allMastId = getAllMastIdTran(billDetlRow["Name"].ToString(), tran, dataBase);
            if (!String.IsNullOrEmpty(allMastId))
            {
                if (entry == Common.EntryEnum.New)
                    ok = false;
                else
                {
                    if (!allMastId.Equals(billDetlRow["AllMastId"].ToString()))
                        ok = false;
                }
            }
            return ok;
        }

        /// <summary>
        /// Returns the AllMastId of the row with this name where R and T are 0, or an empty string
        /// when no row matches or the column is DBNull.
        /// </summary>
        private string getAllMastIdTran(string name, System.Data.IDbTransaction tran, DataAccess.DataBase dataBase)
        {
            string query = "SELECT AllMastId FROM AllMast WHERE Name ='" + sqlEscape(name) + "' AND R = 0 AND T = 0";
            object ExecScalar = dataBase.ExecuteScalar(tran, CommandType.Text, query);
            return ((ExecScalar == null) || (ExecScalar == DBNull.Value)) ? String.Empty : ExecScalar.ToString();
        }

        /// <summary>
        /// Doubles each single quote so the value stays inside its quoted literal; for example a'b
        /// becomes a''b. A null value stays null and is concatenated as an empty string.
        /// </summary>
        private static string sqlEscape(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }


        /// <summary>
        /// Loads the stored AllList rows for one id into allListDS on its own connection, outside
        /// post's transaction, then passes that table to TableHelper.deleteRows.
        /// </summary>
        private void deleteAllList(string allmastId, AllListDS allListDS)
        {
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (IDbConnection dbConnection = dataBase.GetConnection())
            {
                dataBase.FillDatasetByID(allListDS, dbConnection, "AllMastId", allmastId);
            }

            TableHelper.deleteRows(allListDS.Tables["AllList"]);
        }
        /// <summary>
        /// Lists bill types where TYPE = 2, joined to their parent AllMast row through EntityId so
        /// the parent name comes back as AllParentName. filterCondiString follows an AND, so it
        /// must be a complete SQL condition, such as 1=1 when no filter is needed. Rows come back
        /// in descending TNO order.
        /// </summary>
        public DataSet getBillTypeList(string filterCondiString)
        {
            // Settings.dbNoLockString is placed directly after the table name it applies to; the
            // same pattern is used in every query in this class.
            string query = @"SELECT AllMast.AllMastId, AllMast.Name, AllMast.UN, AllMast.LocId,AllMast_Parent.Name AS AllParentName  FROM AllMast " + Settings.dbNoLockString
                         + @" INNER JOIN AllMast AllMast_Parent ON AllMast.EntityId = AllMast_Parent.AllmastId  WHERE AllMast.R = 0 AND AllMast_Parent.R = 0"
                         + @" AND AllMast_Parent.T = 0  AND Allmast.TYPE = 2 AND " + filterCondiString + " ORDER BY Allmast.TNO DESC";
            System.Data.DataSet rsDataSet;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query); 
            }
            return rsDataSet;
        }
        /// <summary>
        /// Returns all AllMast columns for one id. Unlike getByID, it filters only on R, not T, and
        /// does not join BillTypeSet.
        /// </summary>
        public DataSet getEntityProperty(string allmastID)
        {
            string query = @"SELECT AllMast.* FROM AllMast " + Settings.dbNoLockString
                         + @" WHERE AllMast.R = 0  AND AllMast.AllMastId = '" + sqlEscape(allmastID) + "'";
            System.Data.DataSet rsDataSet;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query); 
            }
            return rsDataSet;
        }

        /// <summary>
        /// Lists AllMast groups where TYPE = 1, ordered by name; filterCondiString is appended
        /// after AND, as in getBillTypeList.
        /// </summary>
        public System.Data.DataSet getInventoryBillGroups(string filterCondiString)
        {
            string query = @"SELECT AllMastId,Allgrpcode, Name FROM AllMast WHERE TYPE = 1 AND R = 0 AND T = 0 "
                          +  @" AND " + filterCondiString + " ORDER BY Name";
            System.Data.DataSet rsDataSet;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query); 
            }
            return rsDataSet;
        }

        /// <summary>
        /// Aliases TradesubId and TradeHeadId to AcSubId and AcHeadId, so the result has the same
        /// three columns as getTermMastAccountNumberList and getRateListAssignAccountNumberList.
        /// </summary>
        public DataSet getTradeConfigAccountNumberList(string allmastID)
        {
            
            string query = @" SELECT AcSub.Account,TradeConfig.TradesubId AS AcSubId, TradeConfig.TradeHeadId AS AcHeadId  FROM AcSub  " + Settings.dbNoLockString
                         +  @" INNER JOIN TradeConfig  " + Settings.dbNoLockString
                         +  @"  ON AcSub.AcMastId = TradeConfig.TradesubId " +
                         @" WHERE AcSub.T =0 AND TradeConfig.R = 0 AND TradeConfig.AllMastID = '" + sqlEscape(allmastID) + "'";
            System.Data.DataSet rsDataSet;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query);
            }
            return rsDataSet;
        }

        
        /// <summary>
        /// Returns the account number with the sub and head ids for each active TermMast row of the
        /// bill type, joined to AcSub on AcMastId.
        /// </summary>
        public DataSet getTermMastAccountNumberList(string allmastID)
        {
            string query = @" SELECT AcSub.Account,TermMast.AcSubId, TermMast.AcHeadId  FROM AcSub  " + Settings.dbNoLockString
                         + @" INNER JOIN TermMast  " + Settings.dbNoLockString
                         + @"  ON AcSub.AcMastId = TermMast.AcSubId " +
                         @" WHERE AcSub.T =0 AND TermMast.R = 0 AND TermMast.AllMastID = '" + sqlEscape(allmastID) + "'";
            System.Data.DataSet rsDataSet;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query);
            }
            return rsDataSet;
        }

        
        /// <summary>
        /// Counts every BillTypeSet row with no R or T filter. The unboxing cast requires the
        /// scalar to be a boxed int.
        /// </summary>
        public int getTotBillTypeSetRecs()
        {
            string query = "SELECT COUNT(*) AS TotRec FROM BillTypeSet " +  Settings.dbNoLockString;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            int totRec;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                totRec = (int)dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
            }
            return totRec; 
        }

        /// <summary>
        /// Because of the inner join, the result contains a row only when the AllMast row and its
        /// BillTypeSet row both pass the R and T filters; otherwise the table is empty.
        /// </summary>
        public DataSet getByID(string allmastID)
	    {
		    string query = @"SELECT  AllMast.AllMastId, AllMast.Name, AllMast.Pfix, AllMast.AllParentId, AllMast.AllActId, AllMast.AllSuperId, AllMast.EntityId, "
                        +  @" AllMast.NoMastId, AllMast.tosecid, AllMast.EntityType, AllMast.SecId, AllMast.NameK, AllMast.AllGrpCode, AllMast.Remarks, BillTypeSet.BillTypeSetId,"
                        +  @"BillTypeSet.TradeHeadTypeId, BillTypeSet.RoundOfftype, BillTypeSet.RoundHeadId, BillTypeSet.IsroundHead, BillTypeSet.IsDiscount, BillTypeSet.DiscountHead,"
                        +  @" BillTypeSet.IsLineNar, BillTypeSet.IsAcPost, BillTypeSet.PricelistId, BillTypeSet.IsFixedRate,  BillTypeSet.form515, BillTypeSet.Formn2, BillTypeSet.WorkId,"
                        +  @" BillTypeSet.TRADEID, BillTypeSet.AcmastId, BillTypeSet.MinPriceId, BillTypeSet.AcSubId, BillTypeSet.AcHeadId,  BillTypeSet.AllowanySec, BillTypeSet.IsPrg,"
                        +  @" BillTypeSet.GwnPriceLstId, BillTypeSet.FillTaxCode, BillTypeSet.FillTaxRate, BillTypeSet.IsFixedParty, BillTypeSet.VatClassHeadId, BillTypeSet.VatClassId,"
                        +  @"BillTypeSet.IsDiffPriceList, BillTypeSet.TaxRateType,BillTypeSet.IsGRN,BillTypeSet.IsDC,BillTypeSet.ValidateVat,  BillTypeSet.IsEnbCtrlRef,BillTypeSet.IsEnbPMode,"
                        +  @"BillTypeSet.IsPartyPrList, BillTypeSet.AskPayMode, BillTypeSet.SaveType, BillTypeSet.EntrySecurity,  BillTypeSet.IsCashierChk,BillTypeSet.IsFixedPriceList,"
                        +  @"BillTypeSet.PartySource , BillTypeSet.IsSelectedRight,BillTypeSet.RateAlocType ,BillTypeSet.RndAmtType,BillTypeSet.RndTaxType,BillTypeSet.ToTradeId,BillTypeSet.ToAcMastId, BillTypeSet.Cons2BillTypeId , BilltypeSet.TradeTypeID "
                        + @"FROM AllMast " + Settings.dbNoLockString
                        +  @" INNER JOIN BillTypeSet " + Settings.dbNoLockString 
                        +  @" ON AllMast.AllMastId = BillTypeSet.AllMastId  WHERE AllMast.R = 0 AND AllMast.T = 0 AND BillTypeSet.R = 0 "
                        + @" AND Allmast.AllmastId ='" + sqlEscape(allmastID) + "'";
		    System.Data.DataSet rsDataSet;
		    DataAccess.DataBase dataBase = new DataAccess.DataBase();
		    using(System.Data.IDbConnection dbConnection = dataBase.GetConnection()) {
			    rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query);
		    }
		    return rsDataSet;
	    }

        /// <summary>
        /// Returns the terms of the bill type sorted by AdjOrder, which post copies from Slno
        /// before saving.
        /// </summary>
        public DataSet getTermConfig(string allmastID)
        {
            string query = " SELECT TermMast.Percentage, TermMast.Amount, TermMast.TermTypeId, "
                       + " TermMast.AcMastId, TermMast.AcheadId,TermMast.AcSubId, TermMast.VatClassId, TermMast.IsTaxable,TermMast.TermGrpCode,TermMast.AdjOrder FROM TermMast  " + Settings.dbNoLockString
                       + "  WHERE (R = 0) AND (T = 0)  AND allmastId = '" + sqlEscape(allmastID) + "' ORDER BY AdjOrder";
            DataSet rsDataSet;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query);
            }
            return rsDataSet;
        }

        /// <summary>
        /// Returns the FieldName column from the active Billmeta rows for the bill type.
        /// </summary>
        public DataSet getShowMetaColsFromBillMeta(string allmastID)
        {
            DataAccess.DataBase dataBase = new DataAccess.DataBase();           
            string query = "SELECT FieldName FROM Billmeta  " + Settings.dbNoLockString 
                         + "  WHERE (R = 0) AND (T = 0) AND "
                         + " AllmastId = '" + sqlEscape(allmastID) + "'";
            System.Data.DataSet rsDataSet;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query);
            }
            return rsDataSet;
        }

        /// <summary>
        /// Returns an empty string when there is no BillTypeSet row or when VatClassId is DBNull.
        /// This query has no R or T filter.
        /// </summary>
        public string getBillTypeVatClassID(string allmastID)
        {
            string query = @"SELECT VatClassId FROM BillTypeSet " + Settings.dbNoLockString
                          + @" WHERE AllmastID ='" + sqlEscape(allmastID) + "'";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            object ExecScalar;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                ExecScalar = dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
            }
            return ((ExecScalar == null) || (ExecScalar == DBNull.Value)) ? String.Empty : ExecScalar.ToString();

        }

        /// <summary>
        /// The scalar is converted through ToString and int.Parse. A null result throws before
        /// parsing, and any value that is not an integer makes int.Parse throw.
        /// </summary>
        public int getTaxRateType(string allmastID)
        {
            string query = @"SELECT TaxRateType FROM BillTypeSet " + Settings.dbNoLockString
                          + @" WHERE AllmastID ='" + sqlEscape(allmastID) + "'";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            int taxType;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                taxType = int.Parse(dataBase.ExecuteScalar(dbConnection, CommandType.Text, query).ToString());
            }
            return taxType;
        }

        /// <summary>
        /// Returns TradeConfig rows where R and T are 0, further filtered by the caller's
        /// condition.
        /// </summary>
        public DataSet getTradeConfig(string filterCondiString)
        {
            string query = "SELECT Tradeconfigid, TradeHeadId, TradeSubId, BillTypeSetId, "
                          + " AllMastId, SecID, VatClassId FROM Tradeconfig " + Settings.dbNoLockString
                          + " WHERE R = 0 AND T = 0 AND " + filterCondiString;
            DataSet rsDataSet;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query); 
            }
            return rsDataSet;
        }

        /// <summary>
        /// Delegates to InvDALHelperDB.getVatItClassId; this class adds no logic of its own.
        /// </summary>
        public string getVatClassId(double taxRate,string vctype)
        {            
            string vcType = vctype;
            DataAccess.InvDALHelperDB invDALHelperDB = new DataAccess.InvDALHelperDB();
            return (invDALHelperDB.getVatItClassId(taxRate, vcType));
        }

        /// <summary>
        /// The unboxing cast requires a boxed int; if the scalar is null, the cast throws instead
        /// of leaving the default of 0.
        /// </summary>
        public int isRoundHead(string allmastID)
        {
            string query = @"SELECT IsroundHead FROM BillTypeSet " + Settings.dbNoLockString
                         + @" WHERE allmastId ='" + sqlEscape(allmastID) + "'";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            int isRoundFlag = 0;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                isRoundFlag = (int)dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
            }
            return isRoundFlag;
        }

        /// <summary>
        /// filterString is appended directly after a table hint with no leading space. Only a null
        /// scalar maps to 0; any other value must parse as an integer.
        /// </summary>
        public int isTaxable(string filterString)
        {
            string query = @"SELECT IsTaxable FROM TermMast " + Settings.dbNoLockString
                        + @"WHERE R = 0 AND T = 0 AND " + filterString;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
                object ExecScalar;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                ExecScalar = dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
            }
                return ExecScalar == null ? 0 : int.Parse(ExecScalar.ToString());
        }

        /// <summary>
        /// Renames RateListAssign.AcMastId to AcHeadId so the columns line up with the other
        /// account-number lists.
        /// </summary>
        public DataSet getRateListAssignAccountNumberList(string allmastID)
        {
            string query = @" SELECT AcSub.Account,RateListAssign.AcSubId, RateListAssign.AcMastId  as AcHeadId  FROM AcSub  " + Settings.dbNoLockString
                        +  @" INNER JOIN RateListAssign  " + Settings.dbNoLockString
                        +  @"  ON AcSub.AcMastId = RateListAssign.AcSubId "
                        +  @" WHERE AcSub.T =0 AND RateListAssign.R = 0 AND RateListAssign.AllMastID = '" + sqlEscape(allmastID) + "'";
            System.Data.DataSet rsDataSet;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query);
            }
            return rsDataSet;
        }

        /// <summary>
        /// Returns the price list id for a bill type. If IsPartyPrList is 0 or missing, it uses
        /// BillTypeSet.PricelistId. Otherwise it searches RateListAssign from the most specific
        /// match to the least: location, account and sub account; then location and account; then
        /// location alone. It stops at the first non-null result and returns an empty string when
        /// nothing matches.
        /// </summary>
        public string getPriceListID(string allmastID, string strTrLocID, string strAcMastId, string strAcSubID)
        {
            object retObj = null;
            string query = @"SELECT IsPartyPrList FROM BillTypeSet " + Settings.dbNoLockString
                        + @" WHERE allmastId ='" + sqlEscape(allmastID) + "'";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            object  ExecScalar;
            int isPartyList = 0;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                ExecScalar = dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
                isPartyList = ExecScalar == null ? 0 : int.Parse(ExecScalar.ToString());
            }
            // A null IsPartyPrList scalar has already been mapped to 0 above, so a bill type with
            // no BillTypeSet row also takes this branch.
            if (isPartyList == 0)
            {
                query = @"SELECT PricelistId FROM BillTypeSet " + Settings.dbNoLockString
                       + @" WHERE allmastId ='" + sqlEscape(allmastID) + "'";
                using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
                {
                    retObj = dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
                }
            }
            else
            {
                // retObj has not been assigned on this path, so the most specific lookup always
                // runs first.
                if ((retObj == null) || (retObj == DBNull.Value))
                {
                    // An empty strAcSubID matches only assignments whose AcSubId is NULL, not
                    // those tied to any sub account. Example: "" matches a row with AcSubId NULL,
                    // while "S1" matches only AcSubId = 'S1'.
                    if (strAcSubID == string.Empty)
                    {
                        query = @"SELECT PricelistId FROM RateListAssign " + Settings.dbNoLockString
                               + @" WHERE RateListAssign.r = 0 and RateListAssign.t = 0 and  allmastId ='" + sqlEscape(allmastID) + "' and TrLocId = '" + sqlEscape(strTrLocID) + "'"
                               + " and AcMastId = '" + sqlEscape(strAcMastId) + "' and  AcSubId  is null ";
                    }
                    else
                    {
                        query = @"SELECT PricelistId FROM RateListAssign " + Settings.dbNoLockString
                               + @" WHERE RateListAssign.r = 0 and RateListAssign.t = 0 and  allmastId ='" + sqlEscape(allmastID) + "' and TrLocId = '" + sqlEscape(strTrLocID) + "'"
                               + " and AcMastId = '" + sqlEscape(strAcMastId) + "' and  AcSubId = '" + sqlEscape(strAcSubID) + "'";
                    }
                    using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
                    {
                        retObj = dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
                    }
                }

                // The second fallback ignores AcSubId, so any assignment for this location and
                // account qualifies.
                if ((retObj == null) || (retObj == DBNull.Value))
                {
                    query = @"SELECT PricelistId FROM RateListAssign " + Settings.dbNoLockString
                            + @" WHERE RateListAssign.r = 0 and RateListAssign.t = 0 and  allmastId ='" + sqlEscape(allmastID) + "' and TrLocId = '" + sqlEscape(strTrLocID) + "'"
                            + " and AcMastId = '" + sqlEscape(strAcMastId) + "'";
                    using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
                    {
                        retObj = dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
                    }
                }

                // The last fallback matches on bill type and location only.
                if ((retObj == null) || (retObj == DBNull.Value))
                {
                    query = @"SELECT PricelistId FROM RateListAssign " + Settings.dbNoLockString
                             + @" WHERE RateListAssign.r = 0 and RateListAssign.t = 0 and  allmastId ='" + sqlEscape(allmastID) + "' and TrLocId = '" + sqlEscape(strTrLocID) + "'";
                    using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
                    {
                        retObj = dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
                    }
                }                
            }
            return ((retObj == null) || (retObj == DBNull.Value)) ? String.Empty : retObj.ToString();            
        }

        /// <summary>
        /// Reads the EntrySecurity flag of a VoucherBillType row; a null scalar maps to 0, and any
        /// other value must parse as an integer.
        /// </summary>
        public int getEntrySecurity(string strVoucherbilltypeId)
        {
            string query = @"SELECT EntrySecurity FROM VoucherBillType " + Settings.dbNoLockString
                         + @" WHERE VoucherbilltypeId ='" + sqlEscape(strVoucherbilltypeId) + "'" ;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            object ExecScalar;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                ExecScalar = dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
            }

            return ExecScalar == null ? 0 : int.Parse(ExecScalar.ToString());

        }

        /// <summary>
        /// Lists voucher bill types whose EntrySecurity is 4, each with the name of its group row
        /// joined through EntityId. No R or T filter is applied.
        /// </summary>
        public DataSet getBillToConVoucherVcTypeList()
        { 
            string query = @"SELECT VoucherBillType.VoucherbilltypeId, VoucherBillType.Name, VoucherBillTypeGrp.Name AS ParentName "
                        + " FROM VoucherBillType " + Settings.dbNoLockString
                        +  @" INNER JOIN  VoucherBillTypeGrp ON VoucherBillType.EntityId = VoucherBillTypeGrp.VoucherbilltypeId "
                        +  @" WHERE VoucherBillType.EntrySecurity = 4";
            System.Data.DataSet rsDataSet;
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query);
            }
            return rsDataSet;
        }

        /// <summary>
        /// The argument is matched against VoucherBillTypeId, not AllMastId. Both null and DBNull
        /// give an empty string, because DBNull.Value.ToString() returns an empty string.
        /// </summary>
        public string getTradeTypeID(string allmastid)
        { 
            string query = @"SELECT TRADETYPEID FROM VoucherBillType " + Settings.dbNoLockString
                        + @" WHERE VoucherBillTypeId ='" + sqlEscape(allmastid) + "'";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            object ExecScalar;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                ExecScalar = dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
            }
            return (ExecScalar == null) ? string.Empty : ExecScalar.ToString();            
        }
        /// <summary>
        /// Returns the AcMastId from BillRight for one bill type and one section, or an empty
        /// string if no active row exists.
        /// </summary>
        public string getPartyAcMastId(string allmastID,string strSecId)
        {
            string query = @"SELECT AcMAstID FROM BillRight " + Settings.dbNoLockString
                       + @" WHERE AllmastID ='" + sqlEscape(allmastID) + "' and  BillSecID = '" + sqlEscape(strSecId) + "' and r = 0 and t = 0 ";
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            object ExecScalar;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                ExecScalar = dataBase.ExecuteScalar(dbConnection, CommandType.Text, query);
            }
                return ((ExecScalar == null) || (ExecScalar == DBNull.Value)) ? string.Empty : ExecScalar.ToString();
        }

        /// <summary>
        /// Lists the items configured for the bill type in tradeconfig, with item name and code;
        /// only rows active in both tables are returned.
        /// </summary>
        public System.Data.DataSet getItemnNoValueListByAllmastID(string allMastID)
        {
            DataAccess.DataBase dataBase = new DataAccess.DataBase();
            string query = @" SELECT tradeconfig.ItmastId, ItMast.ItName, ItMast.CitCode  FROM tradeconfig  " + Settings.dbNoLockString
			               + @"  INNER JOIN ItMast  " + Settings.dbNoLockString
                           + @"  ON tradeconfig.ItmastId = ItMast.ItMastID "
                           + @"  WHERE tradeconfig.R = 0 AND tradeconfig.T = 0 AND Itmast.R = 0 AND Itmast.T = 0 " 
                           + @" AND tradeconfig.allmastid = '" + sqlEscape(allMastID) + "'";
            System.Data.DataSet rsDataSet;
            using (System.Data.IDbConnection dbConnection = dataBase.GetConnection())
            {
                rsDataSet = dataBase.ExecuteDataset(dbConnection, CommandType.Text, query); 
            }
            return rsDataSet;
        }
    }
}
