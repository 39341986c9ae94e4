/*
 * Handles item groups, which are stored as rows in the Itmast table of an ItMastGroupDS, and
 * offers list, property and VAT-group lookups through ItMastGroupDB. Insert and update run
 * setData, then validate, then post. setData stamps fixed unit and type values that mark the row
 * as a group. Delete runs validateDelete, flags rows by ItMastId and posts inside a try, so any
 * failure becomes false.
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
    public class ItMastGroup
    {

        public bool insert(ItMastGroupDS itMastGroupDS, ErrorData errorData)
        {
            setData(itMastGroupDS, EntryEnum.Insert);  //set all the default values 

            // Validation part


            Boolean bOk = validate(itMastGroupDS, errorData, EntryEnum.Insert);



            if (bOk)
            {
                ItMastGroupDB ItMastGroupDB = new ItMastGroupDB();
                bOk = ItMastGroupDB.post(itMastGroupDS, EntryEnum.Insert);
            }

            return bOk;
        }

        public bool update(ItMastGroupDS itMastGroupDS, ErrorData errorData)
        {


            setData(itMastGroupDS, EntryEnum.Update);

            Boolean bOk = validate(itMastGroupDS, errorData, EntryEnum.Update);



            if (bOk)
            {

                ItMastGroupDB ItMastGroupDB = new ItMastGroupDB();
                bOk = ItMastGroupDB.post(itMastGroupDS, EntryEnum.Update);
            }

            return bOk;
        }

        public Boolean delete(ItMastGroupDS itMastGroupDS, ErrorData errorData)
        {


            // validateDelete returns true for every input, so deletion proceeds straight to
            // flagging and posting.
            Boolean bOk = validateDelete(itMastGroupDS, errorData);

            if (bOk)
            {
                // Unlike the insert and update paths, exceptions from flagging or posting are
                // caught here and reported as false.
                try
                {

                    BusinessRules.BusinessHelper.FillDeleteFlag(itMastGroupDS, "Itmast", "ItMastId");
                    ItMastGroupDB ItMastGroupDB = new ItMastGroupDB();

                    bOk = ItMastGroupDB.post(itMastGroupDS, EntryEnum.Delete);
                }
                catch
                {
                    bOk = false;
                }
            }

            return bOk;

        }

        public Boolean postAnyWay(ItMastGroupDS itMastGroupDS, EntryEnum entry)
        {
            try
            {
                DataBase dB = new DataBase();
                dB.postanyway(itMastGroupDS, entry);
                return true;

            }
            catch
            {
                return false;
            }
        }



        /// <summary>
        /// Runs on both insert and update and writes to row 0 of the Itmast table, which must
        /// exist. The "#N" unit values and Type 1 are always overwritten, whatever the caller set.
        /// </summary>
        private void setData(ItMastGroupDS ItMastGroupDS, EntryEnum entry)
        {

            DataRow dr = ItMastGroupDS.Tables["Itmast"].Rows[0];

            dr["UnitId"] = "#N";
            dr["BasicUnitId"] = "#N";
            dr["Type"] = 1;
            // Copies the row's own itmastid into citCode, so itmastid must be filled before
            // setData runs. If it is DBNull, citCode becomes DBNull.
            dr["citCode"] = dr["itmastid"];
            
        }

        /// <summary>
        /// Returns true for every input, so insert and update succeed or fail on post alone.
        /// </summary>
        private Boolean validate(ItMastGroupDS ItMastGroupDS, ErrorData errorData, EntryEnum entry)
        {
            Boolean bOk = true;
            return bOk;

        }

        private Boolean validateDelete(ItMastGroupDS ItMastGroupDS, ErrorData errorData)
        {


            return true;
        }

        public void fillByID(ItMastGroupDS ItMastGroupDS, String itMastID)
        {
            ItMastGroupDB itMastGroupDB = new ItMastGroupDB();
            itMastGroupDB.fillByID(ItMastGroupDS, itMastID);
        }

        public DataSet getItemGroupList(String filterCondiString)
        {

            ItMastGroupDB itMastGroupDB = new ItMastGroupDB();

            return itMastGroupDB.getItemGroupList(filterCondiString);

        }


        public DataSet getEntityProperty(String itMastID)
        {

            ItMastGroupDB itMastGroupDB = new ItMastGroupDB();

            return itMastGroupDB.getEntityProperty(itMastID);


        }


        public DataSet getItemGroups()
        {
            ItMastGroupDB itMastGroupDB = new ItMastGroupDB();

            return itMastGroupDB.getItemGroups();
        }

        public String getItVatGrpId(String itmastID)
        {
            ItMastGroupDB itMastGroupDB = new ItMastGroupDB();

            return itMastGroupDB.getItVatGrpId(itmastID);
        }
    }
}
