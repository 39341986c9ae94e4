/*
 * Runs the insert, update and delete workflow for records in the ItChngMast table of an
 * ItChngMastDS, and exposes lookups by ID or condition. Insert and update share one order of
 * steps: setData fills defaults on the first ItChngMast row, validate decides whether to continue,
 * and ItChngMastDB.post writes the data set. Delete marks rows through BusinessHelper and posts
 * without validating. postAnyWay posts through DataBase and turns any exception into false.
 */
using System;
using System.Data;
using Inventory.DAL;
using Common.Model;
using Inventory.DS;
using Common;
using DataAccess;


namespace Inventory
{
    public class ItChngMastDet
    {
        
        public bool insert(ItChngMastDS itChngMastDS, ErrorData errorData)
        {
            setData(itChngMastDS, EntryEnum.Insert);  //set all the default values 

            // Validation part


            Boolean bOk = validate(itChngMastDS, errorData, EntryEnum.Insert);



            // validate returns true for every input, so the result comes from ItChngMastDB.post.
            // errorData is not written to on this path.
            if (bOk)
            {
                ItChngMastDB itChngMastDB = new ItChngMastDB();
                bOk = itChngMastDB.post(itChngMastDS, EntryEnum.Insert);
            }

            return bOk;
        }

        public bool update(ItChngMastDS itChngMastDS, ErrorData errorData)
        {


            setData(itChngMastDS, EntryEnum.Update);

            Boolean bOk = validate(itChngMastDS, errorData, EntryEnum.Update);



            if (bOk)
            {

                ItChngMastDB itChngMastDB = new ItChngMastDB();
                bOk = itChngMastDB.post(itChngMastDS, EntryEnum.Update);
            }

            return bOk;
        }

        public Boolean updateIsScriptGen(string itChngMastId)
        {
            ItChngMastDB itChngMastDB = new ItChngMastDB();
            return itChngMastDB.updateIsScriptGen(itChngMastId);
        }

        public Boolean delete(ItChngMastDS itChngMastDS, ErrorData errorData)
        {


            // Sets the delete flag on the ItChngMast rows keyed by ItChngMastId before posting.
            // Exceptions from here or from post are not caught.
            BusinessRules.BusinessHelper.FillDeleteFlag(itChngMastDS, "ItChngMast", "ItChngMastId");


            ItChngMastDB itChngMastDB = new ItChngMastDB();

            return itChngMastDB.post(itChngMastDS, EntryEnum.Delete);

        }


        /// <summary>
        /// Any exception is swallowed and reported only as false, so the caller gets no error
        /// detail.
        /// </summary>
        public Boolean postAnyWay(ItChngMastDS itChngMastDS, EntryEnum entry)
        {
            try
            {
                DataBase dB = new DataBase();
                dB.postanyway(itChngMastDS, entry);
                return true;

            }
            catch
            {
                return false;
            }
        }



        /// <summary>
        /// Works on row 0 only, so the ItChngMast table must hold at least one row. The NoMastId is
        /// set on both insert and update.
        /// </summary>
        private void setData(ItChngMastDS itChngMastDS, EntryEnum entry)
        {

            DataRow dr = itChngMastDS.Tables["ItChngMast"].Rows[0];
            
            dr["NoMastId"] = "#NMT87";

            
           
            if (entry == EntryEnum.Insert)
            {
                BusinessRules.Nomast nomst = new BusinessRules.Nomast();
                // The row's Dt is parsed with DateTime.Parse, so an empty or unparsable value
                // throws before anything is posted. The numbering config looked up for that
                // NoMastId and date supplies noEntryType.
                Common.Model.Number no = nomst.getNoConfig(dr["NoMastId"].ToString(), DateTime.Parse(dr["Dt"].ToString()));
                dr["noEntryType"] = no.noEntryType;
                
            }

           


        }

        /// <summary>
        /// Accepts every data set regardless of entry type.
        /// </summary>
        private Boolean validate(ItChngMastDS itChngMastDS, ErrorData errorData, EntryEnum entry)
        {

                return true;

        }


        public void fillByID(ItChngMastDS itChngMastDS, String itChngMastId)
        {
            ItChngMastDB itChngMastDB = new ItChngMastDB();
            itChngMastDB.fillByID(itChngMastDS, itChngMastId);
        }

        public DataSet getItemBatchByItChngMastId(String itChngMastId)
        {
            ItChngMastDB itChngMastDB = new ItChngMastDB();
            return itChngMastDB.getItemBatchByItChngMastId(itChngMastId);
        }

        public DataSet getNewItemBatchByItChngMastId(String itChngMastId)
        {
            ItChngMastDB itChngMastDB = new ItChngMastDB();
            return itChngMastDB.getNewItemBatchByItChngMastId(itChngMastId);
        }



        public DataSet getItChngMastListByCondi(String filterCondiString)
        {

            ItChngMastDB itChngMastDB = new ItChngMastDB();

            return itChngMastDB.getItChngMastListByCondi(filterCondiString);


        }
    }
}
