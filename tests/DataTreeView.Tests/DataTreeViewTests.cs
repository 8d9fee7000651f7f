/*
 * Exercises the DataTreeView control inside a real shown form. xUnit builds a new instance of the
 * class for each test, so every test gets its own form and tree, and Dispose tears them down. The
 * Mahalle and Parsel helpers build one standard tree: a project, then Ankara, Polatlı and Yenice,
 * then five parcels in blocks 2 and 10. Parsel returns the first parcel, p2. Raise reaches the
 * private inner tree by reflection so its protected event methods can be invoked directly.
 * Parallel runs are switched off because every test works through the one set of application
 * forms.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace DataTreeView.Tests
{
    /// <summary>
    /// The control on a shown form (under Xvfb), fed tables with the columns it reads.
    /// </summary>
    public sealed class DataTreeViewTests : IDisposable
    {
        /// <summary>
        /// The project GLOBALID without braces; the tree shows it wrapped as "{...}".
        /// </summary>
        private const string Proje = "11111111-0000-0000-0000-000000000001";
        private readonly Form form = new Form();
        private readonly DataTreeView tree = new DataTreeView { Dock = DockStyle.Fill };
        /// <summary>
        /// Filled by CloseMessageBoxes with the caption of each box it closes.
        /// </summary>
        private readonly List<string> captions = new List<string>();

        public DataTreeViewTests()
        {
            form.Controls.Add(tree);
            form.Show();
        }

        public void Dispose() => form.Dispose();

        /// <summary>
        /// Columns added by name alone are strings, so every value, including "False" and the
        /// numeric codes, reaches the control as text.
        /// </summary>
        private static DataTable Table(string columns, params object[][] rows)
        {
            var table = new DataTable();
            foreach (string column in columns.Split(','))
            {
                table.Columns.Add(column);
            }
            foreach (object[] row in rows)
            {
                table.Rows.Add(row);
            }
            return table;
        }

        private static DataTable Locations(params object[][] rows) => Table("GLOBALID,AD,IL,ILCE,MAHALLE", rows);

        private static IEnumerable<string> Texts(TreeNodeCollection nodes) => nodes.Cast<TreeNode>().Select(n => n.Text);

        /// <summary>
        /// Refills the whole tree and walks project, province, district and neighbourhood by first
        /// child each time.
        /// </summary>
        private TreeNode Mahalle()
        {
            tree.FillTree(Locations(new object[] { Proje, "Boru Hattı", "Ankara", "Polatlı", "Yenice" }));
            return tree.Nodes[0].Nodes[0].Nodes[0].Nodes[0];
        }

        private TreeNode Parsel()
        {
            TreeNode mahalle = Mahalle();
            // The neighbourhood is selected before its parcels are shown, as the program does when
            // the AfterSelect handler calls ShowParcels.
            tree.SelectedNode = mahalle;
            tree.ShowParcels(mahalle, Table("GLOBALID,ADA,PARSEL,ISTIMLAK_DISI,EDINIM_DURUMU,MALIK_TIPI",
                new object[] { "p10", "2", "10", "False", "0", "1" },
                new object[] { "p2", "2", "2", "True", "1", "3" },
                new object[] { "p1", "10", "1", "False", "1", "1" },
                new object[] { "p3", "10", "3", "False", "2", "1" },
                new object[] { "p4", "10", "4", "False", "0", "6" }));
            // Block "2" sorts before "10", and parcel "2" before "10" within it, so this is the
            // node for p2.
            return mahalle.Nodes[0].Nodes[0];
        }

        // Closes each message box as soon as it shows and keeps its caption.
        private void CloseMessageBoxes()
        {
            // A Forms timer ticks on the UI thread while a modal message box runs its own loop, so
            // it can close the box while the call that showed it is still blocked. The timer is
            // started and never stopped here.
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                // Every open form other than the test form is taken to be a message box; ToList
                // copies the set before closing changes it.
                foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f != form).ToList())
                {
                    captions.Add(box.Text);
                    box.Close();
                }
            };
            timer.Start();
        }

        private void Raise(string method, EventArgs args)
        {
            // The wrapper keeps its inner tree in the private field treeView1. The protected On*
            // method named is found on that inner control and called with the given arguments.
            object inner = typeof(DataTreeView).GetField("treeView1", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(tree);
            inner.GetType().GetMethod(method, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(inner, new object[] { args });
        }

        [Fact]
        public void FillTreeBuildsProjectProvinceDistrictNeighbourhoodFolders()
        {
            // The rows differ only in neighbourhood, so there is one project, province and
            // district, with two neighbourhoods kept in row order rather than sorted.
            tree.FillTree(Locations(
                new object[] { Proje, "Boru Hattı", "Ankara", "Polatlı", "Yenice" },
                new object[] { Proje, "Boru Hattı", "Ankara", "Polatlı", "Kuzey" }));

            TreeNode proje = Assert.Single(tree.Nodes.Cast<TreeNode>());
            Assert.Equal("{" + Proje + "}", proje.Name);
            Assert.Equal("Boru Hattı", proje.Text);
            Assert.Equal("Proje", proje.Tag);
            TreeNode ilce = proje.Nodes[0].Nodes[0];
            Assert.Equal(new[] { "Il", "Ilce" }, new[] { proje.Nodes[0].Tag, ilce.Tag });
            Assert.Equal(new[] { "Yenice", "Kuzey" }, Texts(ilce.Nodes));
            Assert.All(ilce.Nodes.Cast<TreeNode>(), n => Assert.Equal("Mahalle", n.Tag));
            // ProjectName is already set after FillTree, before any node is selected.
            Assert.Equal("Boru Hattı", tree.ProjectName);
        }

        [Fact]
        public void FillTreeOpensFoldersWhereAValueChangesOrRepeatsUnderANewParent()
        {
            // Row 2 changes only the district, so Merkez and Polatlı sit under Ankara. Row 3
            // changes the province, so Polatlı and Cumhuriyet are opened again under Bursa. Row 4
            // repeats row 3 and adds nothing. Row 5 changes the project, so B gets a full chain of
            // its own.
            tree.FillTree(Locations(
                new object[] { Proje, "A", "Ankara", "Merkez", "Cumhuriyet" },
                new object[] { Proje, "A", "Ankara", "Polatlı", "Cumhuriyet" },
                new object[] { Proje, "A", "Bursa", "Polatlı", "Cumhuriyet" },
                new object[] { Proje, "A", "Bursa", "Polatlı", "Cumhuriyet" },
                new object[] { "22222222-0000-0000-0000-000000000002", "B", "Bursa", "Polatlı", "Cumhuriyet" }));

            Assert.Equal(new[] { "A", "B" }, Texts(tree.Nodes));
            TreeNode a = tree.Nodes[0];
            Assert.Equal(new[] { "Ankara", "Bursa" }, Texts(a.Nodes));
            Assert.Equal(new[] { "Merkez", "Polatlı" }, Texts(a.Nodes[0].Nodes));
            Assert.All(a.Nodes[0].Nodes.Cast<TreeNode>(), ilce => Assert.Equal(new[] { "Cumhuriyet" }, Texts(ilce.Nodes)));
            Assert.Equal(new[] { "Polatlı" }, Texts(a.Nodes[1].Nodes));
            Assert.Equal(new[] { "Cumhuriyet" }, Texts(a.Nodes[1].Nodes[0].Nodes));
            Assert.Equal("Cumhuriyet", tree.Nodes[1].Nodes[0].Nodes[0].Nodes[0].Text);
        }

        [Fact]
        public void ShowParcelsAddsBlocksAndParcelsInNumericOrderWithTheirIcons()
        {
            TreeNode mahalle = Parsel().Parent.Parent;

            // Blocks are ordered as numbers: a text sort would put "10" before "2". Each block
            // node carries Tag "Ada" and image 2.
            Assert.Equal(new[] { "2", "10" }, Texts(mahalle.Nodes));
            Assert.All(mahalle.Nodes.Cast<TreeNode>(), ada => Assert.Equal(new object[] { "Ada", 2 }, new object[] { ada.Tag, ada.ImageIndex }));
            Assert.Equal(new[] { "2", "10" }, Texts(mahalle.Nodes[0].Nodes));
            Assert.Equal(new[] { "1", "3", "4" }, Texts(mahalle.Nodes[1].Nodes));
            var parseller = mahalle.Nodes.Cast<TreeNode>().SelectMany(ada => ada.Nodes.Cast<TreeNode>()).ToList();
            Assert.Equal(new[] { "{p2}", "{p10}", "{p1}", "{p3}", "{p4}" }, parseller.Select(p => p.Name));
            // The icons follow the order of parseller, that is p2, p10, p1, p3 and p4, each chosen
            // from that parcel's ISTIMLAK_DISI, EDINIM_DURUMU and MALIK_TIPI values.
            Assert.Equal(new[] { 4, 3, 5, 6, 10 }, parseller.Select(p => p.ImageIndex));
            Assert.All(parseller, p => Assert.Equal("Parsel", p.Tag));

            // A second ShowParcels on a neighbourhood that already has blocks adds nothing: block
            // 3 for p5 does not appear, and the count stays at 2.
            tree.ShowParcels(mahalle, Table("GLOBALID,ADA,PARSEL,ISTIMLAK_DISI,EDINIM_DURUMU,MALIK_TIPI", new object[] { "p5", "3", "5", "False", "0", "1" }));
            Assert.Equal(2, mahalle.Nodes.Count);

            // A block or parcel number that is not a whole number comes before the numbered ones.
            mahalle = Mahalle();
            tree.SelectedNode = mahalle;
            tree.ShowParcels(mahalle, Table("GLOBALID,ADA,PARSEL,ISTIMLAK_DISI,EDINIM_DURUMU,MALIK_TIPI",
                new object[] { "p8", "2", "8", "False", "0", "1" },
                new object[] { "p7", "2", "7/1", "False", "0", "1" },
                new object[] { "p9", "", "1", "False", "0", "1" }));
            // The empty block number sorts before "2", and "7/1" before "8".
            Assert.Equal(new[] { "", "2" }, Texts(mahalle.Nodes));
            Assert.Equal(new[] { "7/1", "8" }, Texts(mahalle.Nodes[1].Nodes));
        }

        [Fact]
        public void ShowOwnersAddsNamedOwnersWithTheirIcons()
        {
            TreeNode parsel = Parsel();
            tree.SelectedNode = parsel;

            // k3 has empty names and gets no node. "Hazine" has no surname and shows without a
            // trailing space.
            tree.ShowOwners(parsel, Table("KISI_GLOBALID,HISSE_GLOBALID,ADI,SOYADI,DURUMU",
                new object[] { "k1", "h1", "Ali", "Kaya", "Ölü" },
                new object[] { "k2", "h2", "Ayşe", "Demir", "Sağ" },
                new object[] { "k3", "h3", "", "", "" },
                new object[] { "k4", "h4", "Hazine", "", "" }));

            Assert.Equal(new[] { "Ali Kaya", "Ayşe Demir", "Hazine" }, Texts(parsel.Nodes));
            // Owner node names join the braced person and share GLOBALIDs with a slash.
            Assert.Equal(new[] { "{k1}/{h1}", "{k2}/{h2}", "{k4}/{h4}" }, parsel.Nodes.Cast<TreeNode>().Select(n => n.Name));
            // k1, whose DURUMU is "Ölü", gets image 9; the other two get 8.
            Assert.Equal(new[] { 9, 8, 8 }, parsel.Nodes.Cast<TreeNode>().Select(n => n.ImageIndex));
            Assert.All(parsel.Nodes.Cast<TreeNode>(), n => Assert.Equal("Malik", n.Tag));
        }

        [Fact]
        public void SelectingANodeSetsItsLocationAndWhereClauseThenRaisesAfterSelect()
        {
            TreeNode parsel = Parsel();
            TreeNode raised = null;
            tree.AfterSelect += (s, e) => raised = e.Node;

            // Setting SelectedNode on the wrapper is enough to raise its AfterSelect.
            tree.SelectedNode = parsel;

            Assert.Same(parsel, raised);
            Assert.Same(parsel, tree.SelectedNode);
            Assert.Equal(5, tree.SelectedLevel);
            // Every location value is read from the parcel's ancestors, down to the parcel's
            // block, its number and its braced GLOBALID.
            Assert.Equal(new[] { "Boru Hattı", "{" + Proje + "}", "Ankara", "Polatlı", "Yenice", "2", "2", "{p2}" },
                new[] { tree.ProjectName, tree.ProjectGlobalID, tree.Il, tree.Ilce, tree.Mahalle, tree.Ada, tree.Parsel, tree.ParselGlobalID });
            // The project id goes into the clause braced and unquoted; every other value is
            // quoted.
            Assert.Equal("[PROJE_GLOBALID]={" + Proje + "} AND [IL]='Ankara' AND [ILCE]='Polatlı' AND [MAHALLE]='Yenice' AND [ADA]='2' AND [PARSEL]='2'", tree.WhereClause);
        }

        [Fact]
        public void WhereClauseFollowsTheSelectedLevel()
        {
            // The district holds a single quote, to check how it is escaped.
            tree.FillTree(Locations(new object[] { Proje, "Boru Hattı", "Ankara", "O'Neil", "Yenice" }));
            TreeNode il = tree.Nodes[0].Nodes[0];
            string proje = "[PROJE_GLOBALID]={" + Proje + "}";

            tree.SelectedNode = tree.Nodes[0];
            Assert.Equal((0, proje), (tree.SelectedLevel, tree.WhereClause));
            tree.SelectedNode = il;
            // Selecting a province clears the district left from any earlier selection.
            Assert.Equal((1, proje + " AND [IL]='Ankara'", ""), (tree.SelectedLevel, tree.WhereClause, tree.Ilce));
            tree.SelectedNode = il.Nodes[0];
            Assert.Equal((2, proje + " AND [IL]='Ankara' AND [ILCE]='O''Neil'"), (tree.SelectedLevel, tree.WhereClause));
            tree.SelectedNode = il.Nodes[0].Nodes[0];
            // WhereClause doubles the quote ("O''Neil"), while the Ilce property keeps the name as
            // written.
            Assert.Equal((3, proje + " AND [IL]='Ankara' AND [ILCE]='O''Neil' AND [MAHALLE]='Yenice'", "O'Neil"), (tree.SelectedLevel, tree.WhereClause, tree.Ilce));

            TreeNode mahalle = il.Nodes[0].Nodes[0];
            tree.ShowParcels(mahalle, Table("GLOBALID,ADA,PARSEL,ISTIMLAK_DISI,EDINIM_DURUMU,MALIK_TIPI", new object[] { "p7", "7", "1", "False", "0", "1" }));
            tree.SelectedNode = mahalle.Nodes[0];
            // A block is level 4; its clause ends at ADA, and Parsel is cleared.
            Assert.Equal((4, proje + " AND [IL]='Ankara' AND [ILCE]='O''Neil' AND [MAHALLE]='Yenice' AND [ADA]='7'", ""), (tree.SelectedLevel, tree.WhereClause, tree.Parsel));
        }

        [Fact]
        public void OwnerAndHeirNodesFindTheirParcel()
        {
            TreeNode parsel = Parsel();
            // Owner nodes are added by hand in the control's own form: Name "{person}/{share}"
            // with Tag "Malik". Heirs are chained three deep under the owner, and one more heir
            // sits directly under the parcel.
            var malik = parsel.Nodes.Add("{k1}/{h1}", "Ali Kaya");
            malik.Tag = "Malik";
            TreeNode node = malik;
            var heirs = new List<TreeNode>();
            for (int i = 1; i <= 3; i++)
            {
                node = node.Nodes.Add("{v" + i + "}/{x}", "Varis " + i);
                node.Tag = "Mirasci";
                heirs.Add(node);
            }
            var direct = parsel.Nodes.Add("{v0}/{x}", "Varis 0");
            direct.Tag = "Mirasci";
            heirs.Add(direct);

            tree.SelectedNode = malik;
            // An owner takes its parcel from its parent and its person and share ids from the two
            // halves of its Name. Its clause filters on the person alone.
            Assert.Equal(new[] { "{p2}", "{k1}", "{h1}" }, new[] { tree.ParselGlobalID, tree.KisiGlobalID, tree.MalikGlobalID });
            Assert.Equal("[KISI.GLOBALID]={k1}", tree.WhereClause);

            foreach (TreeNode heir in heirs)
            {
                // Clearing ParselGlobalID first proves that each selection sets it again by
                // finding the parcel, whatever the depth of the heir.
                tree.ParselGlobalID = null;
                tree.SelectedNode = heir;
                Assert.Equal("{p2}", tree.ParselGlobalID);
                Assert.Equal(heir.Name.Split('/')[0], tree.KisiGlobalID);
                // Selecting an heir gives no where clause at all.
                Assert.Equal(string.Empty, tree.WhereClause);
            }
        }

        [Fact]
        public void TreeEventsAreRaisedByTheControl()
        {
            TreeNode parsel = Parsel();
            TreeNode mahalle = parsel.Parent.Parent;
            var raised = new List<string>();
            tree.NodeMouseClick += (s, e) => raised.Add("click " + e.Node.Text + " " + tree.SelectedNode.Text);
            tree.NodeMouseDoubleClick += (s, e) => raised.Add("double " + e.Node.Text + " " + e.Clicks);
            tree.KeyDown += (s, e) => raised.Add("key " + e.KeyData);
            tree.MouseDown += (s, e) => raised.Add("down " + e.Button + " " + e.X + "," + e.Y);
            tree.MouseUp += (s, e) => raised.Add("up " + e.Button);
            tree.AfterLabelEdit += (s, e) => raised.Add("label " + e.Node.Text + " " + e.Label);

            Raise("OnNodeMouseClick", new TreeNodeMouseClickEventArgs(mahalle, MouseButtons.Right, 1, 5, 6));
            Raise("OnNodeMouseDoubleClick", new TreeNodeMouseClickEventArgs(parsel, MouseButtons.Left, 2, 5, 6));
            // KeyData combines the flags, and the flag enum's ToString gives "F2, Shift".
            Raise("OnKeyDown", new KeyEventArgs(Keys.F2 | Keys.Shift));
            // Negative coordinates are passed through to the handler unchanged.
            Raise("OnMouseDown", new MouseEventArgs(MouseButtons.Left, 1, -7, -8, 0));
            Raise("OnMouseUp", new MouseEventArgs(MouseButtons.Left, 1, -7, -8, 0));
            // The node's Text is still the old "2" when AfterLabelEdit is raised; the new text
            // arrives only in Label.
            Raise("OnAfterLabelEdit", new NodeLabelEditEventArgs(parsel, "12"));

            // Mono's tree adds a click of its own after the mouse events, so only the forwarded ones are looked for.
            Assert.Superset(new HashSet<string> { "click Yenice Yenice", "double 2 2", "key F2, Shift", "down Left -7,-8", "up Left", "label 2 12" }, new HashSet<string>(raised));
        }

        [Fact]
        public void StartLabelEditEditsTheSelectedNodeAndAHandlerMayCancelTheEdit()
        {
            TreeNode parsel = Parsel();
            // Label editing is switched on for the inner TreeView, which holds the same nodes as
            // the wrapper (checked below).
            parsel.TreeView.LabelEdit = true;
            tree.SelectedNode = parsel;
            // The handler cancels every edit, so whatever is typed must not reach the node.
            tree.AfterLabelEdit += (s, e) => e.CancelEdit = true;

            tree.StartLabelEdit();
            tree.Refresh();

            Assert.True(parsel.IsEditing);
            Assert.Same(tree.Nodes[0], parsel.TreeView.Nodes[0]);
            // The label editor is a child control of the inner tree, so "99" is typed into each
            // child.
            foreach (Control box in parsel.TreeView.Controls)
            {
                box.Text = "99";
            }
            // EndEdit(false) commits the edit, yet the cancel in the handler keeps the text as
            // "2".
            parsel.EndEdit(false);
            Assert.Equal("2", parsel.Text);
        }

        [Fact]
        public void FailuresShowAMessageCaptionedHataAndEndTheUpdate()
        {
            // The timer must run before the failing calls, or the first message box would block
            // the test.
            CloseMessageBoxes();

            // This table has no GLOBALID column, so FillTree fails and shows the first "Hata" box.
            tree.FillTree(Table("AD,IL,ILCE,MAHALLE", new object[] { "A", "Ankara", "Polatlı", "Yenice" }));
            TreeNode mahalle = Mahalle();
            // A tree left in its update lays out no node, so none is visible.
            Assert.True(tree.Nodes[0].IsVisible);
            tree.SelectedNode = mahalle;
            // A parcel table that has only ADA and PARSEL makes ShowParcels fail as well, giving
            // the second box.
            tree.ShowParcels(mahalle, Table("ADA,PARSEL", new object[] { "1", "1" }));

            Assert.Equal(new[] { "Hata", "Hata" }, captions);
            // The failed call left the neighbourhood with no blocks, so this one fills it. The
            // visible block shows that the tree's update was ended after the failure.
            tree.ShowParcels(mahalle, Table("GLOBALID,ADA,PARSEL,ISTIMLAK_DISI,EDINIM_DURUMU,MALIK_TIPI", new object[] { "p5", "3", "5", "False", "0", "1" }));
            Assert.Equal("5", mahalle.Nodes[0].Nodes[0].Text);
            Assert.True(mahalle.Nodes[0].IsVisible);
        }
    }
}
