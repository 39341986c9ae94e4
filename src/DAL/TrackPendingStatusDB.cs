/*
 * Builds pending reports for GRN and DC tracking, plus the detail lines behind them. The two
 * summary methods build a WHERE clause from a fixed Vctypeid list and optional location, section
 * and item filters. They then join PendingGrnTrack or PendingDCTrack to bill, account, party,
 * item, location and voucher-type names and total the tracked quantities. The two detail methods
 * take a condition the caller writes and list each GrnTrackDet or DcTrackDet row with its bill
 * number and date. Each method opens its own connection for one query and disposes it.
 */
using System;
using System.Linq;
using DataAccess;
using System.Data;
namespace Inventory.DAL
{
    class TrackPendingStatusDB
    {
        public DataSet getGrnPending(string strItMastId, string strLocID, string strSecId)
        {
            // The Vctypeid list is always applied; the other filters are added only when asked
            // for.
            string strCondistring = " PendingGrnTrack.Vctypeid  in ('#126','#11','#19')";
            // "#ALL" means no location filter. Any other value, even null, adds a LocID test:
            // escapeSql returns null, and concatenation then yields LocID = ''.
            if (strLocID != "#ALL")
            {
                strCondistring = strCondistring + " and  PendingGrnTrack.LocID = '" + escapeSql(strLocID) + "'"; ;

            }
            // Section follows the same "#ALL" rule as location.
            if (strSecId != "#ALL")
            {
                strCondistring = strCondistring + " and  PendingGrnTrack.SecID = '" + escapeSql(strSecId) + "'"; ;

            }
            // A null or empty item id leaves items unfiltered.
            if (strItMastId != null && strItMastId != string.Empty)
            {
                strCondistring = strCondistring + " and  PendingGrnTrack.itmastid = '" + escapeSql(strItMastId) + "'";
            }

            // The inner join to GoodsMast drops pending rows that have no goods header. The other
            // joins are left joins, so a missing account, item or location gives NULL names rather
            // than losing the row. LocSec is joined twice: once for LocID, and once aliased as
            // section for SecId. Grouping by every column that is not summed totals GoodsQty and
            // FulFillQty over the GrnTrackDet rows of each pending record; a record with no detail
            // rows still appears, with NULL totals.
            string SQL = " select allmast.name as Vctype, locSec.name as LocName, section.name AS SectionName, GoodsMast.BillNo,GoodsMast.Dt,   Account.Account as AcHead, AcSub.Account as PartyNo, AcSub.Name as PartyNAme,  itmast.CitCode, itmast.ItName, PendingGrnTrack.BalQty,GrnTrackdet.GrnTrackMastID ,sum(GrnTrackDet.GoodsQty) as GoodsQty, sum(GrnTrackDet.FulFillQty) as FulfillQty "
                        + " from PendingGrnTrack "
                        + " inner join GoodsMast on PendingGrnTrack.GoodsMastId = GoodsMast.goodsmastid "
                        + " left join grntrackdet on GrnTrackdet.GrnTrackMastID =  PendingGrnTrack.GrnTrackMastId "
                        + " left join Account on PendingGrnTrack.AcmastId = account.AcMastId "
                        + " left join AcSub on PendingGrnTrack.AcSubId =  acsub.AcMastId "
                        + " left join ItMast on PendingGrnTrack.ItMastId = itmast.ItMastID "
                        + " left join LocSec on PendingGrnTrack.LocID = locsec.LocsecId "
                        + " left join LocSec  as section on PendingGrnTrack.SecId = Section.LocSecId "
                        + " left join Allmast on allmast.allmastid = PendingGrnTrack.vctypeid "
                        + " where " + strCondistring
                        + " Group By "
                        + " locSec.name , section.name , allmast.name,GoodsMast.BillNo,GoodsMast.Dt,   Account.Account, AcSub.Account , AcSub.Name ,  itmast.CitCode, itmast.ItName, PendingGrnTrack.BalQty ,GrnTrackdet.GrnTrackMastID "
                        + " Order By "
                        + " LocSec.Name, section.Name,account.account,acsub.account, GoodsMast.BillNo ";

            DataSet dataSet;
            DataBase dataBase = new DataBase();

            // Rows come back ordered by location, section, account head, party account and bill
            // number.
            using (IDbConnection conn = dataBase.GetConnection())
            {
                dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, SQL);

            }

            return dataSet;
        }
        public DataSet getDCPending(string strItMastID, string strLocID, string strSecId)
        {
            // This mirrors getGrnPending over PendingDCTrack and DCTrackDet with its own Vctypeid
            // list. The same "#ALL", null and empty rules apply to location, section and item.
            string strCondistring = " PendingDCTrack.Vctypeid  in ('#1375','#12','#20')";
            if (strLocID != "#ALL")
            {
                strCondistring = strCondistring + " and  PendingDCTrack.LocID = '" + escapeSql(strLocID) + "'"; ;

            }
            if (strSecId != "#ALL")
            {
                strCondistring = strCondistring + " and  PendingDCTrack.SecID = '" + escapeSql(strSecId) + "'"; ;

            }
            if (strItMastID != null && strItMastID != string.Empty)
            {
                strCondistring = strCondistring + " and  PendingDCTrack.itmastid = '" + escapeSql(strItMastID) + "'";
            }

            // The joins and grouping match the GRN report, but the columns start with LocName and
            // SectionName and then Vctype, so callers reading columns by position must follow this
            // order.
            string SQL = " select locSec.name as LocName, section.name AS SectionName,allmast.name as Vctype, GoodsMast.BillNo,GoodsMast.Dt,   Account.Account as AcHead, AcSub.Account as PartyNo, AcSub.Name as PartyNAme,  itmast.CitCode, itmast.ItName, PendingDCTrack.BalQty,DCTrackDet.DcTrackMastID ,sum(DCTrackDet.GoodsQty) as GoodsQty, sum(DCTrackDet.FulFillQty) as FulfillQty "
                       + " from PendingDCTrack "
                       + " inner join GoodsMast on PendingDCTrack.GoodsMastId = GoodsMast.goodsmastid "
                       + " left join DcTrackdet on DcTrackdet.DcTrackMastID =  PendingDcTrack.DcTrackMastId "
                       + " left join Account on PendingDCTrack.AcmastId = account.AcMastId "
                       + " left join AcSub on PendingDCTrack.AcSubId =  acsub.AcMastId "
                       + " left join ItMast on PendingDCTrack.ItMastId = itmast.ItMastID "
                       + " left join LocSec on PendingDCTrack.LocID = locsec.LocsecId "
                       + " left join LocSec  as section on PendingDCTrack.SecId = Section.LocSecId "
                       + " left join Allmast on allmast.allmastid = PendingDcTrack.vctypeid "
                       + " where " + strCondistring
                       + " Group By "
                       + " locSec.name , section.name ,allmast.name , GoodsMast.BillNo,GoodsMast.Dt,   Account.Account, AcSub.Account , AcSub.Name ,  itmast.CitCode, itmast.ItName, PendingDCTrack.BalQty ,DcTrackdet.DcTrackMastID "
                       + " Order By "
                       + " LocSec.Name, section.Name,account.account,acsub.account, GoodsMast.BillNo ";

            DataSet dataSet;
            DataBase dataBase = new DataBase();

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, SQL);

            }

            return dataSet;
        }

        public DataSet getPendingGrnDetailByGrnTrackMastID(string strCondiString)
        {

            // strCondiString is required and is spliced after AND as raw SQL, so it must be a
            // complete predicate. A detail row may point to a Billmast, a GoodsMast or both, and
            // ISNULL prefers the Billmast number, date and Mid, falling back to GoodsMast when the
            // bill join finds nothing. For example, a row whose BillmastId matches no bill shows
            // the GoodsMast BillNo and date. Rows sort by that merged date.
            string SQL = " select  ISNULL(billmast.billno,goodsmast.BillNo) as BillNo, ISNULL(billmast.dt,goodsmast.dt) as Date ,"
                +" ISNULL(billmast.Mid,goodsmast.Mid) as Mid,GrnTrackDet.GoodsMastId, GrnTrackDet.BillmastId , Itmast.CitCode, ItMast.ItName,Allmast.Name  "
                +"as Billtype ,GoodsQty, fulFillQty  from GrnTrackDet "
                +"left join ItMast on Grntrackdet.ItMastId = itmast.ItMastID "
                +" left join AllMast on grntrackdet.VcTypeId = allmast.AllMastId "
                +" left join goodsmast on GrnTrackDet.GoodsMastId = GoodsMast.GoodsMastId "
                +" left join Billmast on billmast.BillmastId = GrnTrackDet.BillmastId "
                +" where  GRNTRACKDET.R=0 and GrnTrackdet.T=0  "
                +" and " + strCondiString
                +" order by ISNULL(billmast.dt,goodsmast.dt)  ";


            DataSet dataSet;
            DataBase dataBase = new DataBase();

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, SQL);

            }

            return dataSet;
        }
        public DataSet getPendingDcDetailByDCTrackMastID(string strCondiString)
        {

            // This query has the same shape as the GRN detail query, but over DcTrackDet; the
            // caller's condition is again required and is not escaped.
            string SQL = " select ISNULL(billmast.billno,goodsmast.BillNo) as BillNo, ISNULL(billmast.dt,goodsmast.dt) as Date ,"
                +"ISNULL(billmast.Mid,goodsmast.Mid) as Mid, DcTrackDet.GoodsMastId, DCTrackDet.BillmastId , Itmast.CitCode, ItMast.ItName,Allmast.Name  "
                +"as Billtype ,GoodsQty, fulFillQty  from DcTrackDet "
                +"left join ItMast on DcTrackdet.ItMastId = itmast.ItMastID "
                +" left join AllMast on DcTrackdet.VcTypeId = allmast.AllMastId "
                +" left join goodsmast on DcTrackDet.GoodsMastId = GoodsMast.GoodsMastId "
                +" left join Billmast on billmast.BillmastId = DcTrackDet.BillmastId "
                +" where  DcTRACKDET.R=0 and DcTrackdet.T=0  "
                +" and " + strCondiString
                +" order by ISNULL(billmast.dt,goodsmast.dt)  ";


            DataSet dataSet;
            DataBase dataBase = new DataBase();

            using (IDbConnection conn = dataBase.GetConnection())
            {
                dataSet = dataBase.ExecuteDataset(conn, CommandType.Text, SQL);

            }

            return dataSet;
        }

        private static string escapeSql(string value)
        {
            // This helper doubles single quotes in id values placed in quoted literals; null
            // passes through.
            return value == null ? value : value.Replace("'", "''");
        }
    }
}
