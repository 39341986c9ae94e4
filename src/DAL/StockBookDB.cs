/*
 * Reads stock book rows for lookups: the full active list, the rows under one StockBookActid, and
 * one name by id. Each method opens its own connection, runs one text query and disposes the
 * connection before returning.
 */
using System;
using System.Data;
using DataAccess;
using Common;
using Inventory.DS;


namespace Inventory.DAL
{
    class StockBookDB
    {
        public DataSet getStockBook()
        {
            string strSQLCommand = "SELECT StockBookId, Name,StockBookActid FROM StockBook " + Settings.dbNoLockString + " WHERE (R = 0) AND (T = 0)";
            DataSet dsetRes;
            DataBase dataBase = new DataBase();
            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSQLCommand);
            }
            return dsetRes;
        }

        public DataSet getStockBookByStockBookActId(string stockBookActID)
        {
            // Unlike getStockBook, this query adds no Settings.dbNoLockString, and it also returns
            // WorkId and ParentId.
            string strSQlCommand = "SELECT StockBookId, Name, WorkId, ParentId FROM StockBook WHERE (R = 0) AND (T = 0) AND StockBookActid = '" + escapeSql(stockBookActID) + "'";
            DataBase dataBase = new DataBase();
            DataSet dsetRes;
            using (IDbConnection conn = dataBase.GetConnection())
            {
                dsetRes = dataBase.ExecuteDataset(conn, CommandType.Text, strSQlCommand);
            }
            return dsetRes;
        }

        public string getName(string stockBookID)
        {
            // Only R = 0 is tested here, so a row with a nonzero T still returns its name.
            string strSqlCommand = "SELECT Name FROM StockBook WHERE (R = 0) AND StockBookId = '" + escapeSql(stockBookID) + "'";
            object objResult;
            DataBase dataBase = new DataBase();
            using (IDbConnection conn = dataBase.GetConnection())
            {
                objResult = dataBase.ExecuteScalar(conn, CommandType.Text, strSqlCommand);
            }
            // No matching row gives null and so an empty string. A NULL Name arrives as DBNull,
            // whose ToString is also empty.
            if (objResult == null)
            {
                return string.Empty;
            }
            return objResult.ToString();
        }

        private static string escapeSql(string value)
        {
            // This is the same quote-doubling helper as in the other classes here; null passes
            // through unchanged.
            return value == null ? value : value.Replace("'", "''");
        }
    }
}
