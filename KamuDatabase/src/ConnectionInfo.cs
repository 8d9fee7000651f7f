namespace KamuDatabase
{
	/// <summary>
	/// Connection settings: the type of database and the connection string to open it with.
	/// </summary>
	public class ConnectionInfo
	{
		/// <summary>
		/// Type of the connection
		/// </summary>
		public Connections ConnectionType { get; set; }

		/// <summary>
		/// Connection string of the database
		/// </summary>
		public string ConnectionString { get; set; }
	}
}
