/*
 * Read-only queries behind the trade voucher screens: each public method builds one SQL string,
 * opens a connection from a fresh DataBase inside a using block, runs the text through
 * ExecuteDataset or ExecuteScalar, and returns the result after the connection is disposed.
 * Methods keyed by a bill id put that id inside a quoted literal after escapeSql doubles its
 * apostrophes. The filter-based methods append the caller's predicate text as given, after a fixed
 * AND. No state is shared between methods, so they can be called in any order. The per-line
 * lookups all return ItRef_FId, so a caller can match their rows back to the same voucher line.
 */
using System;
using System.Data;
using DataAccess;
using Inventory.DS;
using Common;

using Inventory.DS.TradeINDSTableAdapters ;
using Inventory.DS.TradeINTSTOCKTRDSTableAdapters;
using Inventory.DS.TradeOUTDSTableAdapters ;

namespace Inventory.DAL
{
    /// <summary>
    /// Has no fields; every method creates its own DataBase and connection, so an instance carries
    /// nothing between calls.
    /// </summary>
    internal class TradeBaseDB
    {
        /// <summary>
        /// This method returns the transaction list for the given filter condition.
        /// </summary>
        /// <param name="filterConditon"></param>
        /// <returns></returns>
        public DataSet getTradeTranList(string filterConditon)
        {
            DataBase dataBase = new DataBase();

            // filterConditon must be a non-empty SQL predicate over the joined tables because it
            // follows a fixed ' AND ', and it is not escaped. The BillAdd R test sits in the ON
            // clause rather than the WHERE clause, so a bill with no matching BillAdd row still
            // appears, with null Name, PartyBillNo and Add1, instead of being dropped. Account is
            // also left-joined, so a bill with a missing account still appears.
            string sqlString = "SELECT Billmast.BillmastId,Billmast.BillNo,Billmast.VcNo,Billmast.Dt,"
                                 + "Billmast.TotDr,BIllmast.TotCr, Billmast.LocId, Billmast.SecId, BillAdd.Name,"
                                 + "BIlladd.PartyBillNo,BIlladd.Add1,Account.Account,Account.Pfix,Billmast.UN "
                                 + " FROM Billmast "
                                 + Settings.dbNoLockString
                                 + " LEFT OUTER JOIN BillAdd "
                                 + Settings.dbNoLockString
                                 + " ON Billmast.BillmastId = BillAdd.BillmastId AND BillAdd.R = 0 "
                                 + " LEFT OUTER JOIN Account "
                                 + Settings.dbNoLockString
                                 + " ON Billmast.AcmastId = Account.AcmastId "
                                 + " WHERE Billmast.R = 0 "
                                 + " AND " + filterConditon
                                 + " ORDER BY Billmast.TNo DESC ";

            // Declared outside the using block so the filled DataSet can still be returned after
            // the connection is disposed.
            DataSet dsResult;
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

        /// <summary>
        /// This method returns the last 10 transactions for the given filter condition.
        /// </summary>
        /// <param name="filterConditon"></param>
        /// <returns></returns>
        public DataSet getLast10TradeTranList(string filterConditon)
        {
            DataBase dataBase = new DataBase();

            // The query text is the same as in getTradeTranList except for TOP 10. Together with
            // ORDER BY Billmast.TNo DESC, it keeps the ten matching bills with the highest TNo: if
            // bills with TNo 1 to 25 match, it returns 25 down to 16. Fewer matches return fewer
            // rows.
            string sqlString = "SELECT TOP 10 Billmast.BillmastId,Billmast.BillNo,Billmast.VcNo,Billmast.Dt,"
                                 + "Billmast.TotDr,BIllmast.TotCr, Billmast.LocId, Billmast.SecId, BillAdd.Name,"
                                 + "BIlladd.PartyBillNo,BIlladd.Add1,Account.Account,Account.Pfix,Billmast.UN "
                                 + " FROM Billmast "
                                 + Settings.dbNoLockString
                                 + " LEFT OUTER JOIN BillAdd "
                                 + Settings.dbNoLockString
                                 + " ON Billmast.BillmastId = BillAdd.BillmastId AND BillAdd.R = 0 "
                                 + " LEFT OUTER JOIN Account "
                                 + Settings.dbNoLockString
                                 + " ON Billmast.AcmastId = Account.AcmastId "
                                 + " WHERE Billmast.R = 0 "
                                 + " AND " + filterConditon
                                 + " ORDER BY Billmast.TNo DESC ";

            DataSet dsResult;
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

        /// <summary>
        /// This method is used to get only Billmast values
        /// used in update
        /// </summary>
        /// <param name="billMastID"></param>
        /// <returns></returns>
        public DataSet getEntityproperty(string billMastID)
        {
            DataBase dataBase = new DataBase();
            
            // Returns every Billmast column for one id. The id is quoted as a string literal, so
            // an input of ab'c is sent as 'ab''c'.
            string sqlString = "SELECT Billmast.* FROM Billmast "
                               + Settings.dbNoLockString
                               + " WHERE BillMast.BillMastId ='" + escapeSql(billMastID) + "'";

            DataSet dsResult;
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

        public DataSet getItemBatchByBillMastId(string billMastId)
        {
            DataBase dataBase = new DataBase();

            // ItMast is an inner join, so lines whose item fails ItMast's T and R tests are left
            // out. ItRefMast is a left join with its R test in the ON clause, so a line without a
            // batch row stays in the result with null TrackNo and ItRefMastId.
            string sqlString = " SELECT ItRef_F.ItRef_FId"
                              + ",ItRef_F.ItmastId, ItMast.ItName, ItMast.CitCode, " 
                              + " ItRefMast.TrackNo" 
                              + ",ItRefMast.ItRefMastId " 
                              + " FROM ItRef_F "
                              + Settings.dbNoLockString
                              + " INNER JOIN ItMast "
                              + Settings.dbNoLockString
                              + " ON ItRef_F.ItmastId = ItMast.ItMastID "
                              + " LEFT OUTER JOIN ItRefMast "
                              + Settings.dbNoLockString
                              + " ON ItRef_F.ItRefMastId = ItRefMast.ItRefMastID AND ItRefMast.R = 0 "
                              + " WHERE ItRef_F.R = 0 AND ItMast.T = 0 AND ItMast.R = 0"
                              + " AND  ItRef_F.BillmastId = '" + escapeSql(billMastId) + "'";

            DataSet dsResult;
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

        public DataSet getItemRackByBillmastID(string billmastid)
        {
            DataBase dataBase = new DataBase();
            // Inner join on Rack: a line whose RackId has no Rack row is omitted, so the result
            // can hold fewer rows than the bill has lines. The rack name comes back under the
            // alias RAckName.
            string sqlString = " SELECT ItRef_F.ItRef_FID,ItRef_F.RackId, Rack.Name As RAckName "
                             + " FROM ItRef_F "
                             + Settings.dbNoLockString
                             + " INNER JOIN Rack  "
                             + Settings.dbNoLockString
                             + " ON ItRef_F.RackId = Rack.Rackid "
                             + " WHERE ItRef_F.R = 0 AND ItRef_F.BillmastId = '" + escapeSql(billmastid) + "'";


            DataSet dsResult;
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

        public DataSet getUnitListByBillMastId(string billMastId)
        {
            DataBase dataBase = new DataBase();

            // Looks up the unit named by ItRef_F.UnitId for each line. Both joins are inner with
            // Unit filters, so a line whose unit is missing or filtered out does not appear.
            string sqlString = "SELECT ItRef_F.ItRef_FId,"
                              + "ItRef_F.UnitId,Unit.UnitName "
                              + " FROM ItRef_F "
                              + Settings.dbNoLockString
                              + " INNER JOIN Unit "
                              + Settings.dbNoLockString
                              + " ON ItRef_F.UnitId = Unit.UnitId"
                              + " WHERE Unit.T = 0 AND Unit.R = 0 AND ItRef_F.R = 0 "
                              + " AND ItRef_F.billMastId ='" + escapeSql(billMastId) + "'";

            DataSet dsResult;
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

        public DataSet getTUnitListByBillMastId(string billMastId)
        {
            DataBase dataBase = new DataBase();

            // Differs from getUnitListByBillMastId only in joining on TUnitId, so the two results
            // can have different row counts for the same bill.
            string sqlString = "SELECT ItRef_F.ItRef_FId,"
                                + "ItRef_F.TUnitId,Unit.UnitName "
                                + " FROM ItRef_F "
                                + Settings.dbNoLockString
                                + " INNER JOIN Unit "
                                + Settings.dbNoLockString
                                + " ON ItRef_F.TUnitId = Unit.UnitId"
                                + " WHERE Unit.T = 0 AND Unit.R = 0 AND ItRef_F.R = 0 "
                                + " AND ItRef_F.billMastId ='" + escapeSql(billMastId) + "'";

            DataSet dsResult;
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn, CommandType.Text, sqlString);
            }
            return dsResult;
        }

        public DataSet getBillGoodsTrackNoListByBillMastId(string billmastID)
        {
            // All joins are inner, so a goods entry appears only when its GoodsMast row and a
            // GoodsAdd row both pass the filters. A GoodsMast with several passing GoodsAdd rows
            // is repeated once per row.
            string sqlString = "SELECT BillGoods.GoodsMastId, GoodsMast.BillNo, "
                                + "GoodsAdd.PartyBillNo, GoodsMast.Dt,GoodsMast.RefNo "
                                + "FROM BillGoods "
                                + "INNER JOIN  GoodsMast "
                                + "ON BillGoods.GoodsMastId = GoodsMast.GoodsMastId "
                                + "INNER JOIN  GoodsAdd "
                                + "ON GoodsMast.GoodsMastId = GoodsAdd.GoodsMastId "
                                + " WHERE BillGoods.R = 0 AND GoodsMast.R = 0 AND GoodsMast.T = 0 "
                                + "AND GoodsAdd.R = 0 "
                                + " AND BillGoods.BillMastId ='" + escapeSql(billmastID) + "'";

            DataSet dsResult;
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

        /// <summary>
        /// This method is used to get sub no value for display in lowerpanel
        /// </summary>
        /// <param name="billmastID"></param>
        /// <returns></returns>
        public DataSet getSubNoValuelistByBillmastId(string billmastID)
        {
            DataBase dataBase = new DataBase();

            // Joins BillTerm.AcSubId to AcMast.AcMastId, so Account and Name describe the sub
            // account of each bill term. Terms whose sub account is missing or fails the AcMast
            // filters are omitted.
            string sqlString = " SELECT  AcMast.Account,AcMast.Name,BillTerm.AcmastId,BillTerm.acheadid, BillTerm.AcSubId"
                              + " FROM AcMast  "
                              + Settings.dbNoLockString
                              + "  INNER JOIN BillTerm  "
                              + Settings.dbNoLockString
                              + "  ON AcMast.AcMastId = BillTerm.AcSubId"
                              + "  WHERE Acmast.R = 0 AND Acmast.T = 0 AND BillTerm.R = 0"
                              + " AND  BillTerm.BillMastId = '" + escapeSql(billmastID) + "'";

            DataSet dsResult;
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

        /// <summary>
        /// This method returns sum for charges and itdetails for all the voucher. 
        /// Filter string will have clause with billmastid-in statement
        /// contains taxrate field too
        /// </summary>
        /// <param name="filterString"></param>
        /// <returns></returns>
        public DataSet getItrefDetSumRowsForAllVoucher(string filterString)
        {
            // filterString must be a predicate over itrefdet, and it is appended unescaped after
            // 'R = 0 AND '. Rows are summed per pair of ItAcmastId and TaxRate. For example, costs
            // 100 and 50 for the same account at rate 5 give one row with COST 150, while a third
            // row at rate 12 stays separate. ItAcHeadId and ItAcSubId are selected as null
            // constants so the result still has those columns.
            string sqlString = "select SUM(COST) AS COST,SUM(Discount) AS Discount,TaxRate,"
                               + "ItAcmastId , null as ItAcHeadId,null as ItAcSubId "
                               + " from itrefdet where R = 0 AND " + filterString
                               + " group by ItAcmastId,TaxRate ";

            DataSet dsResult;
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }

        public DataSet getBillTermSumRowsForAllVoucher(string filterString)
        {
            // Totals BillTerm.Amount per pair of ACMASTID and VATCLASSID, with the same filter
            // rules. ACHEADID and ACSUBID are null constants, matching the placeholder columns of
            // getItrefDetSumRowsForAllVoucher.
            string sqlString = "select SUM(Amount) AS AMOUNT, "
                                + "ACMASTID,null as ACHEADID,null as ACSUBID,VATCLASSID from billterm "
                                + " where BillTerm.R = 0 AND " + filterString + " GROUP BY ACMASTID,VATCLASSID";

            DataSet dsResult;
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                dsResult = dataBase.ExecuteDataset(cn,CommandType.Text, sqlString);
            }
            return dsResult;
        }


        /// <summary>
        /// This method returns totdiscount for all the voucher. 
        /// Filter string will have clause with billmastid-in statement
        /// </summary>
        /// <param name="filterString"></param>
        /// <returns></returns>
        public decimal getTotDiscountForAllVoucher(string filterString)
        {
            string sqlString = "SELECT sum(TotDiscount) As TotDiscount FROM BillAdd "
                               + Settings.dbNoLockString
                               + " WHERE R= 0 AND " + filterString;

            Object objResult;
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                objResult = dataBase.ExecuteScalar(cn,CommandType.Text, sqlString);
            }
            // A SQL SUM over no matching rows yields NULL, which arrives as DBNull.Value; both
            // that and a null result map to 0. Otherwise the value is turned into text and parsed
            // back, so a sum of 12.50 and 7.25 comes back as 19.75.
            return (objResult == null || objResult == DBNull.Value) ? 0 : decimal.Parse(objResult.ToString());

        }

        public decimal getTotRoundOffForAllVoucher(string filterString)
        {
            string sqlString = "SELECT sum(Roundoff) As TotRoundoff FROM BillAdd "
                               + Settings.dbNoLockString
                               + " WHERE R= 0 AND " + filterString;

            Object objResult;
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                objResult = dataBase.ExecuteScalar(cn,CommandType.Text, sqlString);
            }
            // Same null handling as getTotDiscountForAllVoucher, so no matching BillAdd rows gives
            // 0 rather than an exception.
            return (objResult == null || objResult == DBNull.Value) ? 0 : decimal.Parse(objResult.ToString());

        }

        /// <summary>
        /// returns billMastId of the consolidated voucher
        /// This could be transfer-in voucher,
        /// AC debit voucher, or consolidated tax invoice
        /// </summary>
        /// <param name="billmastid"></param>
        /// <returns></returns>
        public String getConsolidatedVoucherBillMastID(string billmastid)
        {
            // Finds the BillmastDet row whose RefBillmastid points at the given bill and returns
            // that row's billmastid.
            string sqlString = "SELECT billmastid  from BillmastDet"
                                 + " where RefBillmastid = '" + escapeSql(billmastid) + "'"
                                 + " AND  r = 0 ";

            object objResult;
            DataBase dataBase = new DataBase();
            using (IDbConnection cn = dataBase.GetConnection())
            {
                objResult = dataBase.ExecuteScalar(cn,CommandType.Text, sqlString);
            }
            // A null result becomes string.Empty, so callers must test for an empty string rather
            // than null. A DBNull value also prints as an empty string.
            return (objResult == null) ? string.Empty : objResult.ToString();
        }

        private static string escapeSql(string value)
        {
            // Doubles each apostrophe so the value can sit inside the single-quoted literals
            // above; for example, ab'c becomes ab''c. A null value passes through as null, which
            // string concatenation then renders as an empty literal ''.
            return value == null ? null : value.Replace("'", "''");
        }


    }
}
