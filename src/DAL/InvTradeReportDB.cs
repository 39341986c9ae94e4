/*
 * Builds SQL text for inventory, trading, register and tax-return reports and returns each result
 * as a DataSet. Every public method follows the same path. It joins caller-supplied filter text to
 * fixed joins and filters in one query string, takes a connection from DataAccess.DataBase, runs
 * the text through ExecuteDataset, and disposes the connection in a finally block, so no
 * connection or state is kept between calls. Values that the class itself wraps in quotes go
 * through SqlLiteral first, while condition and group-by fragments are inserted as given and must
 * arrive as finished SQL. Only getItemwiseTrading works on the rows in C# after the query returns,
 * filling rate and amount columns through DataAccess.StockDB.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using Microsoft.JScript;

namespace Inventory.DAL
{
    /// <summary>
    /// Data Methods for Reports related to Inventory
    /// </summary>
    public class InvTradeReportDB          
    {

        /// <summary>
        /// Doubles each single quote so the value can sit between the quotes of a SQL string
        /// literal; for example it's becomes it''s. A null comes back as null, and because C#
        /// concatenation treats null as empty, a null argument ends up as '' in the query text.
        /// </summary>
        private static string SqlLiteral(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Sums item movement per item over lines that match strCondistrig and have r = 0 and t =
        /// 0, grouped by item name, code and itnamek. Each net (sales minus purchase for the three
        /// quantity pairs, cr minus dr for Amount) is multiplied by sp, so sp = -1 flips the sign:
        /// SalesQty 10 and PurchQty 4 give 6, then -6. TaxAmt is summed without the sp factor.
        /// strCondistrig is placed straight after WHERE and ANDed with the fixed filter, so it must
        /// be a complete condition over ItRefDet and ItAll.
        /// </summary>
        public DataSet getBillDetailSummary(string strCondistrig, int sp)
        {
            // sp is concatenated as text, and "* -1" is valid SQL. ItAll is left joined, so a line
            // with no matching item still counts but falls into a group with null name and code.
            string strSql=" SELECT     (SUM(SalesQty) - SUM(PurchQty))* "+ sp +" AS SalesQty, (SUM(MSalesQty) - SUM(MPurchQty))* "+ sp +" AS MSalesQty,  (SUM(TSalesQty) - SUM(TPurchQty)) * "+ sp +" AS TSalesQty, ( SUM(cr) - SUM(dr))*"+ sp +" AS Amount,sum(TAx) as TaxAmt , ItAll.itName, ItAll.CitCode ,ItAll.itnamek FROM    ItRefDet " +
				" left join ItAll on itrefdet.Itmastid = ItAll.itmastid " +
					" where  " + strCondistrig + " and itrefdet.r = 0 and itrefdet.t = 0 "+
					" group by ItAll.itname, ItAll.citcode,ItAll.itnamek ";
			// GetConnection supplies the connection, and the finally block disposes it whether
			// ExecuteDataset returns or throws. The return inside try still runs the finally
			// before the caller receives the DataSet.
			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
						ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
						return ds;
            }
            finally
            {
                // The null check keeps the finally block from throwing when GetConnection has
                // returned null.
                if (dbConn != null)
                    dbConn.Dispose();
            }
        }
        /// <summary>
        /// Produces the same sp-scaled sums as the two-argument overload, but strGroupBy supplies
        /// both the trailing select columns and the GROUP BY list. It must therefore be a
        /// comma-separated column list that is valid in both places, for example "ItAll.itName,
        /// LocSec.name". The fixed text never reads billmast, acsub, ItRefMast, LocSec or the
        /// second LocSec aliased Section. They matter only when strCondistrig or strGroupBy refers
        /// to them, and as left joins they keep a line whose match is missing.
        /// </summary>
        public DataSet getBillDetailSummary(string strCondistrig, string strGroupBy, int sp)
        {
            // strGroupBy is inserted after the aggregates, so its columns come at the end of each
            // row, after TaxAmt.
            string strSql = " SELECT     (SUM(SalesQty) - SUM(PurchQty))*" + sp + " AS SalesQty, (SUM(MSalesQty) - SUM(MPurchQty))*" + sp + " AS MSalesQty,  (SUM(TSalesQty) - SUM(TPurchQty))*" + sp + " AS TSalesQty, (SUM(cr) - SUM(dr))*" + sp + " AS Amount, sum(TAx) as TaxAmt ,"+ strGroupBy +" FROM    ItRefDet  left join ItAll on itrefdet.Itmastid = ItAll.itmastid "+
				"   left join billmast on itrefdet.billmastid = billmast.billmastid  left join acsub on itrefdet.acsubid = acsub. acmastid  left join ItRefMast on itrefdet.ItRefMastid = ItRefMast.ItRefMastid  left join LocSec on itrefdet.LocId = locSec.LocsecId  Left join LocSec as Section  on billmast.secId = Section.locsecid  where  " + strCondistrig + " and  itrefdet.r = 0 and itrefdet.t = 0  group by "+ strGroupBy + "";
			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Builds a line-level register with one row per item, account head, party and bill,
		/// holding the sp-scaled nets. Rows are ordered by item group, item code, bill date and
		/// bill number. The acsub text fields pass through isnull, so a missing party shows ''
		/// rather than null. TotDr and TotCr are constant 0 here; the overload that takes
		/// strGroupBy fills them from billmast.
		/// </summary>
		public DataSet getBillDetail(string strCondistrig, int sp)
		{
			// SevaQty is 0 when the item's pipe product has QtyColumn = 0 and equals the sp-scaled
			// sales net otherwise. A null QtyColumn (no pipe product) fails the = 0 test, so it
			// also takes the net. Narration is left joined only on rows with R = 0 and T = 0, so a
			// bill without one keeps its rows with null narration.
			string strSql=" SELECT (SUM(SalesQty) - SUM(PurchQty))*"+ sp +" AS SalesQty,(SUM(MSalesQty) - SUM(MPurchQty))*"+ sp +" AS MSalesQty,  (SUM(TSalesQty) - SUM(TPurchQty) )*"+ sp +" AS TSalesQty, (SUM(cr) - SUM(dr))*"+ sp  +" AS Amount, ItAll.itName, ItAll.CitCode, ItAll.ItGrpName, ItAll.itnamek,isnull(account.account,'') as AcHead,isnull(acsub.account,'') as acno,isnull(acsub.ECCNo,'') as ECCNo, isnull(acsub.name,'') as PartyName,0 as TotDr, 0 as TotCr,billmast.BillNo, Billmast.Dt,BillMast.VCNO,billmast.Pfix,Billmast.Sfix, "+
				"  CASE WHEN Pipeproduct.QtyColumn=0 THEN 0 ELSE (SUM(SalesQty) - SUM(PurchQty))*"+ sp + " END as SevaQty,Narration.Narration,Narration.NarrationK " +
				"  ,Acsub.TaxNo "+
				"  FROM ItRefDet  left join ItAll on itrefdet.Itmastid = ItAll.itmastid  left join account on itrefdet.acmastid = account.acmastid  left join acsub on itrefdet.acsubid = acsub. acmastid  left join billmast on itrefdet.billmastid = billmast.billmastid  left join AcMast on itrefdet.AcMastid = AcMast.AcMastid  left join ItRefMast on itrefdet.ItRefMastid = ItRefMast.ItRefMastid  left join Pipeproduct on ItAll.pipeProductid = Pipeproduct.pipeProductid   Left join narration on billmast.billmastid = narration.Billmastid  and narration.R = 0 and narration.T = 0  where  " + strCondistrig + " and itrefdet.r = 0 and itrefdet.t = 0  group by ItAll.itname, ItAll.citcode,ItAll.ItGrpName,ItAll.itnamek, account.account, acsub.account,acsub.eccno , acsub.name, billmast.BillNo,BillMast.VCNO,billmast.Pfix,Billmast.Sfix,Billmast.Dt,Pipeproduct.QtyColumn,Narration.Narration,Narration.NarrationK ,AcSub.TaxNo "+
				" Order by ItAll.ItGrpName,ItAll.citcode, Billmast.Dt, Billmast.BillNo ";
			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Follows the shape of getBillDetail but reads PhySalesQty and phyPurchQty, and takes bill
		/// number and date from GoodsMast through GoodsMastID instead of billmast. Only the
		/// quantity net is multiplied by sp. Amount is a plain SUM(Amount), so a negative sp does
		/// not flip it. Rows are ordered by item group, item code, GoodsMast date and bill number.
		/// </summary>
		public DataSet getTrackDetail(string strCondistrig, int sp)
		{
			string strSql=" SELECT (SUM(PhySalesQty) - SUM(phyPurchQty))*"+ sp +" AS SalesQty, SUM(Amount) AS Amount, ItAll.itName, ItAll.CitCode, ItAll.ItGrpName, ItAll.itnamek,isnull(account.account,'') as AcHead,isnull(acsub.account,'') as acno, isnull(acsub.name,'') as PartyName,0 as TotDr, 0 as TotCr,GoodsMast.BillNo, GoodsMast.Dt FROM "+
				" ItRefDet  left join ItAll on itrefdet.Itmastid = ItAll.itmastid  left join account on itrefdet.acmastid = account.acmastid  left join acsub on itrefdet.acsubid = acsub. acmastid  left join GoodsMast on itrefdet.GoodsMastID = GoodsMast.GoodsMastId  left join AcMast on itrefdet.AcMastid = AcMast.AcMastid  left join ItRefMast on itrefdet.ItRefMastid = ItRefMast.ItRefMastid  where "+ strCondistrig +" and itrefdet.r = 0 and itrefdet.t = 0 "+
				" group by ItAll.itname, ItAll.citcode,ItAll.ItGrpName,ItAll.itnamek, account.account, acsub.account,acsub.name, GoodsMast.BillNo,GoodsMast.Dt "+
				" Order by ItAll.ItGrpName,ItAll.citcode, GoodsMast.Dt, GoodsMast.BillNo ";
			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Grouped form of getBillDetail, where strGroupBy sets both the trailing select columns
		/// and the GROUP BY list. TotDr and TotCr use max over billmast values because a bill's
		/// totals repeat on every one of its lines, so max yields the bill's figure once per group.
		/// isnull turns a missing billmast into 0. When a group spans several bills, the result is
		/// the largest bill total in that group, not a sum.
		/// </summary>
		public DataSet getBillDetail(string strCondistrig, string strGroupBy,  int sp)
		{
			string strSql=" SELECT (SUM(SalesQty) - SUM(PurchQty))*"+ sp +" AS SalesQty, (SUM(MSalesQty) - SUM(MPurchQty) )*"+ sp +" AS MSalesQty,  ( SUM(TSalesQty) - SUM(TPurchQty) )*"+ sp +" AS TSalesQty, (SUM(cr) - SUM(dr))*"+ sp +" AS Amount, max(isnull(billmast.TotDr,0)) as TotDr, max(isnull(Billmast.TotCr,0)) as TotCr,"+ strGroupBy +" "+
				" FROM    ItRefDet  left join ItAll on itrefdet.Itmastid = ItAll.itmastid  left join account on itrefdet.acmastid = account.acmastid  left join acsub on itrefdet.acsubid = acsub. acmastid  left join billmast on itrefdet.billmastid = billmast.billmastid  left join AcMast on itrefdet.AcMastid = AcMast.AcMastid  left join ItRefMast on itrefdet.ItRefMastid = ItRefMast.ItRefMastid  where  " + strCondistrig + " and itrefdet.r = 0 and itrefdet.t = 0  group by "+ strGroupBy +"";
			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Grouped form of getTrackDetail: it reads physical quantities, joins GoodsMast, and
		/// scales only the quantity by sp. TotDr and TotCr are constant 0 columns, which gives it
		/// the same TotDr and TotCr columns that the grouped getBillDetail returns.
		/// </summary>
		public DataSet getTrackDetail(string strCondistrig, string strGroupBy, int sp)
		{
			string strSql=" SELECT (SUM(phySalesQty) - SUM(phyPurchQty))*"+ sp +" AS SalesQty,   SUM(amount) AS Amount, 0 as TotDr, 0 as TotCr,"+ strGroupBy +" "+
				" FROM    ItRefDet  left join ItAll on itrefdet.Itmastid = ItAll.itmastid  left join account on itrefdet.acmastid = account.acmastid  left join acsub on itrefdet.acsubid = acsub. acmastid  left join GoodsMast on itrefdet.GoodsMastid = GoodsMast.GoodsMastID  left join AcMast on itrefdet.AcMastid = AcMast.AcMastid  left join ItRefMast on itrefdet.ItRefMastid = ItRefMast.ItRefMastid "+
				" where  " + strCondistrig + " and itrefdet.r = 0 and itrefdet.t = 0  group by "+ strGroupBy +"";
			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}

		/// <summary>
		/// Pairs every sales account with the output-tax accounts of the same TaxGroup. Both
		/// derived tables read Account joined to VatClass and add condiString. Amount comes from
		/// the database function AcTrade, with Common.Settings.dbFuncPfix placed before its name,
		/// called with the account, the period, the location, the section and 0; isnull turns a
		/// null result into 0. The LEFT OUTER JOIN keeps a sales account with no matching output
		/// account and leaves Vaccount and Vamount null. A TaxGroup with two output accounts
		/// returns each of its sales accounts twice.
		/// </summary>
		public DataSet getSummerisedAcSalesWithTaxBreakUp(string fromDate, string toDate,string strLocID,string strSecID,string condiString ,string orderString)
		{
			DataAccess.DataBase db=new DataAccess.DataBase();
			
			// condiString gains a VatType filter through AND, so it must already be a complete
			// condition over Account and VatClass, such as 1=1 when nothing more is wanted.
			string condiStringOPTax = condiString + " AND VatClass.VatType = 'SALE'";
            string strAcVatTotSales = "(SELECT Account.vatClassId,Account.Account,VatClass.TaxGroup, ISNULL(" + Common.Settings.dbFuncPfix + "AcTrade(Account.AcmastId,'" + SqlLiteral(fromDate) + "','" + SqlLiteral(toDate) + "','" + SqlLiteral(strLocID) + "','" + SqlLiteral(strSecID) + "',0),0) AS Amount " +
                " FROM Account " + Common.Settings.dbNoLockString + " INNER JOIN " +
				" VatClass " + Common.Settings.dbNoLockString + " ON Account.vatClassId = VatClass.VatClassId WHERE " + condiStringOPTax + " ) AS TOTSALES";


			// The output side takes VatType OUTPUT and OUTPUTCST together in one derived table, so
			// both kinds join to the sales side on TaxGroup in the same way.
			string condiStringOutputTaXs = condiString + " AND VatClass.VatType IN ('OUTPUT','OUTPUTCST')";
            string strAcVatTotVAT = "(SELECT Account.vatClassId,Account.Account,VatClass.TaxGroup, ISNULL(" + Common.Settings.dbFuncPfix + "AcTrade(Account.AcmastId,'" + SqlLiteral(fromDate) +"','" + SqlLiteral(toDate) + "','" + SqlLiteral(strLocID) + "','" + SqlLiteral(strSecID) + "',0),0) AS Amount "+
				" FROM Account " + Common.Settings.dbNoLockString + " INNER JOIN  " +
				" VatClass "+ Common.Settings.dbNoLockString + " ON Account.vatClassId = VatClass.VatClassId WHERE " + condiStringOutputTaXs + " ) AS TOTVOUTPUT";

			// Both derived tables return a column named TaxGroup, so the result holds two TaxGroup
			// columns; the second is null when no output account matched.
			string strSql = "SELECT TOTSALES.Account,TOTSALES.TaxGroup,TOTSALES.Amount, TOTVOUTPUT.Account AS Vaccount,TOTVOUTPUT.TaxGroup,TOTVOUTPUT.Amount As Vamount " +
                " FROM " + strAcVatTotSales + " LEFT OUTER JOIN "+ strAcVatTotVAT + " ON TOTSALES.TaxGroup = TOTVOUTPUT.TaxGroup " ;

		    IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
					ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
					return ds;
			}
			finally
			{
						if (dbConn != null) 
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Returns one row of totals for bills of one voucher type dated fromdate through todate
		/// inclusive. OUTAMT is SUM(CR), InAmt is SUM(DR), and the third column, which has no
		/// alias, is SUM(Amount). The dates are compared as quoted literals, so they must be in a
		/// form the server converts to dates. With no matching lines the single row still comes
		/// back, holding nulls.
		/// </summary>
		public DataSet getInOutAmount(string fromdate,string todate,string strLocID, string strSecID, string vcTypeID)
		{
			string strSql="select SUM(itrefdet.CR) AS OUTAMT, SUM(itrefdet.DR) as InAmt,SUM(itrefdet.Amount) from Billmast " +
                " inner join " +
				" itrefdet on " +
				" billmast.billmastid = itrefdet.billmastid " +
				" where  BILLMAST.R = 0 AND BILLMAST.T = 0 AND itrefdet.r=0 AND " +
				" billmast.dt >='"+ SqlLiteral(fromdate) + "' and billmast.Dt <='"+ SqlLiteral(todate) + "' and billmast.vctypeId ='"+ SqlLiteral(vcTypeID) +"'";

			// "#ALL" means no location filter. Any other value, including null (which becomes ''),
			// adds an exact match on Billmast.LocID. The comparison is case-sensitive, so "#all"
			// is treated as an ID.
			if(strLocID!= "#ALL")
			{
				strSql += " AND Billmast.LocID ='" + SqlLiteral(strLocID) +"'";
			}
			// Section is checked on its own, so a section can be filtered while location stays
			// "#ALL".
			if(strSecID!= "#ALL")
			{
				strSql += " AND Billmast.SecID ='" + SqlLiteral(strSecID) +"'";
			}

			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
						if (dbConn != null) 
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Breaks the sales register down by product, sales account, VAT class, tax account and tax
		/// rate. Q_refdet sums each bill's item lines per VAT class, item reference, item and sales
		/// account. Q_refTerm sums that bill's tax terms per item reference, tax account and rate,
		/// using only accounts whose acsuperid is '#ACMASDUTIESANDTAXES'. The two are left joined
		/// on bill and item reference and summed again by the outer query, so a line group with no
		/// tax term keeps its sales amount with null tax columns.
		/// </summary>
		public DataSet getAcSalesRegWithTaxBreakUp(string fromDate, string toDate,string strLocID, string strSecID, string condiString ,string orderString, string strVCtypeID)
		{
			
			DataAccess.DataBase db=new DataAccess.DataBase();

			// All five inputs are escaped once here, so the query text below inserts them directly
			// inside quotes without calling SqlLiteral again.
			fromDate = SqlLiteral(fromDate);
			toDate = SqlLiteral(toDate);
			strLocID = SqlLiteral(strLocID);
			strSecID = SqlLiteral(strSecID);
			strVCtypeID = SqlLiteral(strVCtypeID);

			// Starts as 1=1 so the text can always be ANDed into the WHERE clauses, even when both
			// filters are "#ALL". A location replaces it, and a section is appended with AND. For
			// example, location L1 with section S2 gives Billmast.LocId ='L1' AND Billmast.SecId
			// ='S2', while "#ALL" with S2 gives 1=1 AND Billmast.SecId ='S2'.
			string strlocIDSecId="1=1";

			if (strLocID != "#ALL")
			{
				strlocIDSecId = "Billmast.LocId ='" + strLocID +"'";
			}
			if (strSecID != "#ALL")
			{
				strlocIDSecId = strlocIDSecId + " AND Billmast.SecId ='" + strSecID + "'";
			}


			string strSql = "";

			// Voucher type "#3" is the only case that sums itrefdet.Cr as the sales amount; every
			// other type sums itrefdet.Amount. The two query texts are otherwise the same, so any
			// change to joins, filters or grouping must be made in both.
			if(strVCtypeID == "#3")
			{
				// BETWEEN on billmast.dt includes both end dates. The voucher type, date and
				// location filters are repeated inside the tax subquery, which limits the summed
				// terms to the same set of bills.
				strSql = " select itall.ProductName as itGrpname,SaleAcHead.account as SalesAc ,VatType, TaxAcHEad.Account as TaxAc, TaxRate,sum(SalesAmt) as salesAmt, sum(Roundoff) as Roundoff,   Sum(taxAmt) as TaxAmt " +
						" from( " +
						" select  Q_refdet.VatType,Q_refdet.BillMastId,Q_refdet.itmastid,Q_refdet.itRefMastId,Q_refdet.amt as SalesAmt,Q_refdet.Roundoff,Q_refTerm.amt as TaxAmt ,Q_refdet.SaleAcMastId, Q_refTerm.TaxAcMastId,Q_refTerm.TaxRate " +
						" from ( select VatClass.name as VatType,itrefdet.billmastid,itrefdet.itrefmastid,itrefdet.itMastId,itrefdet.itacmastid as SaleAcMastId,  " +
						" SUM(itrefdet.Cr) as amt ,max(billadd.Roundoff) as RoundOff " +
						" from itrefdet " +
						" inner join billmast on " +
						" itrefdet.billmastid = billmast.billmastid " +
						" left join billtypeset on billmast.vctypesubid =  billtypeset.allmastid left join vatclass on billtypeset.VatClassHeadID = vatclass.VatClassID " +
						" Left join billadd on billmast.Billmastid =  billadd.billmastID " +
						" where billmast.Vctypeid = '"+ strVCtypeID + "' and  billmast.dt  between " +
						" '"+ fromDate +"' and '"+ toDate +"' and "+ strlocIDSecId +" and itrefdet.r=0 group by VatClass.name,itrefdet.BillMastId,itrefdet.itRefMastId ,itrefdet.itmastid  ,itrefdet.itacmastid ) " +
						" Q_refdet  left join   ( select  VatClass.name as VatType, itrefterm.billmastid,itrefterm.itrefmastid,itrefterm.acmastid as TaxAcMastId,itrefterm.TaxRate, SUM(itrefterm.Amount) as amt   from itrefterm   inner join billmast on  itrefterm.billmastid = billmast.billmastid" +
						"	left join billtypeset on billmast.vctypesubid =  billtypeset.allmastid left join vatclass on billtypeset.VatClassHeadID = vatclass.VatClassID " +
						" left join acmast on itrefterm.acmastid = acmast.acmastid " +
						" where acmast.acsuperid ='#ACMASDUTIESANDTAXES' and  billmast.Vctypeid = '"+ strVCtypeID + "' and billmast.dt   between  '"+ fromDate +"' and '"+ toDate +"' and "+ strlocIDSecId +" and itrefterm.r=0 group by VatClass.name,itrefterm.BillMastId,itrefterm.itRefMastId , itrefterm.acmastid,itrefterm.TaxRate  ) " +
						" Q_refTerm   on  Q_refdet.BillMastId=Q_refTerm.BillmastId  and Q_refdet.itRefMastId=Q_refTerm.ItRefMastId  ) as SalesTaxDetail " +
						" left join itall on SalesTaxDetail.itmastid = itall.itmastid " +
						" left join account as SaleAcHead on SaleAcHead.acmastid = SalesTaxDetail.SaleAcMastId " +
						" left join account as TaxAcHEad  on TaxAcHEad.acmastid = SalesTaxDetail.TaxAcMastId " +
						" group by itall.ProductName,SaleAcHead.account  ,VatType, TaxAcHEad.Account, TaxRate ";
			}
			else
			{
				strSql = " select itall.ProductName as itGrpname,SaleAcHead.account as SalesAc ,VatType, TaxAcHEad.Account as TaxAc, TaxRate,sum(SalesAmt) as salesAmt, sum(Roundoff) as Roundoff,   Sum(taxAmt) as TaxAmt " +
						" from( " +
						" select  Q_refdet.VatType,Q_refdet.BillMastId,Q_refdet.itmastid,Q_refdet.itRefMastId,Q_refdet.amt as SalesAmt,Q_refdet.Roundoff,Q_refTerm.amt as TaxAmt ,Q_refdet.SaleAcMastId, Q_refTerm.TaxAcMastId,Q_refTerm.TaxRate " +
						" from ( select VatClass.name as VatType,itrefdet.billmastid,itrefdet.itrefmastid,itrefdet.itMastId,itrefdet.itacmastid as SaleAcMastId,  " +
						" SUM(itrefdet.Amount) as amt ,max(billadd.Roundoff) as RoundOff " +
						" from itrefdet " +
						" inner join billmast on " +
						" itrefdet.billmastid = billmast.billmastid " +
						" left join billtypeset on billmast.vctypesubid =  billtypeset.allmastid left join vatclass on billtypeset.VatClassHeadID = vatclass.VatClassID " +
						" Left join billadd on billmast.Billmastid =  billadd.billmastID " +
						" where billmast.Vctypeid = '"+ strVCtypeID +"' and  billmast.dt  between " +
						" '"+ fromDate +"' and '"+ toDate +"' and "+ strlocIDSecId +" and itrefdet.r=0 group by VatClass.name,itrefdet.BillMastId,itrefdet.itRefMastId ,itrefdet.itmastid  ,itrefdet.itacmastid ) " +
						" Q_refdet  left join   ( select  VatClass.name as VatType, itrefterm.billmastid,itrefterm.itrefmastid,itrefterm.acmastid as TaxAcMastId,itrefterm.TaxRate, SUM(itrefterm.Amount) as amt   from itrefterm   inner join billmast on  itrefterm.billmastid = billmast.billmastid" +
						"	left join billtypeset on billmast.vctypesubid =  billtypeset.allmastid left join vatclass on billtypeset.VatClassHeadID = vatclass.VatClassID " +
						" left join acmast on itrefterm.acmastid = acmast.acmastid " +
						" where acmast.acsuperid ='#ACMASDUTIESANDTAXES' and  billmast.Vctypeid = '"+ strVCtypeID +"' and billmast.dt   between  '"+ fromDate +"' and '"+ toDate +"' and "+ strlocIDSecId +" and itrefterm.r=0 group by VatClass.name,itrefterm.BillMastId,itrefterm.itRefMastId , itrefterm.acmastid,itrefterm.TaxRate  ) " +
						" Q_refTerm   on  Q_refdet.BillMastId=Q_refTerm.BillmastId  and Q_refdet.itRefMastId=Q_refTerm.ItRefMastId  ) as SalesTaxDetail " +
						" left join itall on SalesTaxDetail.itmastid = itall.itmastid " +
						" left join account as SaleAcHead on SaleAcHead.acmastid = SalesTaxDetail.SaleAcMastId " +
						" left join account as TaxAcHEad  on TaxAcHEad.acmastid = SalesTaxDetail.TaxAcMastId " +
						" group by itall.ProductName,SaleAcHead.account  ,VatType, TaxAcHEad.Account, TaxRate ";
			}

					IDbConnection dbConn =db.GetConnection();
					DataSet ds;
			try
			{
						ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
						return ds;
			}
			finally
			{
						if (dbConn != null) 
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Returns one row per bill with its date, number, bill-type name from allmast (matched on
		/// VcTypeSubId) and the totals held in billadd. Both joins are inner, so a bill without an
		/// allmast type or an active billadd row is left out. strCondistrig is ANDed after the
		/// fixed filters and may refer to billmast, allmast or billadd. Rows are ordered by date,
		/// then vcno.
		/// </summary>
		public DataSet getBillSummary(string strCondistrig)
		{
			string strSql = " SELECT Billmast.Dt as Date , BillNo ,allmast.name as Description , TotDr , billadd.totnetamt as TotBillAmount,Billadd.TotTax,Billadd.Roundoff, billadd.totadj, BillAdd.TotAmt ,BillAdd.TotTerm from " +
				" billmast inner join " +
				" allmast on billmast.VcTypeSubId = allmast.allmastid " +
				" inner join " +
				" billadd on billmast.BillmastID = billadd.BillmastID " +
				" where " +
				" billmast.R = 0 and Billmast.T = 0 and billadd.r = 0 and billadd.t = 0 and " + strCondistrig +
				" Order By Dt,vcno ";

			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
						ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
						return ds;
			}
			finally
			{
						if (dbConn != null) 
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Builds a party-wise register with one row per bill, party, section and BillExtra account
		/// fields, holding the summed PurchQty and SalesQty of the bill's active lines. OpQty comes
		/// from the database function dbo.ItOpQty, called with strItMastId, strFromDt, strLocId and
		/// strSecID. Those arguments do not depend on the row, so every row carries the same value.
		/// Rows are ordered by party name, date and bill number.
		/// </summary>
		public DataSet getPartywiseRegister(string strCondistrig, string strItMastId,  string strFromDt, string strLocId, string strSecID)
		{
			// The ItRefDet join carries its own R and T filters in the ON clause, and as an inner
			// join it drops any bill with no active lines. BAccount, BAcHead and BAcSub are
			// separate aliases of Account and AcSub reached through BillExtra, so they do not
			// clash with the party columns.
			string strSql = " SELECT  Billmast.Dt as Date , BillNo , TotDr , billadd.totnetamt as TotBillAmount,Billadd.PartyDt, billadd.PartyBillNo, account.name as Accountname, acsub.Name as PartyName ,acsub.salute,  acsub.pname, acsub.prelation , acsub.doorno, acsub.add1,acsub.add2, acsub.add3,acsub.TaxNo, acsub.MemHdPfix as MemHead,Acsub.MemberNo,locsec.name as   secName , sum(itrefdet.PurchQty) as TotPurchQty,sum(itrefdet.SalesQty) as TotSalesQty,dbo.ItOpQty('" + SqlLiteral(strItMastId)+"','"+SqlLiteral(strFromDt)+"','"+SqlLiteral(strLocId)+"','"+SqlLiteral(strSecID)+"') as OpQty , BAccount.Account as BAc,BAcHead.Account as BAcHead,BAcSub.Account as BAcNo, BAcSub.Name as BName from "+
                " Billmast  inner join  billadd on billmast.BillmastID = billadd.BillmastID " +
                " left join  Account on billmast.AcHeadId = account.AcMastId " +
                " left join AcSub on billmast.AcSubId = AcSub.AcMastId  " +
				" inner join ItRefDet on billmast.BillmastId = ItRefDet. billmastid and itrefdet.R = 0 and itrefdet.T = 0  " +
				" inner join itmast on itrefdet.itmastid =  itmast.itmastid    left join  locsec on itrefdet.secid = locsec.locsecid "+
                " left join billextra on billmast.BillMastID = billextra.billmastid  left join account as BAccount on billextra.AcMastId = BAccount.Acmastid  left join account as BAcHead on BillExtra.AcHeadID = BAcHead.AcMastId  Left Join acSub as BAcSub on BillExtra.collectorsubid = BAcSub.AcMastID " +
				" where  billmast.R = 0 and Billmast.T = 0 and billadd.r = 0 and billadd.t = 0  and "+ strCondistrig +" group by Billmast.Dt , BillNo , TotDr , billadd.totnetamt ,Billadd.PartyDt, billadd.PartyBillNo, account.name , acsub.Name ,acsub.salute,  acsub.pname, acsub.prelation , acsub.doorno, acsub.add1,acsub.add2, acsub.add3,acsub.TaxNo,locsec.name,  acsub.MemHdPfix ,Acsub.MemberNo, BAccount.Account ,BAcHead.Account ,BAcSub.Account , BAcSub.Name " +
				" order by acsub.Name ,billmast.Dt,billmast.BillNo ";
			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
						if (dbConn != null) 
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Lists items per bill. The inner query ITrEFdETsUM sums quantity and cost per bill and
		/// item, with group name and HSN code (taxact TaxCode, or '' when missing). The outer query
		/// left joins each bill-item total to its active tax terms and sums their Amount as TAX.
		/// Quantities are summed before terms are joined, so several terms do not inflate QTY: QTY
		/// 5 with two terms of 9 gives one row with QTY 5 and TAX 18. An item with no terms gets
		/// TAX null.
		/// </summary>
		public DataSet getInventoryRegister(string strCondistrig)
		{

			string strSql = " " +
				" SELECT ITrEFdETsUM.billmastid, ITrEFdETsUM.BillNo,ITrEFdETsUM.vcno,ITrEFdETsUM.name, ITrEFdETsUM.QTY,  ITrEFdETsUM.itname,ITrEFdETsUM.ItAliasName,ITrEFdETsUM.HSNCode, ITrEFdETsUM.groupname, ITrEFdETsUM.amount, " +
				"  ITrEFdETsUM.PrintOrder , " +
				"  SUM(ITREFTERM.AMOUNT) AS TAX "+
				"FROM " +
				" (SELECT billmast.billmastid, billmast.BillNo,billmast.vcno,billadd.name,SUM(itrefDet.qty) AS QTY, ItRefDet.ITMASTID,itmast.itname,itmast.ItAliasName,isnull(taxact.TaxCode,'') as HSNCode, groupmast.itname as groupname, SUM(itrefdet.cost) as amount, " +
				"  groupmast.itname + str(itmast.PrintOrder) as PrintOrder " +
				" from " +
				" billmast " +
				" inner join " +
				" itrefdet on billmast.billmastid=itrefdet.billmastid " +
				" left join  " +
				" itmast on itmast.ItMastID=itrefdet.itmastid " +
				" left join " +
				" billadd on billadd.billmastid=billmast.billmastid  " +
				" left join ItMast groupmast on itmast.ItParentId=groupmast.itmastid " +
				" left join taxact on itmast.TaxActId = TaxAct.TaxActid and taxAct.r = 0 "+
				" where billmast.R=0 and billmast.T=0 and itrefdet.R = 0 and itrefdet.T=0  AND "+ strCondistrig + 
				" GROUP BY " +
				" billmast.billmastid, billmast.BillNo,billmast.vcno,billadd.name,ITREFDET.ITMASTID, itmast.ItAliasName,itmast.itname, taxact.TaxCode , groupmast.itname , groupmast.itname + str(itmast.PrintOrder) " +
				" ) " +
				" ITrEFdETsUM " +
				" left join " +
				" itrefterm on ITrEFdETsUM.BillMastId = ItRefTerm.billmastid and  ITrEFdETsUM.itMastId = ItRefTerm.ItMastId  " +
                " and itrefterm.r = 0 and itrefterm.t = 0 "+
				" left  join Account on account.AcMastId =  itrefterm.acmastid  and account.AcActId = '#ACACTVATHEAD' " +
				" GROUP BY " +
				" ITrEFdETsUM.billmastid, ITrEFdETsUM.BillNo,ITrEFdETsUM.vcno,ITrEFdETsUM.name, ITrEFdETsUM.QTY," +
				" ITrEFdETsUM.itname,ItrefDetSum.ItAliasName,ITrEFdETsUM.HSNCode,  ITrEFdETsUM.groupname, ITrEFdETsUM.amount,  " +
                " ITrEFdETsUM.PrintOrder ";


			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Builds the same register as getInventoryRegister, except that bills, lines and tax terms
		/// with T of 0, -1 or -2 are all included while R must still be 0. The item name is taken
		/// from ItAliasName, and there is no HSN column.
		/// </summary>
		public DataSet getInventoryRegisterTentitive(string strCondistrig)
		{

			string strSql = " " +
				" SELECT ITrEFdETsUM.billmastid, ITrEFdETsUM.BillNo,ITrEFdETsUM.vcno,ITrEFdETsUM.name, ITrEFdETsUM.QTY,  ITrEFdETsUM.itname, ITrEFdETsUM.groupname, ITrEFdETsUM.amount, " +
				"  ITrEFdETsUM.PrintOrder , " +
				"  SUM(ITREFTERM.AMOUNT) AS TAX " +
				"FROM " +
				" (SELECT billmast.billmastid, billmast.BillNo,billmast.vcno,billadd.name,SUM(itrefDet.qty) AS QTY, ItRefDet.ITMASTID,itmast.ItAliasName as itname, groupmast.itname as groupname, SUM(itrefdet.cost) as amount, " +
				"  groupmast.itname + str(itmast.PrintOrder) as PrintOrder " +
				" from " +
				" billmast " +
				" inner join " +
				" itrefdet on billmast.billmastid=itrefdet.billmastid " +
				" left join  " +
				" itmast on itmast.ItMastID=itrefdet.itmastid " +
				" left join " +
				" billadd on billadd.billmastid=billmast.billmastid  " +
				" left join ItMast groupmast on itmast.ItParentId=groupmast.itmastid " +
				" where billmast.R=0 and (billmast.T=0 or billmast.T = -1 or Billmast.T = -2) and itrefdet.R = 0 and (itrefdet.T=0 or itrefDet.T = -1 or ItRefDet.T = -2) AND " + strCondistrig +
				" GROUP BY " +
				" billmast.billmastid, billmast.BillNo,billmast.vcno,billadd.name,ITREFDET.ITMASTID, itmast.ItAliasName,  groupmast.itname , groupmast.itname + str(itmast.PrintOrder) " +
				" ) " +
				" ITrEFdETsUM " +
				" left join " +
				" itrefterm on ITrEFdETsUM.BillMastId = ItRefTerm.billmastid and  ITrEFdETsUM.itMastId = ItRefTerm.ItMastId  " +
				" and ItRefTerm.R = 0 and (ItRefTerm.T=0 or ItRefTerm.T = -1 or ItRefTerm.T = -2) " +
				" left  join Account on account.AcMastId =  itrefterm.acmastid  and account.AcActId = '#ACACTVATHEAD' " +
				" GROUP BY " +
				" ITrEFdETsUM.billmastid, ITrEFdETsUM.BillNo,ITrEFdETsUM.vcno,ITrEFdETsUM.name, ITrEFdETsUM.QTY," +
				" ITrEFdETsUM.itname, ITrEFdETsUM.groupname, ITrEFdETsUM.amount,  " +
				" ITrEFdETsUM.PrintOrder ";


			DataAccess.DataBase db = new DataAccess.DataBase();
			IDbConnection dbConn = db.GetConnection();
			DataSet ds;
			try
			{
				ds = db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}

		/// <summary>
		/// Returns one row per location, item, bill and bill type. OutQty is summed SalesQty, InQty
		/// is summed PurchQty, OutAmt is summed cr and InAmt is summed dr. The bill-type name comes
		/// from AllMast matched on billmast.VcTypeId. strCondistrig is appended last and may refer
		/// to any joined alias, including Section.
		/// </summary>
		public DataSet getInOutDetail(string strCondistrig)
		{
			string strSql = " SELECT LocSec.name as LocName , ItAll.CitCode,ItAll.itname,billmast.Dt, billmast.BillNo, allmast.Name as BillType , SUM(SalesQty) as OutQty, SUM(PurchQty) as InQty , SUM(cr)  as OutAmt, SUM(dr) AS InAmt  FROM    ItRefDet  left join ItAll on itrefdet.Itmastid = ItAll.itmastid   " +
				" left join billmast on itrefdet.billmastid = billmast.billmastid  " +
				" left join acsub on itrefdet.acsubid = acsub. acmastid  " +
				" left join ItRefMast on itrefdet.ItRefMastid = ItRefMast.ItRefMastid  " +
				" left join LocSec on itrefdet.LocId = locSec.LocsecId  " +
				" Left join LocSec as Section " +
				" on billmast.secId = Section.locsecid " +
				" LEFT JOIN AllMast ON " +
				" ALLMAST.AllMastId =Billmast.VcTypeId "+
				" where  " +
				"  itrefdet.r = 0 and itrefdet.t = 0 and " + strCondistrig + " group by ItAll.CitCode,ItAll.itname,billmast.Dt,billmast.BillNo, allmast.Name, locsec.name";

			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}

		/// <summary>
		/// Builds a stock statement per item with opening, in, out and closing quantity. INOUT sums
		/// TRIG_DAYITEM movements using only strGenCondistrig and strItemCondi, so any period,
		/// location or section limit on movements must already be in strGenCondistrig. OP sums
		/// PurchQty minus SalesQty before strFromDt, using strItemCondi and the location/section
		/// condition built here. The full join keeps items found in either part, and ClQty is
		/// OpStock + InQty - OutQty: opening 5, in 10 and out 3 give 12.
		/// </summary>
		public DataSet getOPInOutCLDetail(string strGenCondistrig,string strItemCondi, string strFromDt, string strLocId, string strSecId)
		{
			string condiString = "1 = 1";

			// Follows the same "#ALL" rule as the other methods: a location replaces the "1 = 1"
			// start and a section is ANDed on. Only the opening-stock query uses the result.
			if(strLocId != "#ALL")
			{
				condiString = " TRIG_DAYITEM.LocId = '" + SqlLiteral(strLocId) + "'" ;
			}
			if(strSecId != "#ALL")
			{
				condiString = condiString + " and  TRIG_DAYITEM.SecID = '" + SqlLiteral(strSecId) + "'";
			}

			string strInOUt = " (SELECT  itall.itmastid,ItAll.CitCode,ItAll.itname,  SUM(SalesQty) as OutQty, SUM(PurchQty) as InQty   FROM    TRIG_DAYITEM  left join ItAll on TRIG_DAYITEM.Itmastid = ItAll.itmastid    where  "+ strGenCondistrig + " and "+ strItemCondi +" group by ItAll.ItMAstId, ItAll.CitCode,ItAll.itname ) as INOUT ";


			// Dt < strFromDt leaves out the from date itself, so movements on that day belong to
			// INOUT when strGenCondistrig includes them, never to the opening.
			string strOP= "(Select itall.itmastid,ItAll.CitCode,ItAll.itname,  Sum(PurchQty) - Sum(SalesQty) as OPStock  FROM    TRIG_DAYITEM  left join ItAll on TRIG_DAYITEM.Itmastid = ItAll.itmastid    where   "+ strItemCondi +" and "+condiString +"  and  TRIG_DAYITEM.Dt<'" + SqlLiteral(strFromDt) +"' group by ItAll.ItMAstId, ItAll.CitCode,ItAll.itname ) as OP ";

			// isnull takes id, code and name from INOUT first, and from OP when the item had no
			// movement in the period. Missing quantities count as 0.
			string strGridSql = "Select  isnull(InOut.itmastid,op.itmastid) as ItMastId, isnull(InOut.citcode,op.citcode) as CitCode,isnull(InOut.ItName,op.ItName) as ItName, isnull(op.Opstock,0)as OpStock ,isnull(InOUT.InQty,0)as InQty ,isnull(InOut.OutQty,0)as OutQty , isnull (op.Opstock,0)+isnull(InOut.Inqty,0)-isnull(InOut.OutQty,0) as ClQty from " +
				 strInOUt + " full Join " + strOP + " On InOut.itmastid = op.itmastid ";

			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strGridSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}


		}
		/// <summary>
		/// Returns B2B tax-return rows, one per bill and line tax rate, for parties with a
		/// non-empty GstNo; a null GstNo also fails the != '' test. TaxableValue sums the active
		/// lines' Amount at that rate, and InvoiceValue repeats billmast.Totcr. ReverseCharge,
		/// InvoiceType and ECommerceGSTN are constants. SP equal to "P", exact case, returns only
		/// these columns, while any other value adds the tax split. The inner join requires an
		/// active BillExtra row, and a missing state leaves PlaceOfSupply null because
		/// concatenating null yields null under the default setting.
		/// </summary>
		public DataSet getGSTBtoB(string strcondiString, string SP)
		{
			string strSql = "";
			if (SP == "P")
			{
				strSql = " select AcSub.GstNo as GSTIN,  BillMast.BillNo as  InvoiceNumber ,BillMast.Dt as InvoiceDate, billmast.Totcr as  InvoiceValue,state.Code+'-'+ state.PlaceName  as PlaceOfSupply,'N' as ReverseCharge,'Regular' as InvoiceType,'' as ECommerceGSTN, itrefDet.TaxRate, sum(itrefdet.Amount)as TaxableValue from Billmast " +
					Common.Settings.dbNoLockString + " inner join AcSub " + Common.Settings.dbNoLockString + " on billmast.acsubid =  acsub.acmastid " +
					" inner join  billExtra " + Common.Settings.dbNoLockString + " on billmast.Billmastid = billExtra.Billmastid  and billextra.r = 0 and billextra.t = 0 " +
					" left join state " + Common.Settings.dbNoLockString + " on billextra.stateID = state.stateid" +
					" inner join itrefdet " + Common.Settings.dbNoLockString + " on billmast.billmastid = itrefdet.billmastid  and  itrefdet.r = 0 and itrefdet.t = 0 " +
					"     Where " +
					" AcSub.GstNo != '' and  BillMast.R = 0 and BillMast.T = 0  and " + strcondiString +
					" group by  BillMast.BillMastID ,AcSub.GstNo ,  BillMast.BillNo  ,BillMast.Dt , billmast.Totcr,state.Code+'-'+ state.placeName  , itrefDet.TaxRate " +
					" Order By BillMast.BillMastID  ";
			}
			else
			{
				// The split reads each line's CGSTAmt and SGSTAmt. When SGSTAmt is 0, CGSTAmt is
				// reported as IGSTAMT; when SGSTAmt is above 0, it is reported as CGSTAmt. A line
				// with CGSTAmt 9 and SGSTAmt 9 gives CGST 9, SGST 9 and IGST 0, while CGSTAmt 18
				// with SGSTAmt 0 gives IGST 18. A negative SGSTAmt puts CGSTAmt in neither column.
				strSql = " select AcSub.GstNo as GSTIN,  BillMast.BillNo as  InvoiceNumber ,BillMast.Dt as InvoiceDate, billmast.Totcr as  InvoiceValue,state.Code+'-'+ state.PlaceName  as PlaceOfSupply,'N' as ReverseCharge,'Regular' as InvoiceType,'' as ECommerceGSTN, itrefDet.TaxRate, sum(itrefdet.Amount)as TaxableValue , sum((case when SGSTAmt =0 then CGSTAmt else  0 end))as IGSTAMT,  sum((case when SGSTAmt >0 then CGSTAmt else  0 end)) as CGSTAmt,  sum(SGSTAMT) as SGSTAmt  from Billmast " +
                    Common.Settings.dbNoLockString +" inner join AcSub " + Common.Settings.dbNoLockString + " on billmast.acsubid =  acsub.acmastid " +
                    " inner join  billExtra " + Common.Settings.dbNoLockString + " on billmast.Billmastid = billExtra.Billmastid  and billextra.r = 0 and billextra.t = 0 " +
					" left join state " + Common.Settings.dbNoLockString + " on billextra.stateID = state.stateid" +
					" inner join itrefdet " + Common.Settings.dbNoLockString + " on billmast.billmastid = itrefdet.billmastid  and  itrefdet.r = 0 and itrefdet.t = 0 " +
					"     Where " +
					" AcSub.GstNo != '' and  BillMast.R = 0 and BillMast.T = 0  and " + strcondiString +
					" group by  BillMast.BillMastID ,AcSub.GstNo ,  BillMast.BillNo  ,BillMast.Dt , billmast.Totcr,state.Code+'-'+ state.placeName  , itrefDet.TaxRate " +
					" Order By BillMast.BillMastID  ";
			}


			DataAccess.DataBase db = new DataAccess.DataBase();
			IDbConnection dbConn = db.GetConnection();
			DataSet ds;
			try
			{
				ds = db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Returns B2C summary rows for parties whose GstNo is null or empty, grouped by place of
		/// supply and tax rate, with constant Type 'OE', zero cess and an empty e-commerce number.
		/// Both SP branches return the same columns and differ only in order: the tax split comes
		/// before or after the constants. Callers that read columns by position must match the
		/// branch.
		/// </summary>
		public DataSet getGSTBtoCS(string strcondiString, string SP)
		{
			string strSql = "";
			if (SP == "P")
			{
				strSql = " select 'OE' as Type , state.Code+'-'+ state.placeName  as PlaceOfSupply, itrefDet.TaxRate, sum(itrefdet.Amount)as TaxableValue,  sum((case when SGSTAmt =0 then CGSTAmt else  0 end))as IGSTAMT,  sum((case when SGSTAmt >0 then CGSTAmt else  0 end)) as CGSTAmt,  sum(SGSTAMT) as SGSTAmt ,0 as cessAmount,'' as EcommerceGSTNo from Billmast " +
					Common.Settings.dbNoLockString + " inner join BillExtra "+ Common.Settings.dbNoLockString+" on BillMast.BillMastID = billExtra.BillMastID and billextra.r = 0 and billextra.T = 0 "+
					" inner join AcSub "+ Common.Settings.dbNoLockString+" on billmast.acsubid =  acsub.acmastid"+
					" left join state "+ Common.Settings.dbNoLockString+" on billextra.StateID = state.stateid"+
					" inner join itrefdet "+ Common.Settings.dbNoLockString+" on billmast.billmastid = itrefdet.billmastid  and  itrefdet.r = 0 and itrefdet.t = 0 "+ 
					" Where ISNULL(AcSub.GstNo,'')='' and BillMast.R = 0 and BillMast.T = 0  and " + strcondiString +
					" group by  state.Code+'-'+ state.placeName ,itrefDet.TaxRate ";
			}
			else
			{
				strSql = " select 'OE' as Type , state.Code+'-'+ state.placeName  as PlaceOfSupply, itrefDet.TaxRate, sum(itrefdet.Amount)as TaxableValue ,0 as cessAmount,'' as EcommerceGSTNo, sum((case when SGSTAmt =0 then CGSTAmt else  0 end))as IGSTAMT,  sum((case when SGSTAmt >0 then CGSTAmt else  0 end)) as CGSTAmt,  sum(SGSTAMT) as SGSTAmt  from Billmast " +
					Common.Settings.dbNoLockString+" inner join BillExtra "+ Common.Settings.dbNoLockString+" on BillMast.BillMastID = billExtra.BillMastID and billextra.r = 0 and billextra.T = 0 "+
					" inner join AcSub "+ Common.Settings.dbNoLockString+" on billmast.acsubid =  acsub.acmastid "+
					" left join state "+ Common.Settings.dbNoLockString+" on billextra.StateID = state.stateid"+
					" inner join itrefdet "+ Common.Settings.dbNoLockString+" on billmast.billmastid = itrefdet.billmastid  and  itrefdet.r = 0 and itrefdet.t = 0 "+ 
					" Where ISNULL(AcSub.GstNo,'')= '' and BillMast.R = 0 and BillMast.T = 0  and " + strcondiString +
					" group by  state.Code+'-'+ state.placeName ,itrefDet.TaxRate ";
			}


			DataAccess.DataBase db = new DataAccess.DataBase();
			IDbConnection dbConn = db.GetConnection();
			DataSet ds;
			try
			{
				ds = db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Summarises by HSN code and unit name. The unit comes from PlcodeMast rows with Type 2
		/// and PlEntityID '#UQC', matched on ItAll.UQC; with no match the unit is null and those
		/// items form their own group. Each total is rounded to 2 places after summing, so 0.333
		/// three times gives 1.00 rather than 0.99. The IGST/CGST split follows the SGSTAmt test of
		/// getGSTBtoB, and both SP branches produce identical text.
		/// </summary>
		public DataSet getGSTHSN(string strcondiString, string SP)
		{
			string strSql = "";
			if (SP == "P")
			{
				// The only fixed active-row filter is on itrefdet. billmast has none here, so
				// strcondiString must carry any limits on the bill itself.
				strSql = " select HSNCode , '-' as Description,plcodeMast.PlcodeName as UQC, round(sum(qty),2) as Qty,  round(sum(totcr),2) as TotalVALUE, round(sum(amount),2) as TaxableValue, " +
					" round(sum((case when SGSTAmt =0 then CGSTAmt else  0 end) ),2)as IntegritedTaxAmount,  round(sum( (case when SGSTAmt >0 then CGSTAmt else  0 end)),2)  as CentralTaxAmount,  round(sum(SGSTAmt),2) as StateUtTaxAmount," +
					"0.00 as TotalCess from  billmast " + 
					Common.Settings.dbNoLockString+ "  inner join itrefdet " + 
					Common.Settings.dbNoLockString+ "  on billmast.billmastid = itrefdet.billmastid  and itrefdet.r = 0 and itrefdet.t =0 "+ 
					" inner join itall " + 
					Common.Settings.dbNoLockString+ " on ItRefDet.ItMastId = itall.itmastid "+
					" Left join PlcodeMast on itall.UQC = plcodemast.StrCode " +
					" and plcodemast.Type = 2 and PlCodeMast.PlEntityID = '#UQC' "+
					" where "+ strcondiString + " group by HSNCode,plcodeMast.PlcodeName  order by HSNCOde";
			}
			else
			{
				strSql = " select HSNCode , '-' as Description,plcodeMast.PlcodeName as UQC, round(sum(qty),2) as Qty,  round(sum(totcr),2) as TotalVALUE, round(sum(amount),2) as TaxableValue, " +
					" round(sum((case when SGSTAmt =0 then CGSTAmt else  0 end) ),2)as IntegritedTaxAmount,  round(sum( (case when SGSTAmt >0 then CGSTAmt else  0 end)),2)  as CentralTaxAmount,  round(sum(SGSTAmt),2) as StateUtTaxAmount," +
					"0.00 as TotalCess from  billmast " + 
					Common.Settings.dbNoLockString+ "  inner join itrefdet " + 
					Common.Settings.dbNoLockString+ "  on billmast.billmastid = itrefdet.billmastid  and itrefdet.r = 0 and itrefdet.t =0 "+ 
					" inner join itall " + 
					Common.Settings.dbNoLockString+ " on ItRefDet.ItMastId = itall.itmastid "+
					" Left join PlcodeMast on itall.UQC = plcodemast.StrCode " +
					" and plcodemast.Type = 2 and PlCodeMast.PlEntityID = '#UQC' "+
					" where "+ strcondiString + " group by HSNCode,plcodeMast.PlcodeName  order by HSNCOde";
				}

			DataAccess.DataBase db = new DataAccess.DataBase();
			IDbConnection dbConn = db.GetConnection();
			DataSet ds;
			try
			{
				ds = db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Builds e-VAT filing rows, with the query chosen by SP and by
		/// Common.Settings.companyInfo.aiscustomerID. SP "P" takes invoice number and date from
		/// billadd's PartyBillNo and PartyDt; any other SP takes billmast's BillNo and Dt. When
		/// aiscustomerID is "2" there is one row per bill. Otherwise item name and HSN code join
		/// the grouping, giving one row per bill and item. Only the variant with non-"P" SP and a
		/// non-"2" customer adds the IGST/CGST/SGST split.
		/// </summary>
		public DataSet getEVatFiling(string strcondiString, string PrdEndDt,string SP)
		{
			string strSql = "";
			if (SP == "P")
			{
				if (Common.Settings.companyInfo.aiscustomerID == "2")
				{
					// NetValue is summed Amount plus summed Tax, for example 100 + 18 = 118.
					// TotalInvoice uses max because the bill's billadd total repeats on every line
					// row, so max yields it once. Address joins three parts with spaces after
					// isnull turns each missing part into ''. The inner join to locsec drops bills
					// whose location has no locsec row.
					strSql = "   select BillAdd.TinNo, BillAdd.GstNo, ISNULL(billadd.Name,'') as Name,ISNULL(billadd.Add1,'')+' '+ISNULL(billadd.add2,'')+' ' + ISNULL(billadd.add3,'') as Address , " +
					" billadd.PartyBillNo as  InvNo ,billadd.PartyDt as InvDate, " +
					" '' as Commodity, sum(itrefdet.Amount) Amount,  sum(itrefdet.discount) as Discount ,0 as Retur, sum(itrefdet.Qty)as Qty, " +
					" sum(itrefdet.Amount)+ sum(itrefdet.Tax) as NetValue , " +
					" sum(Tax) as Tax, " +
					" 0 as othercharge , max(billadd.TotNetAmt) as TotalInvoice " +
					" from Billmast " +
						" inner join  BillAdd on billmast.BillmastId  = billadd.BillMastId " +
						" inner join itrefdet on billmast.billmastid = itrefdet.billmastid " +
						" and  itrefdet.r = 0 and itrefdet.t = 0 " +
						" inner join itaLL  on itrefdet.itmastid = ItAll.itmastid " +
						" left join itmast as itgrp on itAll.itparentid = itgrp.itmastid " +
						" inner join locsec on billmast.locid = locsec. locsecid " +
						" left JOIN " +
					" (SELECT " +
					" itrefterm.BILLMASTID, " +
					" SUM(itrefterm.AMOUNT) AS TotVat " +
					" FROM  " +
					" itrefterm " +
					" inner join billmast on " +
					" itrefterm.billmastid = billmast.billmastid	" +
					" left join billtypeset on billmast.vctypesubid =  billtypeset.allmastid " +
					" left join vatclass on billtypeset.VatClassHeadID = vatclass.VatClassID " +
					" left join acmast on itrefterm.acmastid = acmast.acmastid " +
					" where acmast.acsuperid ='#ACMASDUTIESANDTAXES' and " +
					" itrefterm.R =0 AND itrefterm.T = 0 " +
					" GROUP BY " +
					" itrefterm.BillMastId " +
					" )as tottax   on billmast.BillmastId = tottax.BillMastId" +
					" Where BillMast.R = 0 and BillMast.T = 0  " +
					" and " + strcondiString +
					" group by billmast.Billmastid,BillAdd.TinNo, BillAdd.GSTNo, ISNULL(billadd.Name,''),ISNULL(billadd.Add1,'')+' '+ISNULL(billadd.add2,'')+' ' + ISNULL(billadd.add3,''),  billadd.PartyBillNo ,billadd.PartyDt " +
					" Order By BillMast.BillMastID ";
				}
				else
				{
					// Adding ItAll.ItName and HSNCODE to both the select and the GROUP BY splits
					// each bill into one row per item, so Amount, Qty and Tax become per-item
					// totals while TotalInvoice still shows the whole bill's figure on each row.
					strSql = "   select BillAdd.TinNo, BillAdd.GstNo, ISNULL(billadd.Name,'') as Name,ISNULL(billadd.Add1,'')+' '+ISNULL(billadd.add2,'')+' ' + ISNULL(billadd.add3,'') as Address , " +
					" billadd.PartyBillNo as  InvNo ,billadd.PartyDt as InvDate, " +
					" '' as Commodity, sum(itrefdet.Amount) Amount,  sum(itrefdet.discount) as Discount ,0 as Retur, sum(itrefdet.Qty)as Qty, " +
					" sum(itrefdet.Amount)+ sum(itrefdet.Tax) as NetValue , " +
					" sum(Tax) as Tax, " +
					" 0 as othercharge , max(billadd.TotNetAmt) as TotalInvoice ,ITAll.ItName, ItAll.HSNCODE " +
					" from Billmast " +
						" inner join  BillAdd on billmast.BillmastId  = billadd.BillMastId " +
						" inner join itrefdet on billmast.billmastid = itrefdet.billmastid " +
						" and  itrefdet.r = 0 and itrefdet.t = 0 " +
						" inner join itaLL  on itrefdet.itmastid = ItAll.itmastid " +
						" left join itmast as itgrp on itAll.itparentid = itgrp.itmastid " +
						" inner join locsec on billmast.locid = locsec. locsecid " +
						" left JOIN " +
					" (SELECT " +
					" itrefterm.BILLMASTID, " +
					" SUM(itrefterm.AMOUNT) AS TotVat " +
					" FROM  " +
					" itrefterm " +
					" inner join billmast on " +
					" itrefterm.billmastid = billmast.billmastid	" +
					" left join billtypeset on billmast.vctypesubid =  billtypeset.allmastid " +
					" left join vatclass on billtypeset.VatClassHeadID = vatclass.VatClassID " +
					" left join acmast on itrefterm.acmastid = acmast.acmastid " +
					" where acmast.acsuperid ='#ACMASDUTIESANDTAXES' and " +
					" itrefterm.R =0 AND itrefterm.T = 0 " +
					" GROUP BY " +
					" itrefterm.BillMastId " +
					" )as tottax   on billmast.BillmastId = tottax.BillMastId" +
					" Where BillMast.R = 0 and BillMast.T = 0  " +
					" and " + strcondiString +
					" group by billmast.Billmastid,BillAdd.TinNo, BillAdd.GSTNo,ISNULL(billadd.Name,''), ISNULL(billadd.Add1,'')+' '+ISNULL(billadd.add2,'')+' ' + ISNULL(billadd.add3,''),  billadd.PartyBillNo ,billadd.PartyDt,ItAll.ItName,ItAll.HSNCODE " +
					" Order By BillMast.BillMastID ";
				}

			}
			else
			{
				if (Common.Settings.companyInfo.aiscustomerID == "2")
				{
					strSql = "   select BillAdd.TinNo, BillAdd.GSTNo, ISNULL(billadd.Name,'') as Name,ISNULL(billadd.Add1,'')+' '+ISNULL(billadd.add2,'')+' ' + ISNULL(billadd.add3,'') as Address , " +
					" billmast.BillNo as  InvNo ,Billmast.DT as InvDate, " +
					" '' as Commodity, sum(itrefdet.Qty) Qty,sum(itrefdet.Amount) Amount,  sum(itrefdet.discount) as Discount ,0 as Retur, " +
					" sum(itrefdet.Amount)+ sum(itrefdet.Tax) as NetValue , " +
					" sum(Tax) as Tax, " +
					" 0 as othercharge , max(billadd.TotNetAmt) as TotalInvoice " +
					" from Billmast " +
					" inner join  BillAdd on billmast.BillmastId  = billadd.BillMastId " +
					" inner join itrefdet on billmast.billmastid = itrefdet.billmastid " +
					" and  itrefdet.r = 0 and itrefdet.t = 0 " +
					" inner join ITAll on itrefdet.itmastid = ItAll.itmastid " +
					" left join itmast as itgrp on ItAll.itparentid = itgrp.itmastid " +
					" inner join locsec on billmast.locid = locsec. locsecid " +
					" left JOIN " +
					" (SELECT " +
					"	    itrefterm.BILLMASTID, " +
					"	    SUM(itrefterm.AMOUNT) AS TotVat " +
					"	    FROM  " +
					"	    itrefterm " +
					"	    inner join billmast on " +
					"	    itrefterm.billmastid = billmast.billmastid	" +
					"	    left join billtypeset on billmast.vctypesubid =  billtypeset.allmastid " +
					"	    left join vatclass on billtypeset.VatClassHeadID = vatclass.VatClassID " +
					"	    left join acmast on itrefterm.acmastid = acmast.acmastid " +
					"	    where acmast.acsuperid ='#ACMASDUTIESANDTAXES' and " +
					"	    itrefterm.R =0 AND itrefterm.T = 0 " +
					"	    GROUP BY " +
					"	    itrefterm.BillMastId " +
					"	    )as tottax   on billmast.BillmastId = tottax.BillMastId" +
					"	    Where BillMast.R = 0 and BillMast.T = 0 " +
					"and " + strcondiString + 
					"	 group by billmast.Billmastid,BillAdd.TinNo, BillAdd.GSTNo, ISNULL(billadd.Name,''),ISNULL(billadd.Add1,'')+' '+ISNULL(billadd.add2,'')+' ' + ISNULL(billadd.add3,''),  billmast.BillNo ,billmast.Dt " +
					" Order By BillMast.BillMastID ";
				}
				else
				{
					// The tax split follows the SGSTAmt test of getGSTBtoB and is computed per
					// bill and item, because Itname and hsncode are part of the grouping.
					strSql = "   select BillAdd.TinNo, BillAdd.GSTNo, ISNULL(billadd.Name,'') as Name,ISNULL(billadd.Add1,'')+' '+ISNULL(billadd.add2,'')+' ' + ISNULL(billadd.add3,'') as Address , " +
					" billmast.BillNo as  InvNo ,Billmast.DT as InvDate, " +
					" '' as Commodity, sum(itrefdet.Qty) Qty,sum(itrefdet.Amount) Amount,  sum(itrefdet.discount) as Discount ,0 as Retur, " +
					" sum(itrefdet.Amount)+ sum(itrefdet.Tax) as NetValue , " +
					" sum(Tax) as Tax, " +
					" sum((case when SGSTAmt =0 then CGSTAmt else  0 end))as IGSTAMT,  sum((case when SGSTAmt >0 then CGSTAmt else  0 end)) as CGSTAmt,  sum(SGSTAMT) as SGSTAmt," +
					" 0 as othercharge , max(billadd.TotNetAmt) as TotalInvoice,ITAll.Itname,ItAll.hsncode " +
					" from Billmast " +
					" inner join  BillAdd on billmast.BillmastId  = billadd.BillMastId " +
					" inner join itrefdet on billmast.billmastid = itrefdet.billmastid " +
					" and  itrefdet.r = 0 and itrefdet.t = 0 " +
					" inner join ITAll on itrefdet.itmastid = ItAll.itmastid " +
					" left join itmast as itgrp on ItAll.itparentid = itgrp.itmastid " +
					" inner join locsec on billmast.locid = locsec. locsecid " +
					" left JOIN " +
					" (SELECT " +
					"	    itrefterm.BILLMASTID, " +
					"	    SUM(itrefterm.AMOUNT) AS TotVat " +
					"	    FROM  " +
					"	    itrefterm " +
					"	    inner join billmast on " +
					"	    itrefterm.billmastid = billmast.billmastid	" +
					"	    left join billtypeset on billmast.vctypesubid =  billtypeset.allmastid " +
					"	    left join vatclass on billtypeset.VatClassHeadID = vatclass.VatClassID " +
					"	    left join acmast on itrefterm.acmastid = acmast.acmastid " +
					"	    where acmast.acsuperid ='#ACMASDUTIESANDTAXES' and " +
					"	    itrefterm.R =0 AND itrefterm.T = 0 " +
					"	    GROUP BY " +
					"	    itrefterm.BillMastId " +
					"	    )as tottax   on billmast.BillmastId = tottax.BillMastId" +
					"	    Where BillMast.R = 0 and BillMast.T = 0 " +
					"and " + strcondiString +
					"	 group by billmast.Billmastid,BillAdd.TinNo, BillAdd.GSTNo, ISNULL(billadd.Name,''),ISNULL(billadd.Add1,'')+' '+ISNULL(billadd.add2,'')+' ' + ISNULL(billadd.add3,''),  billmast.BillNo ,billmast.Dt,ITAll.Itname,ItAll.hsncode" +
					" Order By BillMast.BillMastID ";
				}
			}


			DataAccess.DataBase db = new DataAccess.DataBase();
			IDbConnection dbConn = db.GetConnection();
			DataSet ds;
			try
			{
				ds = db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}

		/// <summary>
		/// Works like getOPInOutCLDetail but adds the item group and amounts. InAmt and OutAmt sum
		/// Sdr and scr over the movements, OPAmt is Sdr minus Scr before strFromDt, and ClAmt is
		/// OpAmt + InAmt - OutAmt, matching the quantity rule. An opening amount of 200, in 500 and
		/// out 300 give a closing amount of 400.
		/// </summary>
		public DataSet getStockRandWithSalesRate(string strGenCondistrig, string strItemCondi, string strFromDt, string strLocId, string strSecId)
		{
			string condiString = "1 = 1";

			if(strLocId != "#ALL")
			{
				condiString = " TRIG_DAYITEM.LocId = '" + SqlLiteral(strLocId) + "'" ;
			}
			if(strSecId != "#ALL")
			{
				condiString = condiString + " and  TRIG_DAYITEM.SecID = '" + SqlLiteral(strSecId) + "'";
			}

			// Movement amounts here come from scr and Sdr, whereas getItemwiseTrading takes them
			// from cr and dr.
			string strInOut = " (SELECT  itall.itmastid,ItAll.CitCode,ItAll.itname,ItAll.ItGrpName,  SUM(SalesQty) as OutQty, SUM(PurchQty) as InQty , SUM(scr) as OutAmt, SUM(Sdr) as InAmt  FROM    TRIG_DAYITEM  left join ItAll on TRIG_DAYITEM.Itmastid = ItAll.itmastid    where  "+ strGenCondistrig + " and "+ strItemCondi +" group by ItAll.ItMAstId, ItAll.CitCode,ItAll.itname ,ItAll.ItGrpName) as INOUT ";

			string strOP= "(Select itall.itmastid,ItAll.CitCode,ItAll.itname,Itall.ItGrpName,  Sum(PurchQty) - Sum(SalesQty) as OPStock ,Sum(SDR) - Sum(Scr) as OPAmt FROM    TRIG_DAYITEM  left join ItAll on TRIG_DAYITEM.Itmastid = ItAll.itmastid    where  "+ strItemCondi +" and "+ condiString +" And TRIG_DAYITEM.Dt<'" + SqlLiteral(strFromDt) +"' group by ItAll.ItMAstId, ItAll.CitCode,ItAll.itname ,Itall.ItGrpName) as OP ";

			string strGridSql = "Select  isnull(InOut.itmastid,op.itmastid) as ItMastId, isnull(InOut.citcode,op.citcode) as CitCode,isnull(InOut.ItName,op.ItName) as ItName,isnull(InOut.ItGrpName,op.ItGrpName) as ItGrpName, isnull(op.Opstock,0)as OpStock ,isnull(InOUT.InQty,0)as InQty ,isnull(InOut.OutQty,0)as OutQty , isnull (op.Opstock,0)+isnull(InOut.Inqty,0)-isnull(InOut.OutQty,0) as ClQty , isnull(op.OpAmt,0)as OpAmt ,isnull(InOUT.InAmt,0)as InAmt,isnull(InOut.OutAmt,0)as OutAmt , isnull (op.OpAmt,0)+isnull(InOut.InAmt,0)-isnull(InOut.OutAmt,0) as ClAmt  from " +
				 strInOut + " full Join " + strOP + " On InOut.itmastid = op.itmastid ";
							
			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strGridSql);
				return ds;
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}
		}

		/// <summary>
		/// Builds an item-wise trading statement. INOUT sums movements with their cr and dr
		/// amounts, OP holds stock before strFromDt, and CL holds stock up to and including
		/// strToDt, each grouped with the item's Pricelistid. The query returns OpAmt, ClAmt,
		/// OpRate and ClRate as 0.00 placeholders. The loop below replaces them row by row through
		/// DataAccess.StockDB according to the price-list id, working on the DataSet after the
		/// connection is closed.
		/// </summary>
		public DataSet getItemwiseTrading(string strGenCondistrig,string strItemCondi, string strFromDt, string strToDt, string strLocId, string strSecId)
		{
			string condiString = "1 = 1";

			if(strLocId != "#ALL")
			{
				condiString = " TRIG_DAYITEM.LocId = '" + SqlLiteral(strLocId) + "'" ;
			}
			if(strSecId != "#ALL")
			{
				condiString = condiString + " and  TRIG_DAYITEM.SecID = '" + SqlLiteral(strSecId) + "'";
			}
			
			string strInOut = " (SELECT  itall.itmastid,ItAll.CitCode,ItAll.itname,ItAll.ItGrpName,itall.Pricelistid,  SUM(SalesQty) as OutQty, SUM(PurchQty) as InQty , SUM(cr) as OutAmt, SUM(dr) as InAmt  FROM    TRIG_DAYITEM  left join ItAll on TRIG_DAYITEM.Itmastid = ItAll.itmastid    where  "+ strGenCondistrig + " and "+ strItemCondi +" group by ItAll.ItMAstId, ItAll.CitCode,ItAll.itname ,ItAll.ItGrpName,itall.Pricelistid) as INOUT ";

			string strOP= "(Select itall.itmastid,ItAll.CitCode,ItAll.itname,Itall.ItGrpName,itall.Pricelistid,  Sum(PurchQty) - Sum(SalesQty) as OPStock ,Sum(SDR) - Sum(Scr) as OPAmt FROM    TRIG_DAYITEM  left join ItAll on TRIG_DAYITEM.Itmastid = ItAll.itmastid    where  "+ strItemCondi +" and "+ condiString +" And TRIG_DAYITEM.Dt<'" + SqlLiteral(strFromDt) +"' group by ItAll.ItMAstId, ItAll.CitCode,ItAll.itname ,Itall.ItGrpName,itall.Pricelistid) as OP ";

			// Closing stock is summed on its own from every row up to strToDt rather than derived
			// from OP plus INOUT. It therefore depends on strItemCondi and the location/section
			// condition but not on strGenCondistrig.
			string strCl="(Select itall.itmastid,ItAll.CitCode,ItAll.itname,Itall.ItGrpName,itall.Pricelistid,  Sum(PurchQty) - Sum(SalesQty) as ClStock ,Sum(SDR) - Sum(Scr) as ClAmt FROM    TRIG_DAYITEM  left join ItAll on TRIG_DAYITEM.Itmastid = ItAll.itmastid    where  "+ strItemCondi +" and "+ condiString +" And TRIG_DAYITEM.Dt<='" + SqlLiteral(strToDt) +"' group by ItAll.ItMAstId, ItAll.CitCode,ItAll.itname ,Itall.ItGrpName,itall.Pricelistid) as CL ";

			// CL joins on isnull(op.itmastid, inout.itmastid), so an item missing from OP still
			// matches through INOUT. The GROUP BY over every selected source column collapses
			// duplicate join rows. HAVING drops items whose opening, in, out and closing
			// quantities and in/out amounts are all zero.
			string strGridSql = "Select  isnull(InOut.itmastid,op.itmastid) as ItMastId, isnull(InOut.citcode,op.citcode) as CitCode,isnull(InOut.ItName,op.ItName) as ItName,isnull(InOut.ItGrpName,op.ItGrpName) as ItGrpName, isnull(op.Opstock,0.00)as OpStock ,isnull(InOUT.InQty,0.00)as InQty ,isnull(InOut.OutQty,0.00)as OutQty , isnull (cl.Clstock,0.00) as ClQty ,0.00 as opAmt,0.00 as ClAmt, 0.00 as OpRate ,isnull(InOUT.InAmt,0)as InAmt,isnull(InOut.OutAmt,0)as OutAmt , 0.00 as  ClRate ,isnull(InOut.PriceListID,op.PriceListID) as PriceListID from " +
				strInOut + " full Join " + strOP + " On InOut.itmastid = op.itmastid  Full join " + strCl + " on isnull(op.itmastid,inout.itmastid) = cl.itMastId " +
				" group by  InOut.itmastid,op.itmastid,InOut.citcode,op.citcode,InOut.ItName,op.ItName,InOut.ItGrpName, op.ItGrpName, op.Opstock ,InOUT.InQty,InOut.OutQty ,cl.Clstock,InOUT.InAmt,InOut.OutAmt, InOut.PriceListID,op.PriceListID " +
				" having isnull(op.Opstock,0)<>0 or isnull(InOUT.InQty,0) <> 0 or isnull(InOut.OutQty,0) <>0  or  isnull (cl.Clstock,0) <> 0  or isnull(InOUT.InAmt,0)<> 0  or isnull(InOut.OutAmt,0) <> 0 ";

			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				// ds is assigned inside try and used after it. If ExecuteDataset throws, the
				// exception leaves the method once the finally block has disposed the connection,
				// and the loop never runs.
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strGridSql);
			}
			finally
			{
				if (dbConn != null)
					dbConn.Dispose();
			}

			DataAccess.StockDB stockDb = new DataAccess.StockDB();
			// DataRow lookup by name ignores case when no two columns differ only by case, so
			// "Oprate", "opRate" and "OpRate" all reach the same column. Each amount is rate times
			// quantity via decimal.Parse of the ToString text in the current culture. For example,
			// OpRate 12.50 and OpStock 4 give OpAmt 50.00.
			foreach (DataRow rw in ds.Tables[0].Rows)
			{
				// Rows with a null, DBNull or empty price-list id keep the 0.00 rates and amounts
				// returned by the query.
				if(rw["Pricelistid"] == null || rw["Pricelistid"] == System.DBNull.Value || rw["Pricelistid"].ToString() == string.Empty)
				{}
				else if(rw["Pricelistid"].ToString() == "#IPR")
				{
					rw["Oprate"] = stockDb.GetItemMastPurchaseRate(rw["ItMastID"].ToString());
					rw["ClRate"] = rw["Oprate"];
					rw["OpAmt"] =decimal.Parse(rw["opRate"].ToString()) * decimal.Parse(rw["opStock"].ToString());
					rw["ClAmt"] =decimal.Parse(rw["ClRate"].ToString()) * decimal.Parse(rw["ClQty"].ToString());
				}
				else if(rw["Pricelistid"].ToString() == "#ISR")
				{
					rw["oprate"] = stockDb.GetItemMastSaleRate(rw["ItMastID"].ToString());
					rw["ClRate"] = rw["Oprate"];
					rw["OpAmt"] =decimal.Parse(rw["opRate"].ToString()) * decimal.Parse(rw["opStock"].ToString());
					rw["ClAmt"] =decimal.Parse(rw["ClRate"].ToString()) * decimal.Parse(rw["ClQty"].ToString());
				}
				else if(rw["Pricelistid"].ToString() == "#LC")
				{
					rw["Oprate"] = stockDb.GetLandedItemRate(rw["ItMastID"].ToString(), strFromDt, strLocId, strSecId);
					rw["Clrate"] = stockDb.GetLandedItemRate(rw["ItMastID"].ToString(), strToDt, strLocId, strSecId);
					rw["OpAmt"] = decimal.Parse(rw["opRate"].ToString()) * decimal.Parse(rw["opStock"].ToString());
					rw["ClAmt"] = decimal.Parse(rw["ClRate"].ToString()) * decimal.Parse(rw["ClQty"].ToString());
				}
				else if(rw["Pricelistid"].ToString() == "#LPC")
				{
					decimal dY = stockDb.GetLastPurchaseRate(rw["ItMastID"].ToString(), strFromDt, strLocId, strSecId);
					rw["oprate"] =stockDb.GetLastPurchaseRate(rw["itmastid"].ToString(),strFromDt, strLocId, strSecId);
					rw["ClRate"] =stockDb.GetLastPurchaseRate(rw["itmastid"].ToString(),strToDt, strLocId, strSecId);
					rw["OpAmt"] =decimal.Parse(rw["opRate"].ToString()) * decimal.Parse(rw["opStock"].ToString());
					rw["ClAmt"] =decimal.Parse(rw["ClRate"].ToString()) * decimal.Parse(rw["ClQty"].ToString());
				}
				else
				{
					rw["OpRate"] = stockDb.GetPriceListRate(rw["ItMastID"].ToString(), strFromDt, rw["PriceListId"].ToString());
					rw["ClRate"] = stockDb.GetPriceListRate(rw["ItMastID"].ToString(), strToDt, rw["PriceListId"].ToString());
					rw["OpAmt"] = decimal.Parse(rw["opRate"].ToString()) * decimal.Parse(rw["opStock"].ToString());
					rw["ClAmt"] = decimal.Parse(rw["ClRate"].ToString()) * decimal.Parse(rw["ClQty"].ToString());
				}
			}        

			return ds;
		}
		/// <summary>
		/// Totals cost per item group and day, split into CASH when the bill's account has AcActId
		/// '#ACACTCASH' or '#ACACTBANK' and CREDIT otherwise. The CASE is repeated in GROUP BY
		/// because a select-list alias cannot be used there. The inner join on Billmast.AcmastId
		/// drops bills whose account row is missing. Rows are ordered by group name, date and
		/// class.
		/// </summary>
		public DataSet getCashCreditTransactionListDayWise(string filterString)
		{
			string strsql = "SELECT ItAll.ItParentId,ItAll.ItGrpName,Billmast.Dt, SUM(ItRefDet.Cost) AS COST, " +
				"CASE WHEN Account.AcActId = '#ACACTCASH' or Account.AcActId ='#ACACTBANK' THEN 'CASH' ELSE 'CREDIT'  END AS cashcredit " +
				"FROM Billmast INNER JOIN  ItRefDet ON Billmast.BillmastId = ItRefDet.BillMastId " +
				" INNER JOIN ItAll ON ItRefDet.ItMastId = ItAll.ItMastID  INNER JOIN Account  ON Billmast.AcmastId = Account.AcmastId " +
				" WHERE Billmast.R = 0 AND Billmast.T = 0 AND ItRefDet.R = 0 AND  "+
				filterString +  
				" GROUP BY ItAll.ItParentId,ItAll.ItGrpName,Billmast.Dt, CASE WHEN Account.AcActId = '#ACACTCASH' or Account.AcActId ='#ACACTBANK' THEN 'CASH' ELSE 'CREDIT'  END  " + 
				" ORDER BY ItAll.ItGrpName,billmast.dt, CASE WHEN Account.AcActId = '#ACACTCASH' or Account.AcActId ='#ACACTBANK' THEN 'CASH' ELSE 'CREDIT' END ";

			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
						ds=db.ExecuteDataset(dbConn, CommandType.Text, strsql);
						return ds;
			}
			finally
			{
						if (dbConn != null) 
					dbConn.Dispose();
			}
		}

		/// <summary>
		/// Lists what is outstanding per bill, with its party and representative. RefWise sums each
		/// reference's active detail rows: Bal is dr minus cr, TotReceived is cr and TotPaid is dr,
		/// so dr 1000 and cr 400 give Bal 600. The inner join to RefWise drops references with no
		/// active details. The representative name comes from AcMast matched on
		/// BillExtra.CollectorSubId and is null when none is set. Rows are ordered by
		/// representative name.
		/// </summary>
		public DataSet getRepresentativewiseOutstanding(string strCondistrig)
		{
			string strSql = "SELECT  acsub.account as PartyNo, acsub.name as PartyName, acmast.name as RepresentativeName , billmast.dt, billno, billmast.TotDr, RefWise.Bal,RefWise.TotReceived,RefWise.TotPaid "+
				" from Billmast  " + 
				" inner join AcRefMast on " +
				" billmast. BillmastId = acrefmast.BillMastId and billmast.R = 0 and AcRefMast.r = 0 "+
                " left join BillExtra on billmast.billmastId = BillExtra.BillMastId " +
                " Left join AcSub on Billmast.AcSubId =  AcSub.AcMastId " +
                " Left join AcMast on BillExtra.CollectorSubId  = acmast.acmastid " +
				" inner join (" +
				" select acrefmastid ,sum(dr)- sum(cr) as Bal,SUM(cr) as TotReceived, " +
				" SUM(dr) as TotPaid From AcRefDet " +							
				" where r= 0 and t = 0 " +
				" group by acrefmastid) as RefWise on AcrefMast. AcRefMastId = RefWise.AcRefMastid " +
				" where " + strCondistrig + " Order By acmast.name ";
			
			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
						ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
						return ds;
			}
			finally
			{
						if (dbConn != null) 
					dbConn.Dispose();
			}
		}
		/// <summary>
		/// Totals each day per tax rate over active bills and lines. When sp is 1, CR is SUM(cr)
		/// and Dr is SUM(dr); any other sp swaps them, so the same column names carry the opposite
		/// sums. For cr 500 and dr 200, sp 1 gives CR 500 and Dr 200, while sp 0 gives CR 200 and
		/// Dr 500. ITALL is inner joined, so lines without an item row are left out.
		/// </summary>
		public DataSet getDatewiseTaxWiseReport(string strCondistrig,int sp)
		{
			string strSql=string.Empty;
			if(sp == 1)
			{
				strSql = " SELECT Billmast.Dt as Date ,sum(cr)as CR,SUM(dr)Dr,TaxRate,SUM(tax) as TAx from "+
					" billmast " +
					" inner join " +
					" itrefdet " +
					" on billmast.BillmastId = itrefdet.billmastid "+
					" INNER JOIN ITALL ON ITREFDET.ITMASTID = ITALL.ITMASTID"+
					" where  " +
					" Billmast.R = 0 and BillMast.T = 0 and itrefDet.R = 0 and ItrefDet.T = 0 and " + strCondistrig +" group by billmast.dt,itrefdet.TaxRate  Order By billmast.Dt";
			}
			else
			{
				strSql = " SELECT Billmast.Dt as Date ,sum(Dr)as CR,SUM(Cr)Dr,TaxRate,SUM(tax) as TAx from "+
					" billmast " +
					" inner join " +
					" itrefdet " +
					" on billmast.BillmastId = itrefdet.billmastid "+
					" INNER JOIN ITALL ON ITREFDET.ITMASTID = ITALL.ITMASTID"+
					" where  " +
					" Billmast.R = 0 and BillMast.T = 0 and itrefDet.R = 0 and ItrefDet.T = 0 and " + strCondistrig +" group by billmast.dt,itrefdet.TaxRate  Order By billmast.Dt";
			}
			DataAccess.DataBase db=new DataAccess.DataBase();
			IDbConnection dbConn =db.GetConnection();
			DataSet ds;
			try
			{
				ds=db.ExecuteDataset(dbConn, CommandType.Text, strSql);
				return ds;
			}
			finally
			{
				if (dbConn != null) 
					dbConn.Dispose();
			}
		}
	}
}
