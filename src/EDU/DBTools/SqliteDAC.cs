/*
 * Wraps one SQLite connection to a database file, opening it lazily before each statement and
 * leaving it open afterwards. Callers can run statements one at a time, or call BeginTransaction,
 * pass the Transaction property into the second ExecuteNoQuery overload, and then call Commit. A
 * failing statement in that overload rolls the transaction back before the exception is rethrown.
 */
using System;
using System.Data;
using System.Data.SQLite;
namespace EDU.DBTools
{
	public class SqliteDAC
	{
		private string m_ConnString = string.Empty;
		private string m_DbFile = string.Empty;
		private SQLiteConnection m_SqliteConnection = null;
		private SQLiteTransaction m_SqliteTrans = null;
		public SqliteDAC(string sDBfile)
		{
			this.m_ConnString = "Data Source=" + sDBfile ;
			this.m_DbFile = sDBfile;//下的数据库文件名称
			this.m_SqliteConnection = new SQLiteConnection(this.m_ConnString);
		}
		public SQLiteTransaction Transaction
		{
			get{return m_SqliteTrans;}
		}
		public void BeginTransaction()
		{
			// A transaction can only begin on an open connection, so the shared connection is
			// opened here if needed.
			if(this.m_SqliteConnection.State != System.Data.ConnectionState.Open)
				this.m_SqliteConnection.Open();
			this.m_SqliteTrans = this.m_SqliteConnection.BeginTransaction();
		}
		public void Commit()
		{
			// Commit is skipped when no transaction has been begun or its Connection is null.
			if(m_SqliteTrans!=null && m_SqliteTrans.Connection!=null)
				this.m_SqliteTrans.Commit();
		}
		public int ExecuteNoQuery(string sql)
		{	
			int rowNum = -1;
			try
			{
                if (this.m_SqliteConnection.State != System.Data.ConnectionState.Open)
                    this.m_SqliteConnection.Open();

                using (SQLiteCommand cNoQuery = this.m_SqliteConnection.CreateCommand())
                {
                    cNoQuery.CommandType = CommandType.Text;
                    cNoQuery.CommandText = sql;
                    rowNum = cNoQuery.ExecuteNonQuery();
                }
			}
			catch(Exception ex)
			{
				throw ex;
			}
			finally
			{
			}
			return rowNum;
		}

        public int ExecuteNoQuery(string sql, SQLiteTransaction trans)
        {
            int rowNum = -1;
            try
            {
                if (this.m_SqliteConnection.State != System.Data.ConnectionState.Open)
                    this.m_SqliteConnection.Open();

                using (SQLiteCommand cNoQuery = this.m_SqliteConnection.CreateCommand())
                {
                    cNoQuery.CommandType = CommandType.Text;
                    cNoQuery.CommandText = sql;
                    // Attaching the transaction makes the statement part of it, so trans should
                    // come from this same connection.
                    cNoQuery.Transaction = trans;
                    rowNum = cNoQuery.ExecuteNonQuery();
                }
            }
            catch (Exception ex)
            {
                // Rolling back undoes every earlier statement in the transaction, not just this
                // one.
                trans.Rollback();
                throw ex;               
            }
            finally
            {
            }
            return rowNum;
        }

	}
}
