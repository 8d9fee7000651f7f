/*
 * Starts a Windows Forms browser over a PostgreSQL project database. It shows a splash screen
 * first. When given exactly five command-line arguments, it saves them as the connection and then
 * reads the saved connection back, exiting with 1 when no host is stored. It loads every parcel
 * row and every owner row once into memory and fills the tree with the project and location rows.
 * Selecting a neighbourhood or a parcel then filters those in-memory tables rather than querying
 * again.
 */
using System;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using KamuDatabase;
using KamuMap;

namespace KamuExample
{
    /// <summary>
    /// Plays the host for the Kamu libraries: shows the splash screen, takes the PostgreSQL
    /// connection from the saved settings (saving the one given on the command line first), and
    /// shows the project tree, opening a neighbourhood to its parcels and a parcel to its owners.
    /// </summary>
    internal static class Program
    {
        /// <summary>
        /// Sorted by project name, then GLOBALID, province, district and neighbourhood, so the rows
        /// for one project and one place come next to each other when FillTree reads them.
        /// </summary>
        private const string LocationsSql =
            "SELECT DISTINCT j.globalid, j.ad, p.il, p.ilce, p.mahalle FROM proje j JOIN parsel p ON p.proje_globalid = j.globalid ORDER BY 2, 1, 3, 4, 5";
        private const string ParcelsSql = "SELECT * FROM parsel";
        private const string OwnersSql =
            "SELECT h.globalid AS hisse_globalid, h.parsel_globalid, k.globalid AS kisi_globalid, k.adi, k.soyadi, k.durumu " +
            "FROM hisse h JOIN kisi k ON k.globalid = h.kisi_globalid ORDER BY k.soyadi, k.adi";

        [STAThread]
        private static int Main(string[] args)
        {
            var splash = new SplashScreen1();
            splash.Show();
            // Lets the splash screen paint before the settings calls and queries below block the
            // thread.
            Application.DoEvents();

            var settings = new MapLib.PostGreSQLConnection();
            // Only exactly five arguments are saved; any other count goes straight to reading what
            // was saved earlier.
            if (args.Length == 5)
            {
                settings.SaveLicenseRegistryPostGreSQLConnection(new MapLib.PostGreSQLConnection
                {
                    Host = args[0], Port = args[1], Database = args[2], User = args[3], Password = args[4], SavePassword = true
                });
            }
            MapLib.PostGreSQLConnection pg = settings.GetLicenseRegistryPostGreSQLConnection();
            // An empty host is taken to mean that no connection was ever saved.
            if (string.IsNullOrEmpty(pg.Host))
            {
                splash.Close();
                Console.Error.WriteLine("No PostgreSQL connection is saved: start once with HOST PORT DATABASE USER PASSWORD.");
                return 1;
            }

            var tables = new TableHelper(new ConnectionInfo
            {
                ConnectionType = Connections.PgSqlConnection,
                ConnectionString = $"Host={pg.Host};Port={pg.Port};Database={pg.Database};Username={pg.User};Password={pg.Password}"
            });
            // Both tables are read once at start-up, so rows changed in the database later are not
            // seen until the program restarts.
            DataTable parcels = tables.GetDataTable(ParcelsSql);
            DataTable owners = tables.GetDataTable(OwnersSql);

            var tree = new DataTreeView.DataTreeView { Dock = DockStyle.Fill };
            var form = new Form { Text = "Kamu", Width = 360, Height = 560 };
            form.Controls.Add(tree);
            tree.FillTree(tables.GetDataTable(LocationsSql));
            tree.AfterSelect += (sender, e) =>
            {
                if (tree.SelectedLevel == 3)
                {
                    // Level 3 is a neighbourhood. The raw GLOBALID is wrapped in braces to match
                    // the tree's ProjectGlobalID, and the province, district and neighbourhood
                    // must all match as well.
                    tree.ShowParcels(e.Node, Pick(parcels, row => Id(row["proje_globalid"]) == tree.ProjectGlobalID && (string)row["il"] == tree.Il
                        && (string)row["ilce"] == tree.Ilce && (string)row["mahalle"] == tree.Mahalle));
                }
                else if (tree.SelectedLevel == 5)
                {
                    // Level 5 is a parcel, whose node Name is its braced GLOBALID.
                    tree.ShowOwners(e.Node, Pick(owners, row => Id(row["parsel_globalid"]) == e.Node.Name));
                }
            };
            // The splash screen stays up until the main form is first on screen.
            form.Shown += (sender, e) => splash.Close();
            Application.Run(form);
            return 0;
        }

        // The tree names project and parcel nodes by their GLOBALID in braces.
        private static string Id(object globalId) => "{" + globalId + "}";

        /// <summary>
        /// Clone copies only the columns, so an empty result still has the schema ShowParcels or
        /// ShowOwners reads. ImportRow copies each match and leaves the source table unchanged.
        /// </summary>
        private static DataTable Pick(DataTable rows, Func<DataRow, bool> wanted)
        {
            DataTable picked = rows.Clone();
            foreach (DataRow row in rows.Rows.Cast<DataRow>().Where(wanted))
            {
                picked.ImportRow(row);
            }
            return picked;
        }
    }
}
