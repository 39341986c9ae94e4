using System;
using System.Data;
using Inventory.DS;
using Inventory.DAL;
using Common;
using BusinessRules;
using DataAccess;

namespace Inventory
{
	/// <summary>
	/// TaxClass component.
	/// </summary>
	public class TaxClass
	{
		/// <summary>
		/// Method to insert the TaxClassDS
		/// </summary>
		/// <param name="taxClassDS">TaxClassDS containing the record being inserted(one new record in usual case)</param>
		/// <param name="errorData">Error object</param>
		/// <returns>
		/// true/false
		/// </returns>
		public bool insert(TaxClassDS taxClassDS, ErrorData errorData)
		{
			setData(taxClassDS, EntryEnum.Insert);
			bool isValid = validate(taxClassDS, errorData, EntryEnum.Insert);
			if(isValid)
			{
				TaxClassDB taxClassDB = new TaxClassDB();
				isValid = taxClassDB.post(taxClassDS, EntryEnum.Insert);
			}														
			return isValid;
		}

		/// <summary>
		/// Method to update the TaxClassDS
		/// </summary>
		/// <param name="taxClassDS">TaxClassDS containing the record being updated</param>
		/// <param name="errorData">Error object</param>
		/// <returns>
		/// true/false
		/// </returns>
		public bool update(TaxClassDS taxClassDS, ErrorData errorData)
		{
			setData(taxClassDS, EntryEnum.Modify);
			bool isValid = validate(taxClassDS, errorData, EntryEnum.Modify);
			
			if(isValid)
			{
				TaxClassDB taxClassDB = new TaxClassDB();
				isValid = taxClassDB.post(taxClassDS, EntryEnum.Modify);
			}														
			return isValid;
		}

		/// <summary>
		/// Method to delete the TaxClassDS
		/// </summary>
		/// <param name="taxClassDS">TaxClassDS containing the record being deleted</param>
		/// <param name="errorData">Error object</param>
		/// <returns>
		/// true/false
		/// </returns>
		public bool delete(TaxClassDS taxClassDS, ErrorData errorData)
		{
			bool isValid = validateDelete(taxClassDS, errorData);
			
			if(isValid)
			{
				try
				{
					BusinessHelper.FillDeleteFlag(taxClassDS, "VatClass", "VatClassId");

					TaxClassDB taxClassDB = new TaxClassDB();
					isValid = taxClassDB.post(taxClassDS, EntryEnum.Delete);
				}
				catch
				{
					isValid = false;
				}
			}
			return isValid;
		}

		/// <summary>
		/// For Should be Inserted in Any Case(No Validation)
		/// </summary>
		/// <param name="taxClassDS"></param>
		/// <returns></returns>
		public bool postAnyWay(Inventory.DS.TaxClassDS taxClassDS, EntryEnum entry)
		{
			try
			{
				DataBase dataBase = new DataBase();
				
				dataBase.postanyway(taxClassDS, entry);
			
				return true;
			}
			catch
			{
				return false;
			}
		}


		///	<summary>This method sets defaults  </summary>
		///	<param name="taxClassDS"></param>		
		private void setData(TaxClassDS taxClassDS, EntryEnum entry)
		{
			// Only the first VatClass row is used. Type 2 uses the parent id itself as the entity.
			// Every other type looks the entity up from the parent, and throws when the lookup
			// returns no row.
			DataRow taxClassRow	  = taxClassDS.Tables["VatClass"].Rows[0];
			// A non-numeric Type throws.
			int vatType = int.Parse(taxClassRow["Type"].ToString());
			if(vatType == 2)
			{
				taxClassRow["EntityId"] = taxClassRow["VatParentId"];
			}
			else
			{
				DataSet dsEntityId = getEntityProperty(taxClassRow["VatParentId"].ToString());
				taxClassRow["EntityId"] = dsEntityId.Tables[0].Rows[0]["EntityId"];
			}
		}

		/// <summary>
		/// Method to validate in detail(particularly aginst the existing data) the TaxClassDS
		/// </summary>
		/// <param name="taxClassDS">TaxClassDS containing the record being validated</param>
		/// <param name="errorData">Error object</param>
		/// <param name="entry">Indicate whether the entry is new or to be modified</param>
		/// <returns>
		/// true if valid else false
		/// </returns>
		private bool validate(TaxClassDS taxClassDS, ErrorData errorData, EntryEnum entry)
		{
			bool isValid = true;

			DataRow taxClassRow  =	taxClassDS.Tables["VatClass"].Rows[0];

			//Validation For duplicate VatClassName
			if(entry == EntryEnum.Insert)
			{
				string strVatClassId = getVatClassIDByTaxHead(
					Common.Utility.CleanString(taxClassRow["VatParentID"].ToString()),
					decimal.Parse(taxClassRow["TaxRate"].ToString()));

				if (strVatClassId != null && strVatClassId != String.Empty) 
				{
					isValid &= BusinessHelper.logerror(string.Empty, "Duplicate VatClass Name ! [Tax rate already exists for selected Tax head !]", errorData);
				}
			}

			return isValid;
		}

		private string getVatClassIDByTaxHead(string strVatParentID, decimal decTaxRate)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getVatClassIDByTaxHead(strVatParentID, decTaxRate);
		}

		/// <summary>
		/// Method to validate for deletion the TaxClassDS
		/// </summary>
		/// <param name="taxClassDS">TaxClassDS containing the record being validated</param>		
		/// <param name="errorData">Error object</param>
		/// <returns>
		/// true if valid else false
		/// </returns>
		private bool validateDelete(TaxClassDS taxClassDS, ErrorData errorData)
		{
			// This always allows a delete.
			return true;
		}

		public void fillByID(TaxClassDS taxClassDS, string makeMastId)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			taxClassDB.fillByID(taxClassDS, makeMastId);
		}

		public DataSet getEntityProperty(string vatClassId)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getEntityProperty(vatClassId);
		}

		
		public DataSet getTaxClassGroups()
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getTaxClassGroups();
		}
		
		public DataSet getTaxClassHeads()
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			// A null filter returns all heads.
			return taxClassDB.getTaxClassHeads(null);
		}

		public DataSet getGSTTaxHeads()
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getTaxClassHeads("VATparentid in('#GSTI','#GSTW')");
		}

		public DataSet getVatClassHeadList(string filterCondiString)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getVatClassHeadList(filterCondiString);
		}

		public string getLastVatClassID(string vatParentID)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getLastVatClassID(vatParentID);
		}

		public DataSet getTaxClass(string vatParentID)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getTaxClass(vatParentID);
		}

		public DataSet getVatClassIdList(string filterCondiString)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getVatClassIdList(filterCondiString);
		}

		public DataSet getVatClassList(string filterCondiString)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getVatClassList(filterCondiString);
		}

		public string getTaxClassID(string vatParentID, decimal taxRate)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getTaxClassID(vatParentID, taxRate);
		}

		public decimal getTaxRate(string vatClassId)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getTaxRate(vatClassId);
		}

		/// <summary>
		/// Both out values stay null when no head matches, when the voucher type is not listed, or
		/// when the account column is null. Callers must allow for null.
		/// </summary>
		public void setInOutTaxHeads(string vatParentID, decimal taxRate, string vcType, out string taxAcmastId, out string taxAcSubId )
		{
			taxAcmastId = null;
			taxAcSubId = null;

			DataSet dsInOutHeads = getInputOutPutTaxHeads(vatParentID, taxRate);

			if(dsInOutHeads != null && dsInOutHeads.Tables[0].Rows.Count != 0)
			{
				DataRow myInOutHeadRow = dsInOutHeads.Tables[0].Rows[0];

				switch(vcType)
				{
					// These voucher types post to the output tax accounts.
					case "#3":
					case "#123":
					case "#14":
					case "#12":
					case "#20":
						if(!myInOutHeadRow.IsNull("outputTaxAcmastid"))
						{
							taxAcmastId =  myInOutHeadRow["outputTaxAcmastid"].ToString();
						}
						if(!myInOutHeadRow.IsNull("outputTaxAcsubid"))
						{
							taxAcSubId =  myInOutHeadRow["outputTaxAcsubid"].ToString();
						}
						break;
					// These voucher types post to the input tax accounts.
					case "#4":
					case "#124":
					case "#13":
					case "#11":
					case "#19":
					
						if(!myInOutHeadRow.IsNull("inputTaxAcmastid"))
						{
							taxAcmastId =  myInOutHeadRow["inputTaxAcmastid"].ToString();
						}
						if(!myInOutHeadRow.IsNull("inputTaxAcSubid"))
						{
							taxAcSubId =  myInOutHeadRow["inputTaxAcSubid"].ToString();
						}
						break;
				}
			}
		}

		private DataSet getInputOutPutTaxHeads(string strVatParentId, decimal decTaxRate)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			// Quotes in the parent id are doubled inside the literal, and a null parent id becomes
			// an empty match. The rate is formatted with the current culture, so a comma decimal
			// separator would change the filter.
			return taxClassDB.getInputOutPutTaxHeads("VatParentId ='" + (strVatParentId ?? string.Empty).Replace("'", "''") + "' AND TaxRate =" + decTaxRate);
		}

		public string getVatClassId(decimal taxRate, string vatParentID)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getVatClassId(taxRate, vatParentID);
		}

		public DataSet getTaxClassByCondi(string filterCondiString)
		{
			TaxClassDB taxClassDB = new TaxClassDB();
			return taxClassDB.getTaxClassByCondi(filterCondiString);
		}


	}
}
