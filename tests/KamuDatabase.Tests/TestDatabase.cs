/*
 * Gives each test its own PostgreSQL schema, so tests do not share tables. The constructor creates
 * a uniquely named schema and loads both SQL scripts into it through a connection string scoped to
 * that schema; Dispose drops it.
 */
using System;
using System.IO;
using Npgsql;

namespace KamuDatabase.Tests
{
    /// <summary>
    /// A schema of its own on the PostgreSQL server named by KAMU_TEST_PG (tests/run.sh starts one),
    /// holding KamuDatabase's KOD table and the tables of kamu_test.sql.
    /// </summary>
    public sealed class TestDatabase : IDisposable
    {
        private readonly string server;
        /// <summary>
        /// The "N" format gives 32 hex digits without hyphens, so the name is a valid unquoted
        /// identifier.
        /// </summary>
        private readonly string schema = "kamu_" + Guid.NewGuid().ToString("N");

        public TestDatabase()
        {
            server = Environment.GetEnvironmentVariable("KAMU_TEST_PG")
                ?? throw new InvalidOperationException("KAMU_TEST_PG is not set: run the tests with tests/run.sh");
            Execute(server, "CREATE SCHEMA " + schema);
            // Setting the search path makes unqualified table names in the scripts and tests
            // resolve to this schema.
            ConnectionString = server + ";Search Path=" + schema;
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            Execute(ConnectionString, File.ReadAllText(Path.Combine(dir, "KOD.sql")) + File.ReadAllText(Path.Combine(dir, "kamu_test.sql")));
        }

        public string ConnectionString { get; }

        public ConnectionInfo ConnInfo => new ConnectionInfo { ConnectionType = Connections.PgSqlConnection, ConnectionString = ConnectionString };

        public void Execute(string sql) => Execute(ConnectionString, sql);

        private static void Execute(string connectionString, string sql)
        {
            using (var conn = new NpgsqlConnection(connectionString))
            using (var command = new NpgsqlCommand(sql, conn))
            {
                conn.Open();
                command.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// CASCADE also drops every table the scripts created.
        /// </summary>
        public void Dispose() => Execute(server, "DROP SCHEMA " + schema + " CASCADE");
    }
}
