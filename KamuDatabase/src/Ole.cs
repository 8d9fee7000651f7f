namespace KamuDatabase
{
	/// <summary>
	/// Holds one connection settings object, created when the class is instantiated.
	/// </summary>
	public class Ole
	{
		/// <summary>
		///  Database connection
		/// </summary>
		public ConnectionInfo MyConnectionInfo = new ConnectionInfo();
	}
}
