namespace KamuDatabase
{
	/// <summary>
	/// Types of possible connection
	/// </summary>
	public enum Connections
	{
		/// <summary>
		/// Only OLE Database connection
		/// </summary>
		OleDbConnection,

		/// <summary>
		/// SQL Connection
		/// </summary>
		SqlConnection,

		/// <summary>
		/// PostgreSQLConnection
		/// </summary>
		PgSqlConnection
	}
}
