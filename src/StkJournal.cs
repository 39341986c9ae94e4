/*
 * Provides the business rules for a stock journal voucher held in a StkJournalDS. insert and
 * update first run setData, which fills derived fields across the GoodsMast, BillMast, ItRef_F,
 * ItRefMast, ItRefDet, GoodsAdd and BillAdd tables. They then run validate, which logs problems
 * into ErrorData instead of throwing, and only on success pass the dataset to StkJournalCOM.post
 * with the matching EntryEnum. delete and postAnyWay skip setData and turn any exception into a
 * false result. The read methods hand their arguments straight to StkJournalDB.
 */
#region Using Directives

using System;
using System.Data;
using Microsoft.JScript;

using Inventory.DS;
using Inventory.DAL;
using DataAccess;
using Common;
using BusinessRules;
using SmUtils;

#endregion

namespace Inventory
{
	/// <summary>
	/// The class has no fields, so calls share no state; every method builds the helper and data
	/// objects it needs.
	/// </summary>
	public class StkJournal
	{
		/// <summary>
		/// Method to insert the StkJournal
		/// </summary>
		/// <param name="stkJournalDS">StkJournalDS</param>
		/// <param name="errorData">Error object</param>
		/// <returns>
		/// true/false
		/// </returns>
		public bool insert(StkJournalDS stkJournalDS, ErrorData errorData, string strLocID, string strPhID)
		{
			// setData must run before validate, because validate checks the NoMastId and ItRefDet
			// rows that setData produces. setData reads row 0 of GoodsMast, BillMast, GoodsAdd and
			// BillAdd, so each of those tables needs at least one row. strLocID and strPhID are
			// used only to look up ItRefMastId for items that are neither batch nor serial.
			setData(stkJournalDS, EntryEnum.Insert, strLocID, strPhID);
			bool isValid = validate(stkJournalDS, errorData, EntryEnum.Insert);
			StkJournalCOM stkJournalCOM = new StkJournalCOM();
			if(isValid)
			{
				// post locks the items, checks physical stock inside a transaction and writes the
				// rows. It wraps any exception in a DALException, which this method does not
				// catch, so that exception reaches the caller.
				isValid = stkJournalCOM.post(stkJournalDS, errorData, EntryEnum.Insert);
			}														
			return isValid;
		}

		/// <summary>
		/// Method to update the StkJournal
		/// </summary>
		/// <param name="stkJournalDS">StkJournalDS</param>
		/// <param name="errorData">Error object</param>
		/// <returns>
		/// true/false
		/// </returns>
		public bool update(StkJournalDS stkJournalDS, ErrorData errorData, string strLocID, string strPhId)
		{
			// With Modify, setdatatoGoodsMast skips the numbering-config lookup, so noEntryType
			// keeps the value already loaded in the row.
			setData(stkJournalDS, EntryEnum.Modify, strLocID, strPhId);
			bool isValid = validate(stkJournalDS, errorData, EntryEnum.Modify);
			if(isValid)
			{
				StkJournalCOM stkJournalCOM = new StkJournalCOM();
				isValid = stkJournalCOM.post(stkJournalDS, errorData, EntryEnum.Modify);
			}														
			return isValid;
		}

		/// <summary>
		/// Method to delete the StkJournal
		/// </summary>
		/// <param name="stkJournalDS">stkJournalDS</param>
		/// <param name="errorData">Error object</param>
		/// <returns>
		/// true/false
		/// </returns>
		public bool delete(StkJournalDS stkJournalDS, ErrorData errorData)
		{
			// delete does not run setData, so the rows are posted with the values they were loaded
			// with.
			bool isValid = validateDelete(stkJournalDS, errorData);
			
			if(isValid)
			{
				try
				{
					// The delete flag is filled using the GoodsMast table and its GoodsMastId key
					// before posting with EntryEnum.Delete.
					BusinessHelper.FillDeleteFlag(stkJournalDS, "GoodsMast", "GoodsMastId");

					StkJournalCOM stkJournalCOM = new StkJournalCOM();
					isValid = stkJournalCOM.post(stkJournalDS, errorData, EntryEnum.Delete);
				}
				catch
				{
					// Any exception, including a DALException from post, ends here as false, and
					// its detail is dropped.
					isValid = false;
				}
			}
			return isValid;
		}

		/// <summary>
		/// For Should be Inserted in Any Case(No Validation)
		/// </summary>
		/// <param name="stkJournalDS"></param>
		/// <returns></returns>
		public bool postAnyWay(StkJournalDS stkJournalDS, EntryEnum entry)
		{
			try
			{
				DataBase dataBase = new DataBase();
				
				// No setData, no validation and no StkJournalCOM transaction or item lock are
				// involved here. A failure is reported only as false.
				dataBase.postanyway(stkJournalDS, entry);
			
				return true;
			}
			catch
			{
				return false;
			}
		}
			
		/// <summary>
		/// Method to setDefaults 
		/// </summary>
		/// <param name="stkJournalDS"></param>
		/// <param name="entry"></param>	
		private void setData(StkJournalDS stkJournalDS, EntryEnum entry, string strLocID, string strPhid)
		{
			// Only the first header row is used; the dataset is expected to carry one voucher
			// header in each of these tables.
			DataRow myGoodsMastRow	  = stkJournalDS.Tables["Goodsmast"].Rows[0];
			DataRow myBillmastRow     = stkJournalDS.Tables["BillMast"].Rows[0];

			// The order matters. BillMast copies GoodsMast values that are set in the step before
			// it, such as NoMastId, BillNo and AcHeadId. ItRef_F must get its ItRefMastId before
			// the ItRefDet rows are rebuilt from it. GoodsAdd's TotItem counts
			// the rebuilt ItRefDet rows.
			setdatatoGoodsMast(myGoodsMastRow, entry);			
			setdatatoBillmastfromGoodsMast(myGoodsMastRow, myBillmastRow, entry);
			setDataToItRef_F(stkJournalDS, strLocID, strPhid);
			setdatatoItRefMast(stkJournalDS.Tables["ItRefMast"], myGoodsMastRow);
			setdatatoItRefDet(stkJournalDS, myGoodsMastRow, entry);
			setdatatoGoodsAdd(stkJournalDS.Tables["GoodsAdd"], myGoodsMastRow, stkJournalDS.Tables["ItRefDet"]);
			setdatatoBillAdd(stkJournalDS.Tables["BillAdd"], myBillmastRow);
		}
			
		private void setdatatoGoodsMast(DataRow myGoodsMastRow, EntryEnum entry)
		{
			Allmast allmast = new Allmast();
			// NoMastId is looked up again from VcTypeSubId on every insert and update, so a change
			// of voucher subtype changes the numbering id.
			myGoodsMastRow["NoMastId"]= allmast.getNOID(myGoodsMastRow["VcTypeSubId"].ToString());

			// Blank account ids become DBNull, so an empty string is not posted as an id.
			if ( myGoodsMastRow["AcHeadId"].ToString() == string.Empty )
				myGoodsMastRow["AcHeadId"] = System.DBNull.Value;
			if ( myGoodsMastRow["AcSubId"].ToString() == string.Empty )
				myGoodsMastRow["AcSubId"] = System.DBNull.Value;

			if (entry == EntryEnum.Insert)
			{
				Nomast nomast = new Nomast();
				// Dt is parsed with DateTime.Parse, so a Dt value that does not parse throws here,
				// before any validation runs.
				Common.Model.Number number = nomast.getNoConfig(myGoodsMastRow["NoMastId"].ToString(), DateTime.Parse(myGoodsMastRow["Dt"].ToString()));

				myGoodsMastRow["noEntryType"]= number.noEntryType;
			}

			// Only for noEntryType "1" is BillNo built from the trimmed parts; for example, Pfix
			// "SJ/", VcNo " 42" and an empty Sfix give "SJ/42". Any other type keeps the BillNo
			// already in the row.
			if(myGoodsMastRow["noEntryType"].ToString() == "1")
			{
				myGoodsMastRow["BillNo"] = myGoodsMastRow["Pfix"].ToString().Trim() + myGoodsMastRow["VcNo"].ToString().Trim() + myGoodsMastRow["Sfix"].ToString().Trim();
			}

			Account acc = new Account();
			// When the account's act id is "#ACACTCASH", both AcHeadId and AcSubId are replaced by
			// AcMastId, which overrides the DBNull set above.
			if(acc.getAcActIdByID(myGoodsMastRow["AcmastId"].ToString()) == "#ACACTCASH")
			{
				myGoodsMastRow["AcHeadId"] = myGoodsMastRow["AcMastId"];
				myGoodsMastRow["AcSubId"] = myGoodsMastRow["AcMastId"];
			}
		}

		private void setdatatoBillmastfromGoodsMast(DataRow myGoodsMastRow, DataRow myBillmastRow, EntryEnum entry)
		{
			Allmast allmast = new Allmast();
			// BillNo is copied whatever the noEntryType is, so BillMast ends up with the same
			// number that GoodsMast holds.
			myBillmastRow["NoMastId"]		=	myGoodsMastRow["NoMastId"];
			myBillmastRow["acmastid"]		=	myGoodsMastRow["AcMastID"];
			myBillmastRow["AcHeadId"]		= myGoodsMastRow["AcHeadId"];
			myBillmastRow["AcSubId"]	= myGoodsMastRow["AcSubID"];
			myBillmastRow["noEntryType"]	=	myGoodsMastRow["noEntryType"];
			myBillmastRow["BillNo"]			=	myGoodsMastRow["BillNo"];
		}

		private void setdatatoGoodsAdd(DataTable dtblGoodsAdd, DataRow myGoodsMastRow, DataTable dtbItRefDet)
		{
			// The existing first GoodsAdd row is updated; no row is added.
			DataRow myNewGoodsAddRow = dtblGoodsAdd.Rows[0];
			myNewGoodsAddRow["AcMastId"]	= myGoodsMastRow["AcmastId"];
			myNewGoodsAddRow["AcHeadId"]	= myGoodsMastRow["AcHeadId"];
			myNewGoodsAddRow["AcSubId"]		= myGoodsMastRow["AcSubId"];
			
			// TotItem counts the ItRefDet rows that have a non-null ItmastId, as rebuilt by
			// setdatatoItRefDet.
			object itemCnt = dtbItRefDet.Compute("Count(ItmastId)", "1=1");
			// For example, three rebuilt rows, one of them with a null ItmastId, give a TotItem of
			// 2. If Compute returns DBNull, TotItem is set to 0.
			myNewGoodsAddRow["TotItem"]		= itemCnt == DBNull.Value ? 0 : decimal.Parse(itemCnt.ToString());
		}

		private void setDataToItRef_F(StkJournalDS stkJournalDS, string strLocID, string strPhId)
		{
			string itRefMastId;
			ItRef itRef = new ItRef();
			ItMastItem itMast = new ItMastItem();

			DataRow myGoodsMastrow = stkJournalDS.Tables["GoodsMast"].Rows[0];

			foreach (DataRow myItRefFRow in stkJournalDS.Tables["ItRef_F"].Rows)
			{
				// Reading a field of a deleted DataRow throws DeletedRowInaccessibleException, so
				// deleted rows are skipped.
				if(myItRefFRow.RowState == DataRowState.Deleted)
				{
					continue;
				}
				
				myItRefFRow["Dt"] = myGoodsMastrow["Dt"];
				
				// Batch and serial items keep the ItRefMastId already on the row. validate later
				// logs #CMBATCHBLANK for any such row whose value is still null.
				switch (itMast.getIsBatch(myItRefFRow["ItMastId"].ToString()))
				{
					case (int)BatchType.Batch:
						break;

					case (int)BatchType.Serial:
						break;

					default:
						// Every other item gets its ItRefMastId from the item, location and
						// strPhId, which overwrites the value on the row.
						itRefMastId = itRef.getItrefMastIdforNoBatch(myItRefFRow["ItMastId"].ToString(), strLocID, strPhId);
						myItRefFRow["ItREfMastId"]		= itRefMastId;
						break;
				}
			}
		}

		private string getBillWiseItRefMastId(DataTable dtblItRefMast, DataRow myGoodsMastRow, DataRow myItRef_fRow)
		{
			string filterString = "ItmastId = '" + myItRef_fRow["ItmastId"].ToString() + "'" ;
			DataRow[] foundRows = dtblItRefMast.Select(filterString);

			string itRefMastId = string.Empty;
			if (foundRows.Length > 0)
			{
				itRefMastId = foundRows[0]["ItREfMastId"].ToString();
			}
			return itRefMastId;
		}

		private string insertNewItREfMast(DataTable dtblItrefmast, DataRow myGoodsMastRow, DataRow myItRef_FRow)
		{
			DataRow myNewItRefmastRow = dtblItrefmast.NewRow();
			string newItRefMastId = BusinessHelper.NewPrimaryID("ItRefMast");

			
			myNewItRefmastRow["itRefMastId"]	=		newItRefMastId;
			myNewItRefmastRow["GoodsMastId"]	=		myGoodsMastRow["GoodsMastId"];
			myNewItRefmastRow["stockbookid"]	=		myItRef_FRow["stockbookid"];
			
			myNewItRefmastRow["Itmastid"]		=		myItRef_FRow["ItmastId"];
			myNewItRefmastRow["ItRefBaseId"]	=		newItRefMastId;
			
			myNewItRefmastRow["AgeDt"]			=		myGoodsMastRow["dt"];
			myNewItRefmastRow["RefType"]		=		4;
			
			myNewItRefmastRow["dT"]				=		myGoodsMastRow["dT"];
			myNewItRefmastRow["VcTypeId"]		=		myGoodsMastRow["VcTypeId"];
			myNewItRefmastRow["VCTypesubId"]	=		myGoodsMastRow["VcTypeSubId"];

			Utility.FillLink(myNewItRefmastRow, myGoodsMastRow , "GoodsMastID", myGoodsMastRow["GoodsMastId"].ToString(), 0);
			
			dtblItrefmast.Rows.Add(myNewItRefmastRow);
			return newItRefMastId;
		}

		/// <summary>
		/// Each live ItRefMast row is given the header's current voucher type, subtype, location
		/// and date, so edits to the header reach these rows.
		/// </summary>
		private void setdatatoItRefMast(DataTable dtbItRefMast, DataRow myGoodsMastRow )
		{
			foreach(DataRow myItrefMastRow in dtbItRefMast.Rows)
			{
				if(myItrefMastRow.RowState == DataRowState.Deleted)
				{
					continue;
				}
				myItrefMastRow["Vctypeid"]			=	myGoodsMastRow["Vctypeid"];
				myItrefMastRow["vcTypeSubId"]		=	myGoodsMastRow["vcTypeSubId"];
				myItrefMastRow["LocId"]				=	myGoodsMastRow["LocId"];
				myItrefMastRow["DT"]				=	myGoodsMastRow["dt"];
			}
		}

		private void setdatatoItRefDet(StkJournalDS stkJournalDS, DataRow myGoodsMastRow, EntryEnum entry)
		{
			// ItRefDet is rebuilt from ItRef_F on every insert and update. Direct edits to
			// ItRefDet rows do not survive this call.
			TableHelper.deleteRows(stkJournalDS.Tables["ItRefDet"]);

			DataRow myItRefDetRow;
			int EntryRefId = 0;

			decimal decAmount;
			decimal decQty;
			
			InventoryHelper inventoryHelper = new InventoryHelper();

			foreach (DataRow myItRef_FRow in stkJournalDS.Tables["ItRef_F"].Rows)
			{
				if(myItRef_FRow.RowState == DataRowState.Deleted)
				{
					continue;
				}
				

				// EntryRefId counts live ItRef_F rows from 1 and is passed to FillLink for each
				// new row.
				EntryRefId = EntryRefId  + 1;
				myItRefDetRow = stkJournalDS.Tables["ItRefDet"].NewRow();
				// Each rebuilt row gets a new primary id, so ItRefDet ids change on every modify.
				myItRefDetRow["itRefDetId"] = BusinessHelper.NewPrimaryID("ItRefDet");

				myItRefDetRow["ItRefMastId"]	=	myItRef_FRow["ItRefMastId"];
				myItRefDetRow["GoodsMastId"] = myGoodsMastRow["GoodsMastId"];
				myItRefDetRow["BillMastId"] = myGoodsMastRow["BillMastId"];

				myItRefDetRow["dt"]				=		myGoodsMastRow["Dt"];
				myItRefDetRow["ItMastId"]	= myItRef_FRow["ItMastId"];
				myItRefDetRow["Rate"]			=		myItRef_FRow["Rate"];
				myItRefDetRow["RatePer"]		=		myItRef_FRow["RatePer"];

				// A null or empty entry quantity becomes 0 rather than DBNull, which keeps the Qty
				// parse below and the quantity checks in validate working.
				if(myItRef_FRow.IsNull("EntryQty") || myItRef_FRow["EntryQty"].ToString() == string.Empty)
					myItRefDetRow["Qty"]		=		0;
				else
					myItRefDetRow["Qty"]		=		myItRef_FRow["EntryQty"];
				
				myItRefDetRow["BasicQty"]		=   myItRef_FRow["BasicQty"];

				if(myItRef_FRow.IsNull("EntryTQty") || myItRef_FRow["EntryTQty"].ToString() == string.Empty)
					myItRefDetRow["TQty"]		=		0;
				else
					myItRefDetRow["TQty"]		=		myItRef_FRow["EntryTQty"];
				
				myItRefDetRow["BasicTQty"]		=   myItRef_FRow["BasicTQty"];

				myItRefDetRow["MQty"]				=		myItRef_FRow["BasicMqty"];
				myItRefDetRow["BasicMQty"]			=		myItRef_FRow["BasicMQty"];

				myItRefDetRow["SecId"]				=		myGoodsMastRow["SecId"];
				myItRefDetRow["RackId"]				=		myItRef_FRow["RackId"];
				myItRefDetRow["workid"]				=		"#T";
				myItRefDetRow["UnitId"]				=		myItRef_FRow["UnitId"];
				myItRefDetRow["TradeCode"]			=		myItRef_FRow["TradeCode"];

				myItRefDetRow["VcTypeId"]			=		myGoodsMastRow["VcTypeId"];
				myItRefDetRow["VcTypeSubId"]		=		myGoodsMastRow["VcTypeSubId"];
				
				myItRefDetRow["TunitId"]			=		myItRef_FRow["TUnitId"];
				myItRefDetRow["Remark"]				=		myItRef_FRow["Remark"];
				myItRefDetRow["StockBookId"]		=		myItRef_FRow["StockBookId"];
				myItRefDetRow["ItRef_FID"]			=		myItRef_FRow["ItRef_FID"];

				myItRefDetRow["EntryAmount"]		=		myItRef_FRow["EntryAmount"];

				// A null or DBNull amount or basic quantity is treated as 0 before calcAmount is
				// called.
				decAmount = (myItRefDetRow["EntryAmount"] != null && 
					myItRefDetRow["EntryAmount"] != DBNull.Value) ?
					decimal.Parse(myItRefDetRow["EntryAmount"].ToString()) : 0 ;

				decQty = (myItRefDetRow["BasicQty"] != null && 
					myItRefDetRow["BasicQty"] != DBNull.Value) ?
					decimal.Parse(myItRefDetRow["BasicQty"].ToString()) : 0;

				// calcAmount receives the entry Qty, the EntryAmount and the BasicQty. Its result
				// is stored in both Amount and Cost.
				myItRefDetRow["Amount"]				=		inventoryHelper.calcAmount(
					( myItRefDetRow.IsNull("Qty") ?  0 : decimal.Parse(myItRefDetRow["Qty"].ToString())), decAmount, decQty);
				
				myItRefDetRow["Cost"]				=		myItRefDetRow["Amount"];
				
				// TradeCode is matched without regard to case. For example, "out" with Qty 5 and
				// Amount 250 gives PhySalesQty 5, SalesQty 5, Cr 250 and Dr 0, with the purchase
				// quantities at 0. Any other code leaves all these columns unset.
				switch(myItRef_FRow["TradeCode"].ToString().ToUpper())
				{
					case "IN":
						myItRefDetRow["PhyPurchQty"]	=	myItRefDetRow["Qty"];
						myItRefDetRow["PhySalesQty"]	=	0;

						myItRefDetRow["IsPh"]			=	1;
						myItRefDetRow["IsAc"]			=	1;

						myItRefDetRow["PurchQty"]		=	myItRefDetRow["Qty"];
						myItRefDetRow["SalesQty"]		=	0;

						myItRefDetRow["Cr"]				=	0;
						myItRefDetRow["Dr"]				=	myItRefDetRow["Amount"];
						break;
						
					case "OUT":
						myItRefDetRow["PhyPurchQty"]	=	0;
						myItRefDetRow["PhySalesQty"]	=	myItRefDetRow["Qty"];

						myItRefDetRow["IsPh"]			=	1;
						myItRefDetRow["IsAc"]			=	1;

						myItRefDetRow["SalesQty"]		=	myItRefDetRow["Qty"];
						myItRefDetRow["PurchQty"]		=	0;
						
						myItRefDetRow["Cr"]				=	myItRefDetRow["Amount"];
						myItRefDetRow["Dr"]				=	0;
						break;
				}


				Utility.FillLink(myItRefDetRow, myGoodsMastRow , "GoodsMastId", myGoodsMastRow["GoodsmastId"].ToString(), EntryRefId );
				
				// The row is added only after every field and the link are filled.
				stkJournalDS.Tables["ItRefDet"].Rows.Add(myItRefDetRow);
			}
		}

		private void setdatatoBillAdd(DataTable dtblBillAdd, DataRow myBillMastRow)
		{
			// The first BillAdd row gets its account ids from BillMast.
			DataRow myNewBillAddRow = dtblBillAdd.Rows[0];
			myNewBillAddRow["AcMastId"]		= myBillMastRow["AcmastId"];
			myNewBillAddRow["AcHeadId"]		= myBillMastRow["AcHeadId"];
			myNewBillAddRow["AcSubId"]		= myBillMastRow["AcSubId"];
			myNewBillAddRow["BillMastID"]	=	myBillMastRow["BillMastID"];
			
			// A null or empty StockBookId is given the default "#G".
			if(myNewBillAddRow.IsNull("StockBookId") || myNewBillAddRow["StockBookId"].ToString() == string.Empty)
				myNewBillAddRow["StockBookId"] = "#G";
		}
			
		/// <summary>
		/// Validates the StkJournalDS
		/// </summary>
		/// <param name="stkJournalDS">StkJournalDS containing the record being validated</param>
		/// <param name="errorData">Error object should uniformly throughout the 
		/// 	solution. Error object is different from Exceptions. Errors in DAL, 
		///		BR and BS layers are generaed using Exceptions.</param>
		/// <returns>true if valid </returns>
		/// <remarks>
		///  None of the layers should return blank exceptions. For some validations it is possible 
		///	that the error might have occured due to some bug in preceeding layer or DB inconsistency.
		///	such errors should be indicated using asserts.
		/// </remarks>
		private bool validate(StkJournalDS stkJournalDS, ErrorData errorData, EntryEnum entry)
		{
			bool isValid = true;

			// If the edit lock has closed, the method logs EDITEXPIRED and returns at once, and
			// none of the other checks run. edt is cast directly to DateTime, so a DBNull value
			// throws.
			if(!BusinessHelper.lockOpened((DateTime) stkJournalDS.Tables["billmast"].Rows[0]["edt"]))
			{
				BusinessHelper.logerror("EDITEXPIRED","allocated Modification Time is over",errorData);
				return false;
			}

			DataRow myGoodsMastRow  		=	stkJournalDS.Tables["GoodsMast"].Rows[0];
			string vcTypeId	 =	myGoodsMastRow["VcTypeID"].ToString();

			
			// Using &= means every check runs and logs its own errors, rather than stopping at the
			// first failure.
			isValid	&=	validateGoodsMast(myGoodsMastRow, errorData, entry);
			isValid	&=	validateItRefDet(stkJournalDS.Tables["ItRefDet"], errorData);

			BillSet billSet = new BillSet();
			Common.Model.BillSet myBillSet = billSet.getBillSetProperties(myGoodsMastRow["VctypeId"].ToString(), myGoodsMastRow["VcTypeSubId"].ToString());

			ItMastItem itMast = new ItMastItem();

			foreach(DataRow myItRefDetRow in stkJournalDS.Tables["ItRefDet"].Rows)
			{	
				if(myItRefDetRow.RowState == DataRowState.Deleted)
				{
					continue;
				}

				// Because ItRefDet was just rebuilt from ItRef_F, this checks the ItRefMastId that
				// the entry rows supplied. One #CMBATCHBLANK error is logged for each batch or
				// serial row where it is null.
				switch (itMast.getIsBatch(myItRefDetRow["ItMastId"].ToString()))
				{
					case (int)BatchType.Batch:
					case (int)BatchType.Serial:
						if (myItRefDetRow["ItRefMastId"] == null ||
							myItRefDetRow["ItRefMastId"] == DBNull.Value)
						{
							isValid &= BusinessHelper.logerror("#CMBATCHBLANK", errorData);
						}
						break;
					default:
						break;
				}
			}

			return isValid;
		}
		private bool validateGoodsMast(DataRow myGoodsMastRow, ErrorData errorData, EntryEnum entry)
		{
			BusinessHelper bs			  =	new BusinessHelper();
			DataBase db						=	new DataBase();

			bool isValid					=	true;

			// The date is cleaned by Utility.CleanDate and reparsed. The same value feeds all
			// three date checks below.
			DateTime dtDate	= DateTime.Parse(Utility.CleanDate(myGoodsMastRow["Dt"].ToString()).ToString());
			string locID	= myGoodsMastRow["LocID"].ToString();

			// A blank location or section logs a single #CMBILLMAINVALIDLOCATION error.
			if (locID == string.Empty || locID==null ||
				myGoodsMastRow["SecId"].ToString() == string.Empty)
			{
				isValid			&=	BusinessHelper.logerror("#CMBILLMAINVALIDLOCATION", errorData);
			}

			// Each date rule is checked through BusinessHelper and logs its own code. A single
			// date can therefore log several errors.
			if (!bs.validateDateGreaterThanBookBDate(locID, dtDate))
			{
				isValid			&=	BusinessHelper.logerror("#CMVCHDTBOOKFRM", errorData);
			}

			if (!bs.validateDateInFinYear(locID, dtDate))
			{
				isValid			&=	BusinessHelper.logerror("#CMVCHDTFINDPERIOD", errorData);
			}

			if(!bs.validateFutureDateTransaction(dtDate.ToString()))
			{
				isValid			&=	BusinessHelper.logerror("#FUTDTTRANSACTION", errorData);
			}

			// NoMastId is filled earlier by setdatatoGoodsMast from getNOID, so a blank value here
			// means that lookup found nothing for the subtype.
			if (myGoodsMastRow["NoMastId"].ToString() == string.Empty)
			{
				isValid			&=	BusinessHelper.logerror("#CMBILLMAINVALIDNOIDBLANK", errorData);
			}

			return isValid;
		}

		/// <summary>
		/// validates the details and params
		/// </summary>
		/// <param name="dtbItRefDet"></param>
		/// <param name="errorData"></param>
		/// <returns></returns>
		/// 
		private bool validateItRefDet(DataTable dtbItRefDet, ErrorData errorData)
		{
			bool isValid = true;
			InvBLHelper invBLHelper = new InvBLHelper();
			
			//Validate Unit is blank or not
			DataRow[] foundUnitRows;
			// At most one #CMUNITBLANK error is logged, however many rows with a non-zero Qty lack
			// a unit.
			foundUnitRows = dtbItRefDet.Select("Qty <> 0 AND (unitid is null or unitid ='')");
			if(foundUnitRows.Length > 0)
				isValid &= BusinessHelper.logerror("#CMUNITBLANK", errorData);

			//Validate Free Stock
			StockBook stockBook = new StockBook();
			DataSet dsFreeStock = stockBook.getStockBookByStockBookActId("#ALLACFREESTOCK");
			
			// The first stock book marked "#ALLACFREESTOCK" that holds a row with a non-zero Qty
			// logs #CMINVALIDFREESTOCK, and the loop stops.
			foreach(DataRow foundFreeStockRow in dsFreeStock.Tables[0].Rows)
			{
				string filterStringFreeStock = "Qty <> 0 AND StockBookId='" + foundFreeStockRow["StockBookId"] + "'" ;
				foundUnitRows = dtbItRefDet.Select(filterStringFreeStock);
				
				if(foundUnitRows != null && foundUnitRows.Length > 0)
				{
					isValid &= BusinessHelper.logerror("#CMINVALIDFREESTOCK", errorData);
					break;
				}
			}

			//Validate Entered Qty and racj wise qty is not matching
			foundUnitRows = dtbItRefDet.Select("ItRefDetId = EntryRefId");
			if(foundUnitRows.Length > 0)
			{
				foreach(DataRow myRow in foundUnitRows)
				{
					if(myRow.RowState == DataRowState.Deleted)
					{
						continue;
					}
					decimal decBasicQty = myRow.IsNull("BasicQty") ? 0 : decimal.Parse(myRow["BasicQty"].ToString());
	
					if(decBasicQty != 0)
					{
						// For example, a BasicQty of 10 against a total of 10 passes, while a
						// total of 12 logs one error naming the item and stops checking further
						// rows.
						decimal rackWiseBasicQty = getTotQtyByEntryRefID(dtbItRefDet, myRow["EntryRefId"].ToString());
						if(decBasicQty != rackWiseBasicQty)
						{
							string strItName = invBLHelper.getItNameByItmastId(myRow["ItMastId"].ToString());

							isValid &= BusinessHelper.logerror(string.Empty, "Entered Qty. And RackWise Qty is not valid,Verify Item : " + strItName, errorData);
							break;
						}
					}				
					
				}
			}
			return isValid;
		}

		private decimal getTotQtyByEntryRefID(DataTable dtbItRefDet, string entryRefId)
		{
			// Sum returns DBNull when no row matches, and that case gives 0.
			object obj = dtbItRefDet.Compute("Sum(Qty)", "EntryRefId ='" + entryRefId + "'");
			return (obj == DBNull.Value) ? 0 : decimal.Parse(obj.ToString());
		}

		/// <summary>
		/// Validates the StkJournalDS for deletion
		/// </summary>
		/// <param name="stkJournalDS">StkJournalDS containing the record being validated</param>
		/// <param name="errorData">Error object should uniformly throughout the 
		/// 	solution. Error object is different from Exceptions. Errors in DAL, 
		///		BR and BS layers are generaed using Exceptions.</param>
		/// <returns>true if ValidationSuccess else false</returns>
		private bool validateDelete(StkJournalDS stkJournalDS, ErrorData errorData)
		{
			bool isValid = true;
			return isValid;
		}

		public bool validateModify(DataTable itRefDetTbl, string itmastID, string itRefMastId)
		{
			bool isValid = true;
			return isValid;	
		}

	/// <summary>
	/// Loads the voucher for the given BillMast id into the caller's dataset through StkJournalDB.
	/// </summary>
	public void fillByID(StkJournalDS stkJournalDS, string Billmastid)
		{
			StkJournalDB stkJournalDB = new StkJournalDB();
			stkJournalDB.fillByID(stkJournalDS, Billmastid);
		}

		public DataSet getStkJournalItemBatchByBillMAstID(string billmastID)
		{
			StkJournalDB stkJournalDB = new StkJournalDB();
			return stkJournalDB.getStkJournalItemBatchBybillmastId(billmastID);
		}

		public DataSet getStkJournalUnitListByBillMastId(string billmastID)
		{
			StkJournalDB stkJournalDB = new StkJournalDB();
			return stkJournalDB.getStkJournalUnitListByBillMastID(billmastID);
		}

		public DataSet getStockJournal(string billmastid)
		{
			StkJournalDB stkJournalDB = new StkJournalDB();
			return stkJournalDB.getStockJournal(billmastid);
		}
	}
}
