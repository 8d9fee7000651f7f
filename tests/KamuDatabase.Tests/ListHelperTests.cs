/*
 * Runs ListHelper and TableHelper against the TestDatabase fixture, which IClassFixture shares
 * with every test in this class. Areas joins the expropriation rows to a parcel table and
 * re-selects the parcel's id, GLOBALID, kod and document id under "PARSEL." aliases, since both
 * row sets carry columns with those names. Some tests add a table or KOD rows to the shared
 * database.
 */
using System;
using System.Linq;
using Xunit;

namespace KamuDatabase.Tests
{
    public class ListHelperTests : IClassFixture<TestDatabase>
    {
        private static readonly string AreasSql = Areas("parsel");
        /// <summary>
        /// WHERE false keeps the parcel columns but returns no rows.
        /// </summary>
        private static readonly string NoAreasSql = Areas("(SELECT * FROM parsel WHERE false)");
        private const string OwnersSql = "SELECT k.*, h.* FROM hisse h JOIN kisi k ON k.globalid = h.kisi_globalid ORDER BY k.id";

        private static string Areas(string parselTable) =>
            "SELECT k.*, k.globalid AS \"KAMULASTIRMA.GLOBALID\", p.*, p.id AS \"PARSEL.ID\", p.globalid AS \"PARSEL.GLOBALID\", " +
            "p.kod AS \"PARSEL.KOD\", p.belge_globalid AS \"PARSEL.BELGE_GLOBALID\" " +
            "FROM kamulastirma k JOIN " + parselTable + " p ON p.globalid = k.parsel_globalid ORDER BY k.id";

        private readonly TestDatabase db;
        private readonly ListHelper lists;

        public ListHelperTests(TestDatabase db)
        {
            this.db = db;
            lists = new ListHelper(db.ConnInfo);
        }

        [Fact]
        public void GetDataTableReturnsTheRowsOfAQuery()
        {
            var table = new TableHelper(db.ConnInfo).GetDataTable("SELECT ad, kod FROM proje");

            Assert.Equal("Boru Hattı", Assert.Single(table.Rows.Cast<System.Data.DataRow>())["ad"]);
        }

        [Fact]
        public void GetDataTableFailuresGiveEmptyTableOrNull()
        {
            // A missing table and a server that cannot be reached both give a table with no
            // columns rather than null; port 1 with a two-second timeout keeps the second case
            // short. A TableHelper built without connection info returns null.
            Assert.Empty(new TableHelper(db.ConnInfo).GetDataTable("SELECT * FROM yok").Columns);
            var unreachable = new ConnectionInfo { ConnectionType = Connections.PgSqlConnection, ConnectionString = "Host=127.0.0.1;Port=1;Username=x;Timeout=2" };
            Assert.Empty(new TableHelper(unreachable).GetDataTable("SELECT 1").Columns);
            Assert.Null(new TableHelper().GetDataTable("SELECT 1"));
        }

        [Fact]
        public void GetProjeList()
        {
            var proje = Assert.Single(lists.GetProjeList("SELECT * FROM proje"));

            // GlobalID comes back braced, and a null document id becomes an empty string.
            Assert.Equal("{11111111-0000-0000-0000-000000000001}", proje.GlobalID);
            Assert.Equal(string.Empty, proje.BelgeGlobalID);
            Assert.Equal("bh.xml", proje.Workspace);
            Assert.Equal(2, proje.Tur);
        }

        [Fact]
        public void GetParselListGroupsAreasInNumericOrderWithTheirOwners()
        {
            // The two-query overload groups the area rows by parcel, orders the parcels by block
            // and then parcel number as numbers, and attaches each parcel's owners from the second
            // query.
            var parseller = lists.GetParselList(AreasSql, OwnersSql);

            Assert.Equal(new[] { "2/2", "2/10", "10/1" }, parseller.Select(p => p.AdaNo + "/" + p.ParselNo));
            var iki = parseller[0];
            Assert.True(iki.IstimlakDisi);
            Assert.Equal(40, iki.ToplamIrtifakAlan());
            Assert.Equal("Ayşe", Assert.Single(iki.Malikler).Adi);

            var on = parseller[1];
            Assert.Equal(3, on.MalikTipi);
            Assert.Equal(2, on.Kamulastirilan.Count);
            Assert.Equal(70, on.ToplamMulkiyetAlan());
            Assert.Equal(new[] { "Ali", "Ayşe" }, on.Malikler.Select(k => k.Adi));
            var ali = on.Malikler[0];
            Assert.Equal("{44444444-0000-0000-0000-000000000001}", ali.GlobalID);
            // Ali's share is stored as a fraction whose value is 0.5.
            Assert.Equal(0.5, ali.HissePay / ali.HissePayda);
            Assert.Equal(new DateTime(2001, 5, 6), ali.TapuTarihi);
            Assert.Equal("miras", ali.Dusunceler);
            Assert.Equal("Ölü", ali.Durumu);

            Assert.Empty(parseller[2].Malikler);
            Assert.Equal(10, parseller[2].ToplamGeciciIrtifakAlan());

            // A parcel number that is not a whole number comes first in its block.
            db.Execute("CREATE TABLE parsel_harf AS SELECT * FROM parsel; UPDATE parsel_harf SET parsel = 'A' WHERE id = 2");
            Assert.Equal(new[] { "2/A", "2/10", "10/1" }, lists.GetParselList(Areas("parsel_harf"), OwnersSql).Select(p => p.AdaNo + "/" + p.ParselNo));
        }

        [Fact]
        public void GetParselListIsEmptyWithoutParcelsOrWhenTheQueryFails()
        {
            Assert.Empty(lists.GetParselList(NoAreasSql, OwnersSql));
            Assert.Empty(lists.GetParselList("SELECT * FROM yok", OwnersSql));
        }

        [Fact]
        public void GetParselListOfOneQueryGivesAParcelForEachRow()
        {
            // The one-query overload makes one parcel for each area row in query order, so parcel
            // 10 appears twice.
            var parseller = lists.GetParselList(AreasSql);

            Assert.Equal(new[] { "10", "10", "2", "1" }, parseller.Select(p => p.ParselNo));
            Assert.Equal("{22222222-0000-0000-0000-000000000009}", parseller[3].GlobalID);
            Assert.Equal("Yenice", parseller[3].Mahalle);
            Assert.Equal(new double[] { 500, 500, 300, 100 }, parseller.Select(p => p.TapuAlani));
            Assert.Empty(lists.GetParselList(NoAreasSql));
        }

        [Fact]
        public void GetKisiAndVarisLists()
        {
            var kisiler = lists.GetKisiList("SELECT * FROM kisi ORDER BY id");
            Assert.Equal(new[] { "Kaya", "Demir" }, kisiler.Select(k => k.Soyadi));
            Assert.Equal(12345678901, kisiler[0].TCKimlikNo);
            Assert.Equal(new DateTime(1950, 3, 4), kisiler[0].DogumTarihi);
            Assert.Equal(DateTime.MinValue, kisiler[1].DogumTarihi);

            var varis = Assert.Single(lists.GetVarisList("SELECT * FROM varis"));
            Assert.True(varis.IsVaris);
            Assert.Equal("{55555555-0000-0000-0000-000000000001}", varis.GlobalID);
        }

        [Fact]
        public void GetAreaAnnexAndCropLists()
        {
            var alanlar = lists.GetKamuAlanList("SELECT * FROM kamulastirma ORDER BY id");
            Assert.Equal(new[] { 1, 1, 2, 3 }, alanlar.Select(k => k.Turu));
            Assert.Equal(2, alanlar[1].Asamasi);

            var mustemilat = Assert.Single(lists.GetMustemilatList("SELECT * FROM mustemilat"));
            Assert.Equal("Ahır", mustemilat.Tanim);
            Assert.Equal(1500, mustemilat.BirimFiyat);
            Assert.True(mustemilat.Malik);
            Assert.Equal(string.Empty, mustemilat.SahipGlobalID);

            var mevsimlik = Assert.Single(lists.GetMevsimlikList("SELECT * FROM mevsimlik"));
            Assert.Equal(250.5, mevsimlik.Alan);
            Assert.False(mevsimlik.Malik);
        }

        [Fact]
        public void GetLawsuitLists()
        {
            var acele = Assert.Single(lists.GetDavaAceleList("SELECT * FROM dava_acele"));
            Assert.Equal("2020/15", acele.EsasNo);
            Assert.Equal(2, acele.DavaAcilanHissePayda);
            Assert.Equal(new DateTime(2020, 2, 3), acele.DavaTarihi);

            var tescil = Assert.Single(lists.GetDavaTescilList("SELECT * FROM dava_tescil"));
            Assert.Equal(12500.5, tescil.ToplamKamulastirmaBedeli);
            Assert.Equal(new DateTime(2021, 9, 10), tescil.DurusmaTarihi3);

            var dava = Assert.Single(lists.GetDavaList("SELECT * FROM dava"));
            Assert.Equal("{44444444-0000-0000-0000-000000000001}", dava.DavaliGlobalID);
            Assert.Equal(10, dava.Turu);

            var kesif = Assert.Single(lists.GetKesifList("SELECT * FROM kesif"));
            Assert.Equal(7000, kesif.KesifBedeli);

            var durusma = Assert.Single(lists.GetDurusmaList("SELECT * FROM durusma"));
            Assert.Equal("ertelendi", durusma.Dusunceler);
        }

        [Fact]
        public void GetPaymentAndDocumentLists()
        {
            var odeme = Assert.Single(lists.GetOdemeList("SELECT * FROM odeme"));
            Assert.Equal(4500, odeme.Tutar);
            Assert.True(odeme.Durumu);
            Assert.Equal("TR00 0001", odeme.BankaIBAN);

            var belge = Assert.Single(lists.GetBelgeList("SELECT * FROM belge"));
            Assert.Equal("/belgeler/tapu.pdf", belge.Yol);
        }

        [Fact]
        public void ListsAreEmptyWhenTheQueryFails()
        {
            Assert.Empty(lists.GetKisiList("SELECT * FROM yok"));
            // Leaving out the columns the mapping reads makes it fail, which gives an empty list.
            Assert.Empty(lists.GetDavaList("SELECT id FROM dava"));
        }

        [Fact]
        public void CreateComboDictionaryPutsTheBlankEntryFirst()
        {
            // Code 5 gets two entries inserted out of order. Code 6 is for another code and must
            // not leak into code 5's list. Code 7 repeats key 1.
            db.Execute("INSERT INTO KOD VALUES (5, 2, 'Tarla'), (5, 1, 'Bağ'), (6, 1, 'Başka'), (7, 1, 'Bir'), (7, 1, 'Çift')");

            Assert.Equal(new[] { 0, 1, 2 }, lists.CreateComboDictionary(5).Keys);
            // The blank entry at key 0 comes first, then key 1 before key 2, though they were
            // inserted the other way round.
            Assert.Equal(new[] { "", "Bağ", "Tarla" }, lists.CreateComboDictionary(5).Values);
            Assert.Equal(new[] { 0 }, lists.CreateComboDictionary(8).Keys);
            // A code with no rows gives only the blank entry, while a repeated key gives an empty
            // dictionary rather than an exception.
            Assert.Empty(lists.CreateComboDictionary(7));
        }
    }
}
