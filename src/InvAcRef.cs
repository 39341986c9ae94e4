/*
 * Wraps the inventory account-reference data layer. Each lookup creates a new InvAcRefDB and
 * passes its arguments on, sometimes after building a filter string with single quotes doubled.
 * The two validation methods work on a voucher DataSet held in memory. They compare it with stored
 * reference data and send any problem to the caller's ErrorData through BusinessHelper.logerror.
 * The flag they return is combined with logerror's results.
 */
using System;
using System.Data;
using Common;
using BusinessRules;
namespace Inventory
{
	public class InvAcRef
	{
		#region" Methods " 
		public DataSet getAcRefPendingList(string acMastId,string acSubId,string balCondi,string orderString)
		{
			Inventory.DAL.InvAcRefDB objAcref = new Inventory.DAL.InvAcRefDB();	
			return objAcref.getAcRefPendingList(acMastId,acSubId,balCondi,orderString);	

		}
		/// <summary>
		/// Passes null for both the balance condition and the ordering, so InvAcRefDB alone decides
		/// how those are handled.
		/// </summary>
		public DataSet getAcRefPendingList(string acMastId,string acSubId)
		{
			Inventory.DAL.InvAcRefDB objAcref = new Inventory.DAL.InvAcRefDB();	
			return objAcref.getAcRefPendingList(acMastId,acSubId,null,null);	
		}

		public DataSet getAcRefTrackByVoMastId(string vomastID,string acmastID,string acSubID)
		{
			Inventory.DAL.InvAcRefDB objAcref = new Inventory.DAL.InvAcRefDB();
			return objAcref.getAcRefTrackByVoMastId(vomastID,acmastID,acSubID);
		}
	
		public int getReccountByAcRefMastId(string acRefMastId)
		{
			Inventory.DAL.InvAcRefDB objAcref = new Inventory.DAL.InvAcRefDB();
			return objAcref.getReccountByAcRefMastId(acRefMastId);
		}
		private  string getAcRefMastID(string acSubID)
		{
			Inventory.DAL.InvAcRefDB objAcref = new Inventory.DAL.InvAcRefDB();
			// Single quotes are doubled, so a sub-account ID of O'K with "_O" appended appears in
			// the filter as 'O''K_O'.
			return objAcref.getAcRefMastID("AcRefMast.AcRefMastId ='" + acSubID.Replace("'", "''") + "'") ;
		}
		public string getONAccountRefMastID(string acSubID)
		{
			// The master ID looked up is the sub-account ID with "_O" appended; for "S1" the
			// filter compares against 'S1_O'.
			return getAcRefMastID(acSubID + "_O");
		}
		public string getAdvanceRefMastID(string acSubID)
		{
			// Same lookup as above but with "_A" appended, so "S1" becomes 'S1_A'.
			return getAcRefMastID(acSubID + "_A");
		}
		
		private DataSet getAcRefDetList(string filterConditions)
		{
			Inventory.DAL.InvAcRefDB objAcref = new Inventory.DAL.InvAcRefDB();
			return objAcref.getAcRefDetList(filterConditions);
		}
		/// <summary>
		/// Returns true when the voucher's reference details (or every row's, if voMastID is empty)
		/// match the stored details of the same reference masters one for one. A count mismatch, or
		/// a local detail ID missing from the stored set, logs one error.
		/// </summary>
		public bool validateDelete(DataSet tempVoucherds,ErrorData errorData,string voMastID)
		{
			bool isValid=true;
			DataRow[] foundRows ;
			if(string.IsNullOrEmpty(voMastID))
			{
				// RefType 2 rows are left out here and again in the AcRefDet selection below, so
				// both sides of the comparison cover the same rows.
				foundRows= tempVoucherds.Tables["AcRefMast"].Select("RefType <> 2"); 				
			}
			else
			{
				foundRows= tempVoucherds.Tables["AcRefMast"].Select("VoMastId ='" + voMastID + "' AND RefType <> 2"); 				
			}
			if (foundRows.Length >0)
			{
				string refString=string.Empty;
				int  RecCount=0;
				foreach(DataRow dr in foundRows)
				{					
					if(dr.RowState == DataRowState.Deleted) continue;
					// Builds a quoted IN list: masters A and B give "'A','B'", and the filter
					// becomes AcRefMastId IN('A','B').
					if(RecCount==0)
					refString= "'" + dr["AcRefMastId"].ToString().Replace("'", "''") +"'";
					else
						refString = refString + ",'" + dr["AcRefmastId"].ToString().Replace("'", "''") + "'";
					RecCount += 1;

				}
				string strFilter= "AcRefMastId IN(" + refString + ")";
				DataRow[] refDetfoundrows =null;
				if(string.IsNullOrEmpty(voMastID))
				{
					refDetfoundrows= tempVoucherds.Tables["AcRefDet"].Select("RefType <>2"); 						
				}
				else
				{
					refDetfoundrows= tempVoucherds.Tables["AcRefDet"].Select("VomastId ='" + voMastID  + "' AND RefType <>2" ); 										
				}
				int newrowcount=refDetfoundrows.Length;								
				InvAcRef objInvAcRef = new InvAcRef();
				DataSet refSource = objInvAcRef.getAcRefDetList(strFilter);
				// A null result counts as zero stored rows, which skips the comparison, so
				// references with nothing stored yet pass.
				int sourceRowCount = (refSource == null ? 0 : refSource.Tables[0].Rows.Count);
				if (sourceRowCount!= 0)
				{
					// With 3 local detail rows and 4 stored rows for the same masters, the counts
					// differ and the error is logged without checking row by row.
					if (newrowcount != sourceRowCount) 
					{
						isValid = isValid &  BusinessHelper.logerror(string.Empty,"Against bill Reference Already found in Another Transaction",errorData);
					}
					else
					{
						foreach(DataRow newdr in refDetfoundrows) 
						{
							if(newdr.RowState == DataRowState.Deleted) continue;
							string chkfilter="AcRefDetId ='" + newdr["AcRefDetId"] + "'";
							DataRow[] foundrows;
							foundrows	= refSource.Tables[0].Select(chkfilter);
							if (!(foundrows.Length >0))
							{
								isValid = isValid & BusinessHelper.logerror(string.Empty,"Against Bill Reference Already found in Another Transaction",errorData);
								// Stops after the first missing detail, so this branch logs at
								// most one error.
								break;
							}
						}	
					}
				}
			}
			return isValid;
		}
		public bool validatePartyDelete(DataSet tempInventoryds,ErrorData errorData)
		{
			bool isValid=true;
			// Only the first AcRefMast row is checked. A stored record count above 1, for example
			// 2, blocks the change.
			if(tempInventoryds.Tables["AcRefMast"].Rows.Count != 0)
			{
				string acRefMastId=tempInventoryds.Tables["AcRefMast"].Rows[0]["AcRefMastId"].ToString();
                int iCount = getReccountByAcRefMastId(acRefMastId);
				if(iCount >1)
				{
					isValid = isValid &  BusinessHelper.logerror(string.Empty,"Already Bill to Bill Reference adjusted to this party,So You can't modify this entry",errorData);
				}
			}
			return isValid;
		}
		
		public decimal getPartyTotAcRefPendingBal(string acMastId,string acSubId)
		{
			Inventory.DAL.InvAcRefDB refDB = new Inventory.DAL.InvAcRefDB();
			return refDB.getPartyTotAcRefPendingBal(acMastId,acSubId);
		}
		#endregion
	}
}
