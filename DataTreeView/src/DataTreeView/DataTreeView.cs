/*
 * Builds and manages a tree of Proje, Il, Ilce, Mahalle, Ada, Parsel and Malik nodes, and raises
 * the inner TreeView's events again as this control's own. FillTree rebuilds the top four levels
 * from one table. ShowParcels and ShowOwners then fill a single Mahalle or Parsel node on demand,
 * and only while that node has no children. Each node's Tag holds a NodeType name as a string, and
 * its Name holds a braced global ID or a fresh GUID. On selection, these are read back to set the
 * public ID properties and, through SQLWhere, WhereClause and the location strings. Those
 * properties are assigned before AfterSelect is raised, so subscribers can read them in their
 * handler.
 */
using System;
using System.Data;
using System.Windows.Forms;
using Kamu.Properties;
using KamuDatabase;

namespace DataTreeView
{
    public partial class DataTreeView : UserControl
    {
        /// <summary>
        /// Nodes store these names as strings through ToString(), and the selection switches
        /// compare against the same literal text, so renaming a member changes what those switches
        /// match.
        /// </summary>
        public enum NodeType
        {
            Proje,
            Il,
            Ilce,
            Mahalle,
            Ada,
            Parsel,
            Malik,
            Mirasci,
            Mustemilat,
            Mevsimlik,
            KamulastirmaAlan,
            KamulastirmaBedel
        }

        /// <summary>
        /// Shared converter for raw cell values; its methods give empty strings, 0 or false instead
        /// of throwing on null, DBNull or unconvertible cells.
        /// </summary>
        private readonly DBConvert dBConvert = new DBConvert();


        public DataTreeView()
        {
            InitializeComponent();
        }
        public string ProjectName { get; set; }
        public string ProjectGlobalID { get; set; }
        /// <summary>
        /// Rewritten by SQLWhere on every selection; it is empty for tags that SQLWhere has no case
        /// for, such as Mirasci.
        /// </summary>
        public string WhereClause { get; set; }
        /// <summary>
        /// ParselGlobalID, MalikGlobalID and KisiGlobalID are overwritten only for Parsel, Malik
        /// and Mirasci selections, so after another kind of node is selected they still hold their
        /// earlier values.
        /// </summary>
        public string ParselGlobalID { get; set; }
        public string MalikGlobalID { get; set; }
        public string KisiGlobalID { get; set; }
        /// <summary>
        /// Il, Ilce, Mahalle, Ada and Parsel are reset to empty on every selection, then refilled
        /// only up to the selected node's depth.
        /// </summary>
        public string Il { get; set; }
        public string Ilce { get; set; }
        public string Mahalle { get; set; }
        public string Ada { get; set; }
        public string Parsel { get; set; }
        /// <summary>
        /// 0 for Proje up to 5 for Parsel; SQLWhere assigns it only in those six cases, so a Malik
        /// selection leaves the previous level in place.
        /// </summary>
        public int SelectedLevel { get; set; }

        public TreeNode SelectedNode
        {
            get
            {
                return treeView1.SelectedNode;
            }
            set => treeView1.SelectedNode = value;
        }

        public TreeNodeCollection Nodes
        {
            get
            {
                return treeView1.Nodes;
            }
            set => treeView1.SelectedNode = SelectedNode;
        }

        /// <summary>
        /// Each forwarded event is raised with this control as sender instead of the inner
        /// TreeView, using a freshly built args object.
        /// </summary>
        public delegate void AfterLabelEditEventHandler(object Sender, NodeLabelEditEventArgs e);
        public event AfterLabelEditEventHandler AfterLabelEdit;
        private void TreeView1_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            // The forwarded args carry only the node and the label; a handler that cancels on
            // them cancels the edit.
            // Label is null when the user leaves edit mode without changing the text.
            NodeLabelEditEventArgs evt = new NodeLabelEditEventArgs(e.Node, e.Label);
            AfterLabelEdit?.Invoke(this, evt);
            e.CancelEdit = evt.CancelEdit;
        }

        public delegate void AfterSelectEventHandler(object sender, TreeViewEventArgs e);
        public event AfterSelectEventHandler AfterSelect;
        private void TreeView1_AfterSelect(object sender, TreeViewEventArgs e)
        {
            TreeNode selectedNode = e.Node;
            TreeViewEventArgs evt = new TreeViewEventArgs(selectedNode);
            treeView1.SelectedNode = selectedNode;

            // Tag must be non-null here; every node this control adds carries a string tag.
            switch (selectedNode.Tag.ToString())
            {
                case "Parsel":
                    ParselGlobalID = selectedNode.Name;
                    break;
                case "Malik":
                    ParselGlobalID = selectedNode.Parent.Name;
                    // ShowOwners builds Malik Names as braced KISI ID + "/" + braced HISSE ID, so
                    // part 0 goes to KisiGlobalID and part 1 to MalikGlobalID.
                    KisiGlobalID = selectedNode.Name.Split('/')[0];
                    MalikGlobalID = selectedNode.Name.Split('/')[1];
                    break;
                case "Mirasci":
                    // A Mirasci node may sit one to four levels below its Parsel; the chain climbs
                    // one level per test until it finds a Parsel tag, and if none is found within
                    // four levels ParselGlobalID keeps its previous value.
                    if (selectedNode.Parent.Tag.ToString() == NodeType.Parsel.ToString())
                    {
                        ParselGlobalID = selectedNode.Parent.Name;
                    }
                    else
                    {
                        if (selectedNode.Parent.Parent.Tag.ToString() == NodeType.Parsel.ToString())
                        {
                            ParselGlobalID = selectedNode.Parent.Parent.Name;
                        }
                        else if (selectedNode.Parent.Parent.Parent.Tag.ToString() == NodeType.Parsel.ToString())
                        {
                            ParselGlobalID = selectedNode.Parent.Parent.Parent.Name;
                        }
                        else if (selectedNode.Parent.Parent.Parent.Parent.Tag.ToString() == NodeType.Parsel.ToString())
                        {
                            ParselGlobalID = selectedNode.Parent.Parent.Parent.Parent.Name;
                        }
                    }
                    // Split with no "/" in the Name returns the whole Name as part 0.
                    KisiGlobalID = selectedNode.Name.Split('/')[0];
                    break;
            }
            // WhereClause and the location strings are refreshed before subscribers hear of the
            // selection, so handlers see values for the new node.
            WhereClause = SQLWhere(selectedNode);
            AfterSelect?.Invoke(this, evt);
        }

        public delegate void KeyDownEventHandler(object Sender, KeyEventArgs e);
        /// <summary>
        /// Hides the inherited Control.KeyDown, so handlers attached through a DataTreeView
        /// reference get keys from the inner tree, while handlers attached through a Control
        /// reference get the UserControl's own event; MouseDown and MouseUp below work the same
        /// way.
        /// </summary>
        public event KeyDownEventHandler KeyDown;
        private void TreeView1_KeyDown(object sender, KeyEventArgs e)
        {
            // The key code is raised again with its modifier keys.
            KeyDown?.Invoke(this, new KeyEventArgs(e.KeyData));
        }

        public delegate void MouseDownEventHandler(object Sender, MouseEventArgs e);
        public event MouseDownEventHandler MouseDown;
        private void TreeView1_MouseDown(object sender, MouseEventArgs e)
        {
            // Coordinates stay relative to the inner tree, which fills this control from (0,0), so
            // they also match this control's client area.
            var evt = new MouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta);
            MouseDown?.Invoke(this, evt);
        }

        public delegate void MouseUpEventHandler(object Sender, MouseEventArgs e);
        public event MouseUpEventHandler MouseUp;
        private void TreeView1_MouseUp(object sender, MouseEventArgs e)
        {
            MouseEventArgs evt = new MouseEventArgs(e.Button, e.Clicks, e.X, e.Y, e.Delta);
            MouseUp?.Invoke(this, evt);
        }

        public delegate void NodeMouseClickEventHandler(object Sender, TreeNodeMouseClickEventArgs e);
        public event NodeMouseClickEventHandler NodeMouseClick;
        private void TreeView1_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            TreeNodeMouseClickEventArgs evt = new TreeNodeMouseClickEventArgs(e.Node, e.Button, e.Clicks, e.X, e.Y);
            // Selecting on any button means a right-click also moves the selection; when the node
            // changes, AfterSelect runs and updates the ID properties before NodeMouseClick
            // subscribers are called.
            treeView1.SelectedNode = e.Node;
            NodeMouseClick?.Invoke(this, evt);
        }

        public delegate void NodeMouseDoubleClickEventHandler(object Sender, TreeNodeMouseClickEventArgs e);
        public event NodeMouseDoubleClickEventHandler NodeMouseDoubleClick;
        private void TreeView1_NodeMouseDoubleClick(object sender, TreeNodeMouseClickEventArgs e)
        {
            TreeNodeMouseClickEventArgs evt = new TreeNodeMouseClickEventArgs(e.Node, e.Button, e.Clicks, e.X, e.Y);
            NodeMouseDoubleClick?.Invoke(this, evt);
        }

        /// <summary>
        /// Acts on the inner tree's current selection, so a node must be selected first; the edited
        /// text arrives through AfterLabelEdit.
        /// </summary>
        public void StartLabelEdit()
        {
            treeView1.SelectedNode.BeginEdit();
        }

        /// <summary>
        /// Hides Control.Refresh, so a call through a Control reference runs only the base method.
        /// </summary>
        public new void Refresh()
        {
            treeView1.Refresh();
            base.Refresh();
        }

        /// <summary>
        /// Rows must be grouped so that the rows of one project, and within it of one Il, Ilce and
        /// Mahalle, are adjacent, because each level is compared only with the previous row.
        /// Example: rows (P1,A,X,m1), (P1,A,X,m2), (P1,A,Y,m1) give one Il A, Ilce X holding m1 and
        /// m2, then Ilce Y holding m1.
        /// </summary>
        public void FillTree(DataTable parselTable)
        {
            try
            {
                // BeginUpdate stops repainting while the tree is rebuilt. An exception below ends
                // the update in the catch.
                this.treeView1.BeginUpdate();
                this.treeView1.Nodes.Clear();
                TreeNode ndProje = new TreeNode();
                TreeNode ndIl = new TreeNode();
                TreeNode ndIlce = new TreeNode();

                // Values from the previous row; starting empty makes the first row open a project
                // node, since its braced ID is never empty.
                string oldProjectGlobalID = string.Empty;
                string oldIl = string.Empty;
                string oldIlce = string.Empty;
                string oldMahalle = string.Empty;

                // tüm parselleri arasında dön, otomatik oluşan klasörlerdeki tekrar eden parselleri ayıkla
                foreach (DataRow drParsel in parselTable?.Rows)
                {
                    // The braces give the Name the same form that SQLWhere later puts into the
                    // PROJE_GLOBALID condition.
                    string globalID = "{" + drParsel["GLOBALID"].ToString() + "}";
                    string adi = drParsel["AD"].ToString().Trim();
                    string il = drParsel["IL"].ToString().Trim();
                    string ilce = drParsel["ILCE"].ToString().Trim();
                    string mahalle = drParsel["MAHALLE"].ToString().Trim();

                    // proje ağaca yeni ekleniyorsa klasörleri de ekle
                    if (globalID != null && globalID != oldProjectGlobalID)
                    {
                        // Image 0 is proje.png in the designer's list; all location levels use
                        // image 1, folder.png.
                        ndProje = this.treeView1.Nodes.Add(globalID, adi, 0, 0);
                        ndProje.Tag = NodeType.Proje.ToString();
                        ndProje.NodeFont = new System.Drawing.Font("Trebuchet MS", 10, System.Drawing.FontStyle.Bold);

                        // For a new project, the Il, Ilce and Mahalle nodes all come from this
                        // first row, and only when Il is non-empty.
                        if (!string.IsNullOrEmpty(il))
                        {
                            ndIl = ndProje.Nodes.Add(System.Guid.NewGuid().ToString(), il, 1, 1);
                            ndIl.Tag = NodeType.Il.ToString();

                            ndIlce = ndIl.Nodes.Add(System.Guid.NewGuid().ToString(), ilce, 1, 1);
                            ndIlce.Tag = NodeType.Ilce.ToString();

                            TreeNode ndvMahalle = ndIlce.Nodes.Add(System.Guid.NewGuid().ToString(), mahalle, 1, 1);
                            ndvMahalle.Tag = NodeType.Mahalle.ToString();
                        }
                    }
                    else
                    {
                        // Within the same project, each level gets a new node only when its value
                        // differs from the previous row.
                        if (il != null && il != oldIl)
                        {
                            ndIl = ndProje.Nodes.Add(System.Guid.NewGuid().ToString(), il, 1, 1);
                            ndIl.Tag = NodeType.Il.ToString();
                        }

                        if (ilce != null)
                        {
                            if (ilce != oldIlce)
                            {
                                ndIlce = ndIl.Nodes.Add(System.Guid.NewGuid().ToString(), ilce, 1, 1);
                                ndIlce.Tag = NodeType.Ilce.ToString();
                            }
                            else
                            {
                                // The same Ilce name under a different Il still needs its own
                                // node, attached to the Il just added above.
                                if ((ilce == oldIlce) && (il != null))
                                {
                                    if (il != oldIl)
                                    {
                                        ndIlce = ndIl.Nodes.Add(System.Guid.NewGuid().ToString(), ilce, 1, 1);
                                        ndIlce.Tag = NodeType.Ilce.ToString();
                                    }
                                }
                            }
                        }

                        if (mahalle != null)
                        {
                            if (mahalle != oldMahalle)
                            {
                                TreeNode ndvMahalle = ndIlce.Nodes.Add(System.Guid.NewGuid().ToString(), mahalle, 1, 1);
                                ndvMahalle.Tag = NodeType.Mahalle.ToString();
                            }
                            else
                            {
                                // The same neighbourhood name under a different district, or
                                // under a same-named district of another province, still needs
                                // its own node.
                                if ((mahalle == oldMahalle) && (ilce != null))
                                {
                                    if (ilce != oldIlce || il != oldIl)
                                    {
                                        TreeNode ndvMahalle = ndIlce.Nodes.Add(System.Guid.NewGuid().ToString(), mahalle, 1, 1);
                                        ndvMahalle.Tag = NodeType.Mahalle.ToString();
                                    }
                                }
                            }
                        }
                    }

                    // Saved after every row, so the next row is compared against this one.
                    oldProjectGlobalID = globalID;
                    oldIl = il;
                    oldIlce = ilce;
                    oldMahalle = mahalle;
                }

                // Takes the first project's text; SQLWhere overwrites ProjectName on each later
                // selection.
                if (this.treeView1.Nodes.Count > 0)
                {
                    this.ProjectName = this.treeView1.Nodes[0].Text;
                }
                this.treeView1.EndUpdate();
            }
            catch (Exception ex)
            {
                this.treeView1.EndUpdate();
                // Nodes added before the failure stay in the tree; Hata supplies the localized
                // caption.
                MessageBox.Show(ex.Message, Kamu.Properties.Resources.Hata, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }

        }

        /// <summary>
        /// Fills an empty Mahalle node with Ada nodes and their Parsel children. A node that
        /// already has children, or carries another tag, is left untouched, so repeated calls on
        /// the same node add nothing. Rows are expected to belong to that Mahalle, since they are
        /// not filtered here.
        /// </summary>
        public void ShowParcels(TreeNode ndSelectedNode, DataTable dtParsel)
        {
            try
            {
                if (ndSelectedNode?.GetNodeCount(false) == 0)
                {
                    string tag = ndSelectedNode.Tag as string;
                    if (tag != null && tag == "Mahalle")
                    {
                        // This only has to differ from the first row's ADA text, so that the first
                        // row opens an Ada node.
                        string oldAda = "-1";

                        TreeNode ndAda = null;
                        TreeNode ndvParsel = null;

                        treeView1.BeginUpdate();

                        // These integer columns give numeric ordering, e.g. 2 before 10, where
                        // plain text order puts "10" before "2". Adding them twice to the same
                        // table throws on the duplicate name.
                        dtParsel?.Columns.Add(new DataColumn("PARSEL_NUMBER", typeof(int)));
                        dtParsel?.Columns.Add(new DataColumn("ADA_NUMBER", typeof(int)));
                        foreach (DataRow drNumber in dtParsel.Rows)
                        {
                            // Text such as "12A" stores DBNull, which sorts before numbers in a
                            // DataView and then falls back to text order. Example: ADA "10", "2",
                            // "3A" sort as "3A", "2", "10".
                            drNumber["PARSEL_NUMBER"] = int.TryParse(drNumber["PARSEL"].ToString(), out int parselNumber) ? (object)parselNumber : DBNull.Value;
                            drNumber["ADA_NUMBER"] = int.TryParse(drNumber["ADA"].ToString(), out int adaNumber) ? (object)adaNumber : DBNull.Value;
                        }
                        // The text columns come after their numeric forms, so values that are not
                        // whole numbers (null above) still have a stable order.
                        DataView dv = new DataView(dtParsel)
                        {
                            Sort = "ADA_NUMBER,ADA,PARSEL_NUMBER,PARSEL"
                        };
                        using (dv)
                        {
                            // ToTable copies the sorted rows into a new table; the caller's table
                            // keeps its row order but now holds the two added columns.
                            dtParsel = dv.ToTable();
                        }

                        foreach (DataRow drParsel in dtParsel.Rows)
                        {
                            string globalID = "{" + drParsel["GLOBALID"].ToString() + "}";
                            string ada = drParsel["ADA"].ToString();
                            string parsel = drParsel["PARSEL"].ToString();

                            // After the sort, parcels of one Ada are adjacent, so a change in the
                            // ADA text starts a new Ada node with image 2, ada.png.
                            if (ada != oldAda)
                            {
                                ndAda = ndSelectedNode.Nodes.Add(System.Guid.NewGuid().ToString(), ada, 2, 2);
                                ndAda.Tag = NodeType.Ada.ToString();
                            }

                            // Images are chosen in this order. ISTIMLAK_DISI true gives 4
                            // (parsel-kd.png). Otherwise, EDINIM_DURUMU 1 gives 5 and 2 gives 6.
                            // Otherwise, MALIK_TIPI 3, 6 or 10 gives 10 (devlet.png) and any other
                            // value gives 3 (parsel.png). Example: ISTIMLAK_DISI DBNull,
                            // EDINIM_DURUMU 0 and MALIK_TIPI 6 reach image 10.
                            if (dBConvert.ToBoolean(drParsel["ISTIMLAK_DISI"]))
                            {
                                // The key is the braced GLOBALID, which AfterSelect copies into
                                // ParselGlobalID.
                                ndvParsel = ndAda.Nodes.Add(globalID, parsel, 4, 4);
                                ndvParsel.Tag = NodeType.Parsel.ToString();
                            }
                            else
                            {
                                if (dBConvert.ToInteger(drParsel["EDINIM_DURUMU"]) == 1)
                                {
                                    ndvParsel = ndAda.Nodes.Add(globalID, parsel, 5, 5);
                                }
                                else if (dBConvert.ToInteger(drParsel["EDINIM_DURUMU"]) == 2)
                                {
                                    ndvParsel = ndAda.Nodes.Add(globalID, parsel, 6, 6);
                                }
                                else
                                {
                                    int malikTipi = dBConvert.ToInteger(drParsel["MALIK_TIPI"]);
                                    if (malikTipi == 3)
                                    {
                                        ndvParsel = ndAda.Nodes.Add(globalID, parsel, 10, 10);
                                    }
                                    else if (malikTipi == 6)
                                    {
                                        ndvParsel = ndAda.Nodes.Add(globalID, parsel, 10, 10);
                                    }
                                    else if (malikTipi == 10)
                                    {
                                        ndvParsel = ndAda.Nodes.Add(globalID, parsel, 10, 10);
                                    }
                                    else
                                    {
                                        ndvParsel = ndAda.Nodes.Add(globalID, parsel, 3, 3);
                                    }
                                }
                                ndvParsel.Tag = NodeType.Parsel.ToString();
                            }
                            oldAda = ada;
                        }
                        treeView1.SelectedNode.Expand();
                        treeView1.EndUpdate();
                    }
                }
            }
            catch (Exception ex)
            {
                treeView1.EndUpdate();
                MessageBox.Show(ex.Message, Kamu.Properties.Resources.Hata, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Adds one Malik child per owner row to an empty Parsel node, skipping rows whose joined
        /// first and last name trims to empty. Example: KISI_GLOBALID a1 and HISSE_GLOBALID b2 give
        /// the Name "{a1}/{b2}", which AfterSelect splits again and SQLWhere turns into
        /// [KISI.GLOBALID]={a1}.
        /// </summary>
        public void ShowOwners(TreeNode ndSelectedNode, DataTable dtMalik)
        {
            try
            {
                if (ndSelectedNode?.GetNodeCount(false) == 0)
                {
                    string tag = ndSelectedNode.Tag as string;
                    if (tag != null && tag == "Parsel")
                    {
                        this.treeView1.BeginUpdate();
                        // With a null table the node stays empty but is still expanded.
                        if (dtMalik != null)
                        {
                            // load owners
                            foreach (DataRow drMalik in dtMalik.Rows)
                            {
                                string hisseGlobalID = dBConvert.ToGlobalIDString(drMalik["HISSE_GLOBALID"]);
                                string kisiGlobalID = dBConvert.ToGlobalIDString(drMalik["KISI_GLOBALID"]);
                                // Null or DBNull parts become empty, so a missing SOYADI leaves
                                // just the first name after Trim.
                                string name = (dBConvert.ToString(drMalik["ADI"]) + " " + dBConvert.ToString(drMalik["SOYADI"])).Trim();
                                if (!string.IsNullOrEmpty(name))
                                {
                                    int imageIndex;
                                    // If DURUMU's first letter upper-cases to "Ö" under the
                                    // current culture, image 9 (userd.png) is used; empty or any
                                    // other value uses 8 (user.png).
                                    if (drMalik["DURUMU"].ToString().Length == 0)
                                    {
                                        imageIndex = 8;
                                    }
                                    else if (drMalik["DURUMU"].ToString().Substring(0, 1).ToUpper(System.Globalization.CultureInfo.CurrentCulture) == "Ö")
                                    {
                                        imageIndex = 9;
                                    }
                                    else
                                    {
                                        imageIndex = 8;
                                    }
                                    TreeNode node = new TreeNode()
                                    {
                                        Name = kisiGlobalID + "/" + hisseGlobalID,
                                        Text = name,
                                        ImageIndex = imageIndex,
                                        SelectedImageIndex = imageIndex,
                                        Tag = NodeType.Malik.ToString()
                                    };
                                    ndSelectedNode.Nodes.Add(node);
                                }
                            }
                        }
                        this.treeView1.SelectedNode.Expand();
                        this.treeView1.EndUpdate();
                    }
                }
            }
            catch (Exception ex)
            {
                // Ends the update so a failure does not leave the tree frozen.
                treeView1.EndUpdate();
                MessageBox.Show(ex.Message, Kamu.Properties.Resources.Hata, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
        /// <summary>
        /// Resets the location strings, then refills those that the node's depth supplies by
        /// walking Parent links. This relies on the exact Proje, Il, Ilce, Mahalle, Ada, Parsel
        /// depth that FillTree and ShowParcels build. Any exception gives an empty clause, and
        /// properties assigned before it stay set.
        /// </summary>
        private string SQLWhere(TreeNode pndSelectedNode)
        {
            string result;
            try
            {
                string lWhereClause = string.Empty;
                this.ProjectName = string.Empty;
                this.ProjectGlobalID = string.Empty;
                this.Il = string.Empty;
                this.Ilce = string.Empty;
                this.Mahalle = string.Empty;
                this.Ada = string.Empty;
                this.Parsel = string.Empty;
                switch (pndSelectedNode.Tag.ToString())
                {
                    case "Proje":
                        this.SelectedLevel = 0;
                        this.ProjectName = pndSelectedNode.Text;
                        this.ProjectGlobalID = pndSelectedNode.Name;
                        // The braced ID goes in without quotes while text values are quoted, e.g.
                        // [PROJE_GLOBALID]={p1} AND [IL]='A'.
                        lWhereClause = "[PROJE_GLOBALID]=" + this.ProjectGlobalID;
                        break;
                    case "Il":
                        this.SelectedLevel = 1;
                        this.ProjectName = pndSelectedNode.Parent.Text;
                        this.ProjectGlobalID = pndSelectedNode.Parent.Name;
                        this.Il = pndSelectedNode.Text;
                        lWhereClause = "[PROJE_GLOBALID]=" + this.ProjectGlobalID + " AND [IL]='" + EscapeSql(this.Il) + "'";
                        break;
                    case "Ilce":
                        this.SelectedLevel = 2;
                        this.ProjectName = pndSelectedNode.Parent.Parent.Text;
                        this.ProjectGlobalID = pndSelectedNode.Parent.Parent.Name;
                        this.Il = pndSelectedNode.Parent.Text;
                        this.Ilce = pndSelectedNode.Text;
                        lWhereClause = "[PROJE_GLOBALID]=" + this.ProjectGlobalID + " AND [IL]='" + EscapeSql(this.Il) + "' AND [ILCE]='" + EscapeSql(this.Ilce) + "'";
                        break;
                    case "Mahalle":
                        this.SelectedLevel = 3;
                        this.ProjectName = pndSelectedNode.Parent.Parent.Parent.Text;
                        this.ProjectGlobalID = pndSelectedNode.Parent.Parent.Parent.Name;
                        this.Il = pndSelectedNode.Parent.Parent.Text;
                        this.Ilce = pndSelectedNode.Parent.Text;
                        this.Mahalle = pndSelectedNode.Text;
                        lWhereClause = "[PROJE_GLOBALID]=" + this.ProjectGlobalID + " AND [IL]='" + EscapeSql(this.Il) + "' AND [ILCE]='" + EscapeSql(this.Ilce) + "' AND [MAHALLE]='" + EscapeSql(this.Mahalle) + "'";
                        break;
                    case "Ada":
                        this.SelectedLevel = 4;
                        this.ProjectName = pndSelectedNode.Parent.Parent.Parent.Parent.Text;
                        this.ProjectGlobalID = pndSelectedNode.Parent.Parent.Parent.Parent.Name;
                        this.Il = pndSelectedNode.Parent.Parent.Parent.Text;
                        this.Ilce = pndSelectedNode.Parent.Parent.Text;
                        this.Mahalle = pndSelectedNode.Parent.Text;
                        this.Ada = pndSelectedNode.Text;
                        lWhereClause = "[PROJE_GLOBALID]=" + this.ProjectGlobalID + " AND [IL]='" + EscapeSql(this.Il) + "' AND [ILCE]='" + EscapeSql(this.Ilce) + "' AND [MAHALLE]='" + EscapeSql(this.Mahalle) + "' AND [ADA]='" + EscapeSql(this.Ada) + "'";
                        break;
                    case "Parsel":
                        this.SelectedLevel = 5;
                        this.ProjectName = pndSelectedNode.Parent.Parent.Parent.Parent.Parent.Text;
                        this.ProjectGlobalID = pndSelectedNode.Parent.Parent.Parent.Parent.Parent.Name;
                        this.Il = pndSelectedNode.Parent.Parent.Parent.Parent.Text;
                        this.Ilce = pndSelectedNode.Parent.Parent.Parent.Text;
                        this.Mahalle = pndSelectedNode.Parent.Parent.Text;
                        this.Ada = pndSelectedNode.Parent.Text;
                        this.Parsel = pndSelectedNode.Text;
                        lWhereClause = "[PROJE_GLOBALID]=" + this.ProjectGlobalID + " AND [IL]='" + EscapeSql(this.Il) + "' AND [ILCE]='" + EscapeSql(this.Ilce) + "' AND [MAHALLE]='" + EscapeSql(this.Mahalle) + "' AND [ADA]='" + EscapeSql(this.Ada) + "' AND [PARSEL]='" + EscapeSql(this.Parsel) + "'";
                        break;
                    case "Malik":
                        // Only the person ID from the Name is used; the location strings stay
                        // empty and SelectedLevel keeps its earlier value.
                        lWhereClause = "[KISI.GLOBALID]=" + pndSelectedNode.Name.Split('/')[0];
                        break;
                    default:
                        break;
                }
                result = lWhereClause;
            }
            catch (Exception)
            {
                result = "";
            }
            return result;
        }

        /// <summary>
        /// Doubles single quotes, so a'b becomes a''b inside the quoted literal; null stays null,
        /// which string concatenation treats as empty.
        /// </summary>
        private static string EscapeSql(string value)
        {
            return value?.Replace("'", "''");
        }
    }
}
