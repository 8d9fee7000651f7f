/*
 * Converts DataTable query results into typed lists of the program's record objects, reading each
 * column by name and passing every value through one shared DBConvert instance. Most list methods
 * turn one row into one object, in table order. The parcel methods instead merge consecutive rows
 * that share a parcel key into one Parsel that carries its owners and expropriated areas, so they
 * depend on rows of the same parcel being adjacent. The private readers are layered: ParselOku,
 * KodluParselOku and DegerlemeOku each call the previous one and then add columns, as MalikOku
 * does on top of KisiOku. Each reader fills the object it is given and returns that same object.
 */
using static Kamu.Object;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Diagnostics;

namespace KamuDatabase
{
    /// <summary>
    /// The debugger shows the result of GetDebuggerDisplay for instances, and nq drops the quotes
    /// around that string.
    /// </summary>
    [DebuggerDisplay("{GetDebuggerDisplay(),nq}")]
    internal class ObjectHelper
    {
        /// <summary>
        /// Every column value read in this class goes through this one converter, so how nulls and
        /// type mismatches come out is decided there and not here.
        /// </summary>
        private readonly DBConvert Kamu = new DBConvert();

        /// <summary>
        /// Reads each DataRow directly instead of through a DbDataReader as the other methods do,
        /// and makes one Proje per row, in table order. An empty table gives an empty list, and a
        /// missing column name makes the row indexer throw.
        /// </summary>
        internal List<Proje> ProjeList(DataTable _DataTable)
        {
            List<Proje> MyList = new List<Proje>();
            foreach (DataRow MyRow in _DataTable.Rows)
            {
                // The HARITA column feeds Workspace, so the column name and the property name do
                // not match.
                Proje MyProje = new Proje
                {
                    ID = Kamu.ToLong(MyRow["ID"]),
                    BelgeGlobalID = Kamu.ToGlobalIDString(MyRow["BELGE_GLOBALID"]),
                    GlobalID = Kamu.ToGlobalIDString(MyRow["GLOBALID"]),
                    Ad = Kamu.ToString(MyRow["AD"]),
                    Kod = Kamu.ToString(MyRow["KOD"]),
                    Workspace = Kamu.ToString(MyRow["HARITA"]),
                    Tur = Kamu.ToInteger(MyRow["TUR"]),
                    Aciklama = Kamu.ToString(MyRow["ACIKLAMA"])
                };
                MyList.Add(MyProje);
            }
            return MyList;
        }

        /// <summary>
        /// Builds parcels from two result sets: owner rows (one per owner, with valuation columns)
        /// and expropriated-area rows. Both tables must be sorted so rows of the same parcel are
        /// adjacent, because grouping only compares each row's PARSEL.GLOBALID with the previous
        /// one; a parcel whose owner rows are split apart becomes two entries, and one whose area
        /// rows are split apart keeps only its last group of areas.
        /// </summary>
        internal List<Parsel> TamParselList(DataTable _ParselMalikDataTable, DataTable _KamuAlanDataTable)
        {
            List<Parsel> MyList = new List<Parsel>();
            // These three start as fresh objects because the first row always opens a group;
            // MyParsel and MalikList describe the group being built, and MyKisi is the owner
            // object for the row being read.
            Parsel MyParsel = new Parsel();
            Kisi MyKisi = new Kisi();
            List<Kisi> MalikList = new List<Kisi>();
            // Holds the key of the group being built; each row's converted PARSEL.GLOBALID is
            // compared with it to decide whether the row continues that group.
            string ParselGlobalID = string.Empty;
            using (DbDataReader reader = _ParselMalikDataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    // Example: keys A, A, B give parcel A with two owners and parcel B with one. A
                    // and B each take their parcel data from their first row.
                    if (ParselGlobalID == Kamu.ToGlobalIDString(reader["PARSEL.GLOBALID"]))
                    {
                        // MalikOku fills the current MyKisi in place, and the new Kisi made after
                        // Add keeps each list entry a separate object; without that reset, every
                        // owner in the group would be the same instance, holding the last row's
                        // values.
                        MyKisi = MalikOku(MyKisi, reader);
                        MalikList.Add(MyKisi);
                        MyKisi = new Kisi();
                    }
                    else
                    {
                        // Every earlier pass through either branch added one owner, so this is
                        // false only on the first row; after that, each key change first closes
                        // the finished parcel and then starts fresh objects for the new one.
                        if (MalikList.Count > 0)
                        {
                            MyParsel.Malikler = MalikList;
                            MyList.Add(MyParsel);
                            MalikList = new List<Kisi>();
                            MyKisi = new Kisi();
                            MyParsel = new Parsel();
                        }
                        // Parcel, coded and valuation columns are read only from a group's first
                        // row, so later rows of the same parcel add owners and any differing
                        // parcel values in them are ignored.
                        MyParsel = DegerlemeOku(MyParsel, reader);
                        MyKisi = MalikOku(MyKisi, reader);
                        MalikList.Add(MyKisi);
                        MyKisi = new Kisi();
                        // The key comes from the parcel just read, which ParselOku took from the
                        // same PARSEL.GLOBALID column with the same conversion, so the next row's
                        // comparison matches rows of this parcel.
                        ParselGlobalID = MyParsel.GlobalID;
                    }
                }
            }
            // After the owner loop the last parcel gets its owners and is added too, so every
            // parcel of the owner table is in MyList before the area pass.
            MyParsel.Malikler = MalikList;
            // An empty owner table leaves MyList empty, so every area group in the second pass
            // then goes to a detached Parsel.
            if (MalikList.Count > 0)
            {
                MyList.Add(MyParsel);
            }

            // The area pass repeats the grouping with its own list and a reset key. MyParsel still
            // points at the last owner-pass parcel until the first key change replaces it.
            Kamulastirma MyKamulastirma = new Kamulastirma();
            List<Kamulastirma> KamuList = new List<Kamulastirma>();
            ParselGlobalID = string.Empty;
            using (DbDataReader reader = _KamuAlanDataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    if (ParselGlobalID == Kamu.ToGlobalIDString(reader["PARSEL.GLOBALID"]))
                    {
                        // An area row with the same key as the previous one joins the current
                        // group, and the fresh Kamulastirma after Add keeps the entries distinct.
                        MyKamulastirma = KamulastirmaOku(MyKamulastirma, reader);
                        KamuList.Add(MyKamulastirma);
                        MyKamulastirma = new Kamulastirma();
                    }
                    else
                    {
                        // The key is set before Find runs, and Find calls the lambda at once, so
                        // the lambda sees the new key.
                        ParselGlobalID = Kamu.ToGlobalIDString(reader["PARSEL.GLOBALID"]);
                        // A key change closes the collected group on its parcel. On the first
                        // area row KamuList is empty, so nothing is closed.
                        if (KamuList.Count > 0)
                        {
                            MyParsel.Kamulastirilan = KamuList;
                            KamuList = new List<Kamulastirma>();
                            MyKamulastirma = new Kamulastirma();
                        }
                        // Each group's areas go to the parcel of the owner pass with the same key.
                        // A key that the owner table lacks has no parcel data, and is not listed.
                        MyParsel = MyList.Find(p => p.GlobalID == ParselGlobalID) ?? new Parsel();
                        // The row that opens a group is also one of its areas, so it is read and
                        // added like the rows that follow.
                        MyKamulastirma = KamulastirmaOku(MyKamulastirma, reader);
                        KamuList.Add(MyKamulastirma);
                        MyKamulastirma = new Kamulastirma();
                    }
                }
            }
            // The final group is attached here, because the loop closes a group only when the next
            // key differs.
            MyParsel.Kamulastirilan = KamuList;
            // Parcels whose key appears in no area row get no area list from this method; an empty
            // area table still assigns the empty KamuList to whatever MyParsel holds after the
            // owner pass.
            return MyList;
        }

        /// <summary>
        /// Builds parcels from area rows grouped by PARSEL.GLOBALID, then looks up each parcel's
        /// owners in a second table by its GlobalID. Like TamParselList, it needs rows of one
        /// parcel to be adjacent: keys A, A, B, A give three parcels, two of them for A.
        /// </summary>
        internal List<Parsel> ParselList(DataTable KamuDataTable, DataTable MalikDataTable)
        {
            Parsel MyParsel = new Parsel();
            Kamulastirma MyKamulastirma = new Kamulastirma();

            List<Parsel> MyList = new List<Parsel>();
            List<Kamulastirma> KamuList = new List<Kamulastirma>();
            // Left unassigned because each closing step fills it from KisiList just before it is
            // used.
            List<Kisi> MalikList;

            string ParselGlobalID = string.Empty;
            using (DbDataReader reader = KamuDataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    // The previous key is held in ParselGlobalID; a match means the row is one
                    // more area of the parcel being built.
                    if (ParselGlobalID == Kamu.ToGlobalIDString(reader["PARSEL.GLOBALID"]))
                    {
                        MyKamulastirma = KamulastirmaOku(MyKamulastirma, reader);
                        KamuList.Add(MyKamulastirma);
                        MyKamulastirma = new Kamulastirma();
                    }
                    else
                    {
                        // This is false only on the first row, since every earlier row added one
                        // area; afterwards, each new key first completes and lists the previous
                        // parcel.
                        if (KamuList.Count > 0)
                        {
                            MyParsel.Kamulastirilan = KamuList;

                            // KisiList scans the whole owner table for each parcel, so the cost
                            // grows with parcel count times owner rows. The owner table is matched
                            // on PARSEL_GLOBALID, a different column name from the PARSEL.GLOBALID
                            // used here.
                            MalikList = KisiList(MyParsel.GlobalID, MalikDataTable);
                            MyParsel.Malikler = MalikList;
                            MyList.Add(MyParsel);
                            KamuList = new List<Kamulastirma>();
                            MyKamulastirma = new Kamulastirma();
                            MyParsel = new Parsel();
                        }
                        // Parcel and coded columns come only from a group's first row, and no
                        // valuation columns are read. KodluParselOku fills the fresh Parsel in
                        // place.
                        MyParsel = KodluParselOku(MyParsel, reader);
                        MyKamulastirma = KamulastirmaOku(MyKamulastirma, reader);
                        KamuList.Add(MyKamulastirma);
                        MyKamulastirma = new Kamulastirma();
                        // The key is taken from the parcel just read, which used the same column
                        // and conversion as the comparison above.
                        ParselGlobalID = MyParsel.GlobalID;
                    }
                }
            }

            // The loop adds a parcel only when a new key appears, so the last group, if any, is
            // completed here.
            if (KamuList.Count > 0)
            {
                MyParsel.Kamulastirilan = KamuList;
                MalikList = KisiList(MyParsel.GlobalID, MalikDataTable);
                MyParsel.Malikler = MalikList;
                MyList.Add(MyParsel);
            }
            // An empty area table gives an empty list, and the owner table is then never read.
            return MyList;
        }

        /// <summary>
        /// Returns one Parsel for each row; an empty table gives an empty list.
        /// </summary>
        internal List<Parsel> ParselList(DataTable _DataTable)
        {
            List<Parsel> MyList = new List<Parsel>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    // Only the base columns read by ParselOku are needed here, so no coded,
                    // valuation, owner or area data is filled.
                    MyList.Add(ParselOku(new Parsel(), reader));
                }
            }
            return MyList;
        }

        /// <summary>
        /// Makes one Kisi per row from ID, GLOBALID and the personal columns read by KisiOku,
        /// without share columns. An empty table gives an empty list.
        /// </summary>
        internal List<Kisi> KisiList(DataTable _DataTable)
        {
            List<Kisi> MyList = new List<Kisi>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    Kisi MyKisi = new Kisi
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"])
                    };
                    // KisiOku fills MyKisi in place, so its return value is not needed here.
                    KisiOku(MyKisi, reader);
                    MyList.Add(MyKisi);
                }
            }
            return MyList;
        }

        /// <summary>
        /// Returns the owners whose PARSEL_GLOBALID matches the given key, in table order, scanning
        /// every row on each call. A key with no match gives an empty list.
        /// </summary>
        internal List<Kisi> KisiList(string ParselGlobalID, DataTable _DataTable)
        {
            List<Kisi> MyList = new List<Kisi>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    if (ParselGlobalID == Kamu.ToGlobalIDString(reader["PARSEL_GLOBALID"]))
                    {
                        Kisi MyKisi = new Kisi
                        {
                            ID = Kamu.ToLong(reader["ID"]),
                            GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"])
                        };
                        // MalikOku adds share columns on top of the personal ones, and ID and
                        // GLOBALID are set above because MalikOku reads neither.
                        MalikOku(MyKisi, reader);
                        MyList.Add(MyKisi);
                    }
                }
            }
            return MyList;
        }

        /// <summary>
        /// Makes one Kisi per row with IsVaris set, filling only ID, a GlobalID taken from
        /// VARIS_GLOBALID, and the name and status columns. Other personal fields are left as a new
        /// Kisi has them.
        /// </summary>
        internal List<Kisi> VarisList(DataTable _DataTable)
        {
            List<Kisi> MyList = new List<Kisi>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    Kisi MyKisi = new Kisi
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["VARIS_GLOBALID"]),
                        Adi = Kamu.ToString(reader["ADI"]),
                        Soyadi = Kamu.ToString(reader["SOYADI"]),
                        Durumu = Kamu.ToString(reader["DURUMU"]),
                        IsVaris = true
                    };
                    MyList.Add(MyKisi);
                }
            }
            return MyList;
        }

        /// <summary>
        /// Reads unqualified GLOBALID and sets no ParselGlobalID, unlike KamulastirmaOku, which
        /// reads KAMULASTIRMA.GLOBALID and PARSEL_GLOBALID from joined rows; the two take different
        /// column names.
        /// </summary>
        internal List<Kamulastirma> KamulastirmaList(DataTable _DataTable)
        {
            List<Kamulastirma> MyList = new List<Kamulastirma>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    Kamulastirma MyKamulastirma = new Kamulastirma
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"]),
                        Alan = Kamu.ToDouble(reader["ALAN"]),
                        Bedel = Kamu.ToDouble(reader["BEDEL"]),
                        Amaci = Kamu.ToInteger(reader["AMACI"]),
                        Turu = Kamu.ToInteger(reader["TURU"]),
                        Asamasi = Kamu.ToInteger(reader["ASAMASI"]),
                    };
                    MyList.Add(MyKamulastirma);
                }
            }
            return MyList;
        }

        /// <summary>
        /// One Mustemilat per row, linked to its parcel, owner, payment and document by key
        /// columns. Malik is a flag, while Pay and Payda are read as separate doubles and are not
        /// combined here.
        /// </summary>
        internal List<Mustemilat> MustemilatList(DataTable _DataTable)
        {
            List<Mustemilat> MyList = new List<Mustemilat>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    Mustemilat MyMustemilat = new Mustemilat
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"]),
                        ParselGlobalID = Kamu.ToGlobalIDString(reader["PARSEL_GLOBALID"]),
                        SahipGlobalID = Kamu.ToGlobalIDString(reader["KISI_GLOBALID"]),
                        OdemeGlobalID = Kamu.ToGlobalIDString(reader["ODEME_GLOBALID"]),
                        BelgeGlobalID = Kamu.ToGlobalIDString(reader["BELGE_GLOBALID"]),
                        Tanim = Kamu.ToString(reader["TANIM"]),
                        Adet = Kamu.ToDouble(reader["ADET"]),
                        BirimFiyat = Kamu.ToDouble(reader["BIRIM_FIYAT"]),
                        Malik = Kamu.ToBoolean(reader["MALIK"]),
                        Pay = Kamu.ToDouble(reader["PAY"]),
                        Payda = Kamu.ToDouble(reader["PAYDA"])
                    };
                    MyList.Add(MyMustemilat);
                }
            }
            return MyList;
        }

        /// <summary>
        /// Follows the same column layout as MustemilatList, except that ALAN is read in place of
        /// ADET.
        /// </summary>
        internal List<Mevsimlik> MevsimlikList(DataTable _DataTable)
        {
            List<Mevsimlik> MyList = new List<Mevsimlik>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    Mevsimlik MyMevsimlik = new Mevsimlik
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"]),
                        ParselGlobalID = Kamu.ToGlobalIDString(reader["PARSEL_GLOBALID"]),
                        SahipGlobalID = Kamu.ToGlobalIDString(reader["KISI_GLOBALID"]),
                        OdemeGlobalID = Kamu.ToGlobalIDString(reader["ODEME_GLOBALID"]),
                        BelgeGlobalID = Kamu.ToGlobalIDString(reader["BELGE_GLOBALID"]),
                        Tanim = Kamu.ToString(reader["TANIM"]),
                        Alan = Kamu.ToDouble(reader["ALAN"]),
                        BirimFiyat = Kamu.ToDouble(reader["BIRIM_FIYAT"]),
                        Malik = Kamu.ToBoolean(reader["MALIK"]),
                        Pay = Kamu.ToDouble(reader["PAY"]),
                        Payda = Kamu.ToDouble(reader["PAYDA"])
                    };
                    MyList.Add(MyMevsimlik);
                }
            }
            return MyList;
        }

        /// <summary>
        /// One DavaAcele per row. The remarks field is filled from ACIKLAMA, and BlokeOluru from
        /// BLOKE_OLUR_NO.
        /// </summary>
        internal List<DavaAcele> DavaAceleList(DataTable _DataTable)
        {
            List<DavaAcele> MyList = new List<DavaAcele>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    DavaAcele MyDava = new DavaAcele
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"]),
                        ParselGlobalID = Kamu.ToGlobalIDString(reader["PARSEL_GLOBALID"]),
                        BelgeGlobalID = Kamu.ToGlobalIDString(reader["BELGE_GLOBALID"]),
                        Mahkeme = Kamu.ToString(reader["MAHKEME"]),
                        EsasNo = Kamu.ToString(reader["ESAS_NO"]),
                        KararNo = Kamu.ToString(reader["KARAR_NO"]),
                        KararTarihi = Kamu.ToDate(reader["KARAR_TARIHI"]),
                        DavaAcilanHissePay = Kamu.ToDouble(reader["DAVA_ACILAN_HISSE_PAY"]),
                        DavaAcilanHissePayda = Kamu.ToDouble(reader["DAVA_ACILAN_HISSE_PAYDA"]),
                        ToplamKamulastirmaBedeli = Kamu.ToDouble(reader["TOPLAM_KAMULASTIRMA_BEDELI"]),
                        DavaTarihi = Kamu.ToDate(reader["DAVA_TARIHI"]),
                        KesifTarihi = Kamu.ToDate(reader["KESIF_TARIHI"]),
                        BlokeOluru = Kamu.ToString(reader["BLOKE_OLUR_NO"]),
                        BlokeTarihi = Kamu.ToDate(reader["BLOKE_TARIHI"]),
                        OlurTarihi = Kamu.ToDate(reader["OLUR_TARIHI"]),
                        Avukat = Kamu.ToString(reader["AVUKAT"]),
                        Dusunceler = Kamu.ToString(reader["ACIKLAMA"])
                    };
                    MyList.Add(MyDava);
                }
            }
            return MyList;
        }

        /// <summary>
        /// Like DavaAceleList, but with numbered inspection and hearing dates: two inspections and
        /// three hearings, each from its own column.
        /// </summary>
        internal List<DavaTescil> DavaTescilList(DataTable _DataTable)
        {
            List<DavaTescil> MyList = new List<DavaTescil>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    DavaTescil MyDava = new DavaTescil
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"]),
                        ParselGlobalID = Kamu.ToGlobalIDString(reader["PARSEL_GLOBALID"]),
                        BelgeGlobalID = Kamu.ToGlobalIDString(reader["BELGE_GLOBALID"]),
                        Mahkeme = Kamu.ToString(reader["MAHKEME"]),
                        EsasNo = Kamu.ToString(reader["ESAS_NO"]),
                        KararNo = Kamu.ToString(reader["KARAR_NO"]),
                        KararTarihi = Kamu.ToDate(reader["KARAR_TARIHI"]),
                        DavaAcilanHissePay = Kamu.ToDouble(reader["DAVA_ACILAN_HISSE_PAY"]),
                        DavaAcilanHissePayda = Kamu.ToDouble(reader["DAVA_ACILAN_HISSE_PAYDA"]),
                        ToplamKamulastirmaBedeli = Kamu.ToDouble(reader["TOPLAM_KAMULASTIRMA_BEDELI"]),
                        DavaTarihi = Kamu.ToDate(reader["DAVA_TARIHI"]),
                        KesifTarihi1 = Kamu.ToDate(reader["BIRINCI_KESIF_TARIHI"]),
                        DurusmaTarihi1 = Kamu.ToDate(reader["BIRINCI_DURUSMA_TARIHI"]),
                        KesifTarihi2 = Kamu.ToDate(reader["IKINCI_KESIF_TARIHI"]),
                        DurusmaTarihi2 = Kamu.ToDate(reader["IKINCI_DURUSMA_TARIHI"]),
                        DurusmaTarihi3 = Kamu.ToDate(reader["UCUNCU_DURUSMA_TARIHI"]),
                        BlokeOluru = Kamu.ToString(reader["BLOKE_OLUR_NO"]),
                        OlurTarihi = Kamu.ToDate(reader["OLUR_TARIHI"]),
                        BlokeTarihi = Kamu.ToDate(reader["BLOKE_TARIHI"]),
                        Avukat = Kamu.ToString(reader["AVUKAT"]),
                        Dusunceler = Kamu.ToString(reader["ACIKLAMA"])
                    };
                    MyList.Add(MyDava);
                }
            }
            return MyList;
        }
        /// <summary>
        /// Unlike the two case readers above, this one keeps inspections, hearings and the
        /// defendant as key columns rather than dates, and reads its type from TUR.
        /// </summary>
        internal List<Dava> DavaList(DataTable _DataTable)
        {
            List<Dava> MyList = new List<Dava>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    Dava MyDava = new Dava
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"]),
                        ParselGlobalID = Kamu.ToGlobalIDString(reader["PARSEL_GLOBALID"]),
                        BelgeGlobalID = Kamu.ToGlobalIDString(reader["BELGE_GLOBALID"]),
                        KesifGlobalID = Kamu.ToGlobalIDString(reader["KESIF_GLOBALID"]),
                        DurusmaGlobalID = Kamu.ToGlobalIDString(reader["DURUSMA_GLOBALID"]),
                        DavaliGlobalID = Kamu.ToGlobalIDString(reader["DAVALI_GLOBALID"]),
                        Mahkeme = Kamu.ToString(reader["MAHKEME"]),
                        EsasNo = Kamu.ToString(reader["ESAS_NO"]),
                        KararNo = Kamu.ToString(reader["KARAR_NO"]),
                        KararTarihi = Kamu.ToDate(reader["KARAR_TARIHI"]),
                        ToplamBedel = Kamu.ToDouble(reader["TOPLAM_BEDEL"]),
                        DavaTarihi = Kamu.ToDate(reader["DAVA_TARIHI"]),
                        OlurNo = Kamu.ToString(reader["OLUR_NO"]),
                        OlurTarihi = Kamu.ToDate(reader["OLUR_TARIHI"]),
                        BlokeTarihi = Kamu.ToDate(reader["BLOKE_TARIHI"]),
                        Avukat = Kamu.ToString(reader["AVUKAT"]),
                        Turu = Kamu.ToInteger(reader["TUR"]),
                        Dusunceler = Kamu.ToString(reader["ACIKLAMA"])
                    };
                    MyList.Add(MyDava);
                }
            }
            return MyList;
        }

        /// <summary>
        /// Each Kesif is tied to its case through DAVA_GLOBALID, and DurusmaList below follows the
        /// same layout for hearings.
        /// </summary>
        internal List<Kesif> KesifList(DataTable _DataTable)
        {
            List<Kesif> MyList = new List<Kesif>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    Kesif MyKesif = new Kesif
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"]),
                        DavaGlobalID = Kamu.ToGlobalIDString(reader["DAVA_GLOBALID"]),
                        KesifNo = Kamu.ToString(reader["KESIF_NO"]),
                        KesifTarihi = Kamu.ToDate(reader["KESIF_TARIHI"]),
                        KesifBedeli = Kamu.ToDouble(reader["KESIF_BEDELI"]),
                        Dusunceler = Kamu.ToString(reader["ACIKLAMA"])
                    };
                    MyList.Add(MyKesif);
                }
            }
            return MyList;
        }

        internal List<Durusma> DurusmaList(DataTable _DataTable)
        {
            List<Durusma> MyList = new List<Durusma>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    Durusma MyDurusma = new Durusma
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"]),
                        DavaGlobalID = Kamu.ToGlobalIDString(reader["DAVA_GLOBALID"]),
                        DurusmaNo = Kamu.ToString(reader["DURUSMA_NO"]),
                        DurusmaTarihi = Kamu.ToDate(reader["DURUSMA_TARIHI"]),
                        MahkemeBedeli = Kamu.ToDouble(reader["MAHKEME_BEDELI"]),
                        Dusunceler = Kamu.ToString(reader["ACIKLAMA"])
                    };
                    MyList.Add(MyDurusma);
                }
            }
            return MyList;
        }

        /// <summary>
        /// Most payment columns carry an ODEME_ prefix, and the account fields come from HESAP_NO
        /// and IBAN_NO. Durumu is read as a flag.
        /// </summary>
        internal List<Odeme> OdemeList(DataTable _DataTable)
        {
            List<Odeme> MyList = new List<Odeme>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    Odeme MyOdeme = new Odeme
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"]),
                        ParselGlobalID = Kamu.ToGlobalIDString(reader["PARSEL_GLOBALID"]),
                        KisiGlobalID = Kamu.ToGlobalIDString(reader["KISI_GLOBALID"]),
                        OnayGlobalID = Kamu.ToGlobalIDString(reader["ONAY_GLOBALID"]),
                        BelgeGlobalID = Kamu.ToGlobalIDString(reader["BELGE_GLOBALID"]),
                        Tutar = Kamu.ToDouble(reader["ODEME_TUTAR"]),
                        Tarih = Kamu.ToDate(reader["ODEME_TARIH"]),
                        Sekli = Kamu.ToInteger(reader["ODEME_SEKLI"]),
                        Tipi = Kamu.ToInteger(reader["ODEME_TIP"]),
                        Durumu = Kamu.ToBoolean(reader["ODEME_DURUM"]),
                        BankaSube = Kamu.ToString(reader["BANKA_SUBE"]),
                        BankaHesapNo = Kamu.ToString(reader["HESAP_NO"]),
                        BankaIBAN = Kamu.ToString(reader["IBAN_NO"]),
                        Kaynak = Kamu.ToString(reader["KAYNAK"]),
                        Aciklama = Kamu.ToString(reader["ACIKLAMA"])
                    };
                    MyList.Add(MyOdeme);
                }
            }
            return MyList;
        }

        /// <summary>
        /// One Belge per row, holding both its own GLOBALID and a BELGE_GLOBALID key column.
        /// </summary>
        internal List<Belge> BelgeList(DataTable _DataTable)
        {
            List<Belge> MyList = new List<Belge>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                while (reader.Read())
                {
                    Belge MyBelge = new Belge()
                    {
                        ID = Kamu.ToLong(reader["ID"]),
                        GlobalID = Kamu.ToGlobalIDString(reader["GLOBALID"]),
                        BelgeGlobalID = Kamu.ToGlobalIDString(reader["BELGE_GLOBALID"]),
                        Ad = Kamu.ToString(reader["AD"]),
                        Yol = Kamu.ToString(reader["YOL"]),
                        Tur = Kamu.ToInteger(reader["TUR"]),
                        Aciklama = Kamu.ToString(reader["ACIKLAMA"])
                    };
                    MyList.Add(MyBelge);
                }
            }
            return MyList;
        }
        /// <summary>
        /// Maps KOD_ID to KOD_TURU and puts a blank entry under key 0 before any row.
        /// Dictionary.Add throws on a repeated key, so a row whose KOD_ID converts to 0, or two
        /// rows with the same KOD_ID, make the call fail.
        /// </summary>
        internal Dictionary<int, String> ComboDictionary(DataTable _DataTable)
        {
            Dictionary<int, String> dictionary = new Dictionary<int, String>();
            using (DbDataReader reader = _DataTable.CreateDataReader())
            {
                dictionary.Add(0, string.Empty);
                while (reader.Read())
                {
                    dictionary.Add(Kamu.ToInteger(reader["KOD_ID"]), Kamu.ToString(reader["KOD_TURU"]));
                }
            }
            return dictionary;
        }

        /// <summary>
        /// Base parcel reader used by every parcel path. The input must carry both table-qualified
        /// names such as PARSEL.ID and PARSEL.KOD and unqualified ones such as IL and ADA, exactly
        /// as written here.
        /// </summary>
        private Parsel ParselOku(Parsel MyParsel, DbDataReader MyRow)
        {
            MyParsel.ID = Kamu.ToLong(MyRow["PARSEL.ID"]);
            MyParsel.GlobalID = Kamu.ToGlobalIDString(MyRow["PARSEL.GLOBALID"]);
            MyParsel.Kod = Kamu.ToString(MyRow["PARSEL.KOD"]);
            MyParsel.ProjeGlobalID = Kamu.ToGlobalIDString(MyRow["PROJE_GLOBALID"]);
            MyParsel.BelgeGlobalID = Kamu.ToGlobalIDString(MyRow["PARSEL.BELGE_GLOBALID"]);
            MyParsel.ZeminID = Kamu.ToInteger(MyRow["ZEMIN_ID"]);
            MyParsel.Il = Kamu.ToString(MyRow["IL"]);
            MyParsel.Ilce = Kamu.ToString(MyRow["ILCE"]);
            MyParsel.Mahalle = Kamu.ToString(MyRow["MAHALLE"]);
            MyParsel.AdaNo = Kamu.ToString(MyRow["ADA"]);
            MyParsel.ParselNo = Kamu.ToString(MyRow["PARSEL"]);
            MyParsel.PaftaNo = Kamu.ToString(MyRow["PAFTA"]);
            MyParsel.Cinsi = Kamu.ToString(MyRow["CINSI"]);
            MyParsel.Mevki = Kamu.ToString(MyRow["MEVKI"]);
            MyParsel.Cilt = Kamu.ToString(MyRow["CILT"]);
            MyParsel.Sayfa = Kamu.ToString(MyRow["SAYFA"]);
            MyParsel.TapuAlani = Kamu.ToDouble(MyRow["TAPU_ALANI"]);
            return MyParsel;
        }

        /// <summary>
        /// ParselOku runs first, so a row read here must also carry all of the base columns; the
        /// coded statuses are then added as integers and flags.
        /// </summary>
        private Parsel KodluParselOku(Parsel MyParsel, DbDataReader MyRow)
        {
            ParselOku(MyParsel, MyRow);
            MyParsel.BolgeID = Kamu.ToInteger(MyRow["BOLGE_ID"]);
            MyParsel.KadastralDurum = Kamu.ToInteger(MyRow["KADASTRAL_DURUM"]);
            MyParsel.MalikTipi = Kamu.ToInteger(MyRow["MALIK_TIPI"]);
            MyParsel.IstimlakTuru = Kamu.ToInteger(MyRow["ISTIMLAK_TURU"]);
            MyParsel.IstimlakSerhi = Kamu.ToInteger(MyRow["ISTIMLAK_SERHI"]);
            MyParsel.DavaDurumu10 = Kamu.ToBoolean(MyRow["DAVA10_DURUMU"]);
            MyParsel.DavaDurumu27 = Kamu.ToBoolean(MyRow["DAVA27_DURUMU"]);
            MyParsel.IstimlakDisi = Kamu.ToBoolean(MyRow["ISTIMLAK_DISI"]);
            MyParsel.DevirDurumu = Kamu.ToBoolean(MyRow["DEVIR_DURUMU"]);
            MyParsel.EdinimDurumu = Kamu.ToInteger(MyRow["EDINIM_DURUMU"]);
            MyParsel.OdemeDurumu = Kamu.ToBoolean(MyRow["ODEME_DURUMU"]);
            return MyParsel;
        }

        /// <summary>
        /// Adds the share numerator and denominator, the deed date and the share remarks to the
        /// personal data from KisiOku. It sets neither ID nor GlobalID, so owners built in
        /// TamParselList carry neither.
        /// </summary>
        private Kisi MalikOku(Kisi MyKisi, DbDataReader MyRow)
        {
            KisiOku(MyKisi, MyRow);
            MyKisi.HissePay = Kamu.ToDouble(MyRow["PAY"]);
            MyKisi.HissePayda = Kamu.ToDouble(MyRow["PAYDA"]);
            MyKisi.TapuTarihi = Kamu.ToDate(MyRow["TAPU_TARIHI"]);
            MyKisi.Dusunceler = Kamu.ToString(MyRow["HISSE_ACIKLAMA"]);
            return MyKisi;
        }

        /// <summary>
        /// Top layer of the parcel readers: through KodluParselOku and ParselOku it needs base,
        /// coded and valuation columns in the same row.
        /// </summary>
        private Parsel DegerlemeOku(Parsel MyParsel, DbDataReader MyRow)
        {
            KodluParselOku(MyParsel, MyRow);
            MyParsel.DegerlemeAmaci = Kamu.ToString(MyRow["DEGERLEME_AMACI"]);
            MyParsel.AraziVasfi = Kamu.ToString(MyRow["ARAZI_VASFI"]);
            MyParsel.YayginMunavebeSistemi = Kamu.ToString(MyRow["YAYGIN_MUNAVEBE_SISTEMI"]);
            MyParsel.RaporGlobalID = Kamu.ToGlobalIDString(MyRow["RAPOR_GLOBALID"]);
            MyParsel.DegerlemeTarihi = Kamu.ToDate(MyRow["DEGERLEME_TARIHI"]);
            MyParsel.YillikOrtalamaNetGelir = Kamu.ToDouble(MyRow["YILLIK_ORTALAMA_NET_GELIR"]);
            MyParsel.KapitalizasyonOrani = Kamu.ToDouble(MyRow["KAPITALIZASYON_ORANI"]);
            MyParsel.ObjektifArtis = Kamu.ToDouble(MyRow["OBJEKTIF_ARTIS"]);
            MyParsel.ArtanKisimArtis = Kamu.ToDouble(MyRow["ART_KISIM_ARTIS"]);
            MyParsel.AnlasmaBedeli = Kamu.ToDouble(MyRow["ANLASMA_BEDELI"]);
            return MyParsel;
        }

        /// <summary>
        /// Reads ID unqualified but the area key as KAMULASTIRMA.GLOBALID, so a joined row must
        /// expose exactly these names.
        /// </summary>
        private Kamulastirma KamulastirmaOku(Kamulastirma MyKamulastirma, DbDataReader MyRow)
        {
            MyKamulastirma.ID = Kamu.ToLong(MyRow["ID"]);
            MyKamulastirma.GlobalID = Kamu.ToGlobalIDString(MyRow["KAMULASTIRMA.GLOBALID"]);
            MyKamulastirma.ParselGlobalID = Kamu.ToGlobalIDString(MyRow["PARSEL_GLOBALID"]);
            MyKamulastirma.Alan = Kamu.ToDouble(MyRow["ALAN"]);
            MyKamulastirma.Bedel = Kamu.ToDouble(MyRow["BEDEL"]);
            MyKamulastirma.Turu = Kamu.ToInteger(MyRow["TURU"]);
            MyKamulastirma.Amaci = Kamu.ToInteger(MyRow["AMACI"]);
            MyKamulastirma.Asamasi = Kamu.ToInteger(MyRow["ASAMASI"]);
            return MyKamulastirma;
        }

        /// <summary>
        /// Shared personal reader for KisiList and MalikOku. TC_KIMLIK_NO is stored as a double,
        /// and BankaSubeKodu is filled from BANKA_HESAP.
        /// </summary>
        private Kisi KisiOku(Kisi MyKisi, DbDataReader MyRow)
        {
            MyKisi.TCKimlikNo = Kamu.ToDouble(MyRow["TC_KIMLIK_NO"]);
            MyKisi.Adi = Kamu.ToString(MyRow["ADI"]);
            MyKisi.Soyadi = Kamu.ToString(MyRow["SOYADI"]);
            MyKisi.Baba = Kamu.ToString(MyRow["BABA"]);
            MyKisi.DogumTarihi = Kamu.ToDate(MyRow["DOGUM_TARIHI"]);
            MyKisi.DogumYeri = Kamu.ToString(MyRow["DOGUM_YERI"]);
            MyKisi.Cinsiyet = Kamu.ToString(MyRow["CINSIYET"]);
            MyKisi.Durumu = Kamu.ToString(MyRow["DURUMU"]);
            MyKisi.Adres = Kamu.ToString(MyRow["ADRES"]);
            MyKisi.Telefon = Kamu.ToString(MyRow["TELEFON"]);
            MyKisi.BankaSubeKodu = Kamu.ToString(MyRow["BANKA_HESAP"]);
            MyKisi.IBAN = Kamu.ToString(MyRow["IBAN"]);
            MyKisi.DavetiyeTebligDurumu = Kamu.ToInteger(MyRow["DAVETIYE_TEBLIG_DURUMU"]);
            MyKisi.DavetiyeAlinmaDurumu = Kamu.ToInteger(MyRow["DAVETIYE_ALINMA_DURUMU"]);
            MyKisi.GorusmeDurumu = Kamu.ToInteger(MyRow["GORUSME_DURUMU"]);
            MyKisi.GorusmeNo = Kamu.ToInteger(MyRow["GORUSME_NO"]);
            MyKisi.GorusmeTarihi = Kamu.ToDate(MyRow["GORUSME_TARIHI"]);
            MyKisi.AnlasmaDurumu = Kamu.ToInteger(MyRow["ANLASMA_DURUMU"]);
            MyKisi.AnlasmaTarihi = Kamu.ToDate(MyRow["ANLASMA_TARIHI"]);
            MyKisi.AnlasmaDusunceler = Kamu.ToString(MyRow["ANLASMA_DUSUNCELER"]);
            MyKisi.TescilDurumu = Kamu.ToInteger(MyRow["TESCIL_DURUMU"]);
            return MyKisi;
        }

        /// <summary>
        /// The class does not override ToString, so the debugger shows the object's default string,
        /// which is its type name.
        /// </summary>
        private string GetDebuggerDisplay()
        {
            return ToString();
        }
    }
}
