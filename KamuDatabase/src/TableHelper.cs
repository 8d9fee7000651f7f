/*
 * Runs SQL query text against an OLE DB, SQL Server or PostgreSQL database, picked by the
 * connection settings' type, and returns the rows as a DataTable. GetDataTable picks one of three
 * private helpers, each of which builds its own connection from the connection string, fills a
 * table through a data adapter and closes the connection. ConnInfo must be set through the first
 * constructor before querying.
 */
using System.Data;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Globalization;
using Npgsql;

namespace KamuDatabase
{
	/// <summary>
	/// Returns a table either from different types of database.
	/// Make sure you close the connection before or after using this object.
	/// </summary>
	public class TableHelper
	{
		#region Constructors

		/// <summary>
		/// Instantiates with needed connections
		/// </summary>
		/// <param name="connInfo">Connection settings</param>
		public TableHelper(ConnectionInfo connInfo)
		{
			// Only the reference is kept; each query reads ConnectionType and ConnectionString at
			// call time.
			ConnInfo = connInfo;
		}

		/// <summary>
		/// Empty constructor
		/// </summary>
		public TableHelper()
		{
		}
		#endregion

		#region Properties
		internal ConnectionInfo ConnInfo {get; set;}
		#endregion
		
		#region Methods
		/// <summary>
		/// Uses GetDataTableOLE if connection type is OleDbConnection. Uses GetDataTableSQL if connection type is SqlConnection.
		/// </summary>
		/// <param name="_SQLCommand">SQLCommand to use to get Table.</param>
		/// <returns>Table with the data, empty table with no rows if not exists.</returns>
		public DataTable GetDataTable(string _SQLCommand)
		{
			try
			{
				// Returned as is, with no rows, when ConnectionType matches none of the cases
				// below.
				DataTable dataTable = new DataTable();

				switch (ConnInfo.ConnectionType)
				{
					case Connections.OleDbConnection:
						dataTable = GetDataTableOle(_SQLCommand);
						break;

					case Connections.SqlConnection:

						// Rewrites the text for SQL Server: "a & b" becomes "a + b", "True"
						// becomes "1", and "{x}" becomes "'{x}'". Replace is case-sensitive and
						// hits every match in the text, string literals included.
						_SQLCommand = _SQLCommand.Replace("&", "+");
						_SQLCommand = _SQLCommand.Replace("True", "1");
						_SQLCommand = _SQLCommand.Replace("{", "'{");
						_SQLCommand = _SQLCommand.Replace("}", "}'");

						dataTable = GetDataTableSQL(_SQLCommand);
						break;

					case Connections.PgSqlConnection:
						dataTable = GetDataTablePgSQL(_SQLCommand);
						break;
				}

				return dataTable;
			}

			catch (System.Exception)
			{
				// Any exception here, such as a null ConnInfo after the empty constructor, gives
				// null instead of a table.
				return null;
			}
		}

		private DataTable GetDataTableOle(string SQLCommand)
		{
			// Invariant locale keeps culture-sensitive table operations the same on every machine.
			using (DataTable table = new DataTable { Locale = CultureInfo.InvariantCulture })
			{
				using (OleDbConnection conn = new OleDbConnection { ConnectionString = ConnInfo.ConnectionString })
				{
					using (OleDbCommand command = conn.CreateCommand())
					{
						// Errors from opening or filling are swallowed, so callers get an empty or
						// partly filled table, not null.
						try
						{
							command.CommandText = SQLCommand;

							if (conn.State != ConnectionState.Open)
							{
								conn.Open();
							}

							using (OleDbDataAdapter adapter = new OleDbDataAdapter { SelectCommand = command })
							{
								adapter.Fill(table);
							}
						}

						catch (System.Exception)
						{
						}

						finally
						{
							// Runs on success and failure alike.
							conn.Close();
						}
					}
				}

				return table;
			}
		}


		/// <summary>
		/// Same steps as GetDataTableOle with SqlClient types; the query arrives already rewritten
		/// by GetDataTable.
		/// </summary>
		private DataTable GetDataTableSQL(string SQLCommand)
		{
			using (DataTable table = new DataTable { Locale = CultureInfo.InvariantCulture })
			{
				using (SqlConnection conn = new SqlConnection { ConnectionString = ConnInfo.ConnectionString })
				{
					using (SqlCommand command = conn.CreateCommand())
					{
						try
						{
							command.CommandText = SQLCommand;

							if (conn.State != ConnectionState.Open)
							{
								conn.Open();
							}

							using (SqlDataAdapter adapter = new SqlDataAdapter { SelectCommand = command })
							{
								adapter.Fill(table);
							}
						}

						catch (System.Exception)
						{
						}

						finally
						{
							conn.Close();
						}
					}
				}

				return table;
			}
		}


		/// <summary>
		/// Same steps with Npgsql types; the query text is passed through unchanged.
		/// </summary>
		private DataTable GetDataTablePgSQL(string SQLCommand)
		{
			using (DataTable table = new DataTable { Locale = CultureInfo.InvariantCulture })
			{
				using (NpgsqlConnection conn = new NpgsqlConnection { ConnectionString = ConnInfo.ConnectionString })
				{
					using (NpgsqlCommand command = conn.CreateCommand())
					{
						try
						{
							command.CommandText = SQLCommand;

							if (conn.State != ConnectionState.Open)
							{
								conn.Open();
							}

							using (NpgsqlDataAdapter adapter = new NpgsqlDataAdapter { SelectCommand = command })
							{
								adapter.Fill(table);
							}
						}

						catch (System.Exception)
						{
						}

						finally
						{
							conn.Close();
						}
					}
				}

				return table;
			}
		}
		#endregion
	}
}
