/*
 * Saves and reads GST tax groups held as one ItVatGrp header row with ItVatGrpDet detail rows.
 * Insert and update first fill each live detail row's tax rate and header link, then validate,
 * then post through GSTTaxDB with the matching entry mode. Delete flags the rows and posts, and
 * postAnyWay posts straight through DataAccess with neither step. The read methods only create a
 * GSTTaxDB and return its result.
 */
namespace Inventory
{
    using System;
    using System.Data;
    using Common;
    using Inventory.DAL;
    using Inventory.DS;
    using BusinessRules;

    /// <summary>
    /// Business Logic
    /// </summary>
    public class GSTTax
    {
        public bool insert(GSTTaxDS gstTaxDS, ErrorData errorData)
        {
            // Must run before posting so each detail row carries the rate looked up for its
            // VatClassId and the header's Mid.
            setData(gstTaxDS, EntryEnum.Insert);
            bool valid = validate(gstTaxDS, errorData, EntryEnum.Insert);
            if (valid)
            {
                GSTTaxDB gstTaxDB = new GSTTaxDB();
                valid = gstTaxDB.post(gstTaxDS, EntryEnum.Insert);
            }
            return valid;
        }

        public bool update(GSTTaxDS gstTaxDS, ErrorData errorData)
        {
            setData(gstTaxDS, EntryEnum.Modify);
            bool valid = validate(gstTaxDS, errorData, EntryEnum.Modify);
            if (valid)
            {
                GSTTaxDB gstTaxDB = new GSTTaxDB();
                valid = gstTaxDB.post(gstTaxDS, EntryEnum.Modify);
            }
            return valid;
        }
        public bool delete(GSTTaxDS gstTaxDS, ErrorData errorData)
        {
            // Any exception while flagging or posting is swallowed and reported as false, so the
            // caller gets no error detail.
            try
            {
                BusinessHelper.FillDeleteFlag(gstTaxDS, "ItVatGrp", "ItVatGrpId");
                GSTTaxDB gstTaxDB = new GSTTaxDB();
                return gstTaxDB.post(gstTaxDS, EntryEnum.Delete);
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Skips setData and validate, so rows are posted exactly as the caller left them; any
        /// exception becomes false.
        /// </summary>
        public bool postAnyWay(GSTTaxDS gstTaxDS, EntryEnum entry)
        {
            try
            {
                DataAccess.DataBase database = new DataAccess.DataBase();
                database.postanyway(gstTaxDS, entry);
                return true;
            }
            catch
            {
                return false;
            }
        }

        private void setData(GSTTaxDS gstTaxDS, EntryEnum entry)
        {
            // Needs at least one header row; the header's Mid is copied into every live detail row
            // below.
            DataRow itVatGrpRw = gstTaxDS.Tables["ItVatGrp"].Rows[0];
            TaxClass taxCls = new TaxClass();
            foreach (DataRow itVatGrpDetRw in gstTaxDS.Tables["ItVatGrpDet"].Rows)
            {
                // Deleted rows are skipped because reading a field of a deleted DataRow throws.
                if (itVatGrpDetRw.RowState == DataRowState.Deleted)
                {
                    continue;
                }
                itVatGrpDetRw["TaxRate"] = taxCls.getTaxRate(itVatGrpDetRw["VatClassId"].ToString());
                itVatGrpDetRw["Mid"] = itVatGrpRw["Mid"];
            }
        }

        private bool validate(GSTTaxDS gstTaxDS, ErrorData errorData, EntryEnum entry)
        {
            bool valid = true;
            return valid;
        }

        public void fillByID(GSTTaxDS gstTaxDS, String itVatGrpId)
        {
            GSTTaxDB gstTaxDb = new GSTTaxDB();
            gstTaxDb.fillByID(gstTaxDS, itVatGrpId);
        }
        public DataSet getEntityProperty(String itVatGrpId)
        {
            GSTTaxDB gstTaxDB = new GSTTaxDB();
            return gstTaxDB.getEntityProperty(itVatGrpId);
        }
        public DataSet getGSTTaxList(String filterCondiString)
        {
            GSTTaxDB gstTaxDB = new GSTTaxDB();
            return gstTaxDB.getGSTTaxList(filterCondiString);
        }
        public DataSet getTaxActNameListByItVatGrpID(String itVatGrpId)
        {
            GSTTaxDB gstTaxDB = new GSTTaxDB();
            return gstTaxDB.getTaxActNameListByItVatGrpID(itVatGrpId);
        }
    }
}
