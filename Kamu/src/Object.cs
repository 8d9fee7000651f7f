/*
 * Holds the plain data records for an expropriation program as types nested inside Kamu.Object:
 * parcels and their expropriated portions, owners and heirs, lawsuits, surveys, hearings,
 * payments, documents, projects, users and access flags. Most records point to each other by
 * GlobalID strings, and nothing here checks that those strings match. Some links are direct object
 * references: Parsel to its portions, owners and details, Kisi to its heirs, Proje to its
 * statistics, and User to its group and that group's Authorization. The logic sits in Hisse's text
 * parsing, Kisi's name splitting and matching, Parsel's location equality, Parsel's area and cost
 * totals over its portion list, and Authorization's preset groups. No state is shared between
 * types, and each Parsel total method overwrites its own private field on every call.
 */
#region NAMESPACE
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel;
#endregion

namespace Kamu
{
    /// <summary>
    /// Container for the nested data-model types. Each model is a nested class, so outside code
    /// refers to them as Object.Parsel, Object.Kisi and so on.
    /// </summary>
    public class Object
    {
        /// <summary>
        /// The enclosing type is named Object, so inside namespace Kamu the bare name Object means
        /// this class and not System.Object. The lowercase keyword object still means
        /// System.Object. An instance holds no data, because every member is a nested type.
        /// </summary>
        public Object()
        {
        }

        /// <summary>
        /// A court-case record that reaches its parcel, document, site survey, hearing and
        /// defendant only through GlobalID strings. Every DateTime here is non-nullable, so an
        /// unset date reads as DateTime.MinValue and cannot be told apart from one deliberately set
        /// to that value.
        /// </summary>
        public class Dava
        {
            public string GlobalID { get; set; }
            /// <summary>
            /// Each link holds a single GlobalID, so through these fields a case points to one
            /// survey and one hearing. Kesif and Durusma also carry a DavaGlobalID, so the link can
            /// be held from either side, and nothing here keeps the two sides in step.
            /// </summary>
            public string ParselGlobalID { get; set; }
            public string BelgeGlobalID { get; set; }
            public string KesifGlobalID { get; set; }
            public string DurusmaGlobalID { get; set; }
            public string DavaliGlobalID { get; set; }
            public Int64 ID { get; set; }
            public string Mahkeme { get; set; }
            public string EsasNo { get; set; }
            public string KararNo { get; set; }
            /// <summary>
            /// The amount is a double, so sums of amounts can pick up binary rounding; for example,
            /// 0.1 + 0.2 is not exactly 0.3 as a double.
            /// </summary>
            public double ToplamBedel { get; set; }
            public DateTime KararTarihi { get; set; }
            public DateTime DavaTarihi { get; set; }
            public DateTime BlokeTarihi { get; set; }
            public string OlurNo { get; set; }
            public DateTime OlurTarihi { get; set; }
            public string Avukat { get; set; }
            public string Dusunceler { get; set; }
            /// <summary>
            /// A plain int with no enum in this file, so a new record has 0 and any int is
            /// accepted.
            /// </summary>
            public int Turu { get; set; }
        }

        /// <summary>
        /// A site-survey record tied to a lawsuit only by the DavaGlobalID string. KesifNo is text,
        /// so in string order "10" sorts before "9".
        /// </summary>
        public class Kesif
        {
            public Int64 ID { get; set; }
            public string GlobalID { get; set; }
            public string DavaGlobalID { get; set; }
            public string KesifNo { get; set; }
            public DateTime KesifTarihi { get; set; }
            /// <summary>
            /// This is the survey's own cost. Nothing here adds it into Dava.ToplamBedel or any
            /// other total.
            /// </summary>
            public double KesifBedeli { get; set; }
            public string Dusunceler { get; set; }
        }

        /// <summary>
        /// A hearing record with the same shape as Kesif, linked to a lawsuit only by the
        /// DavaGlobalID string.
        /// </summary>
        public class Durusma
        {
            public Int64 ID { get; set; }
            public string GlobalID { get; set; }
            public string DavaGlobalID { get; set; }
            public string DurusmaNo { get; set; }
            public DateTime DurusmaTarihi { get; set; }
            /// <summary>
            /// This amount stays on the hearing record, and nothing here sums it across hearings.
            /// </summary>
            public double MahkemeBedeli { get; set; }
            public string Dusunceler { get; set; }
        }

        /// <summary>
        /// A fractional ownership share held as numerator (Pay) over denominator (Payda). Both are
        /// doubles, so shares such as 1/3 keep their exact parts until someone divides them.
        /// </summary>
        public class Hisse
        {
            /// <summary>
            /// This constructor leaves Pay and Payda at 0, giving 0/0. The text constructor avoids
            /// a zero denominator unless the text itself holds one. Dividing Pay by Payda on a 0/0
            /// share gives NaN.
            /// </summary>
            public Hisse()
            {
            }

            /// <summary>
            /// The two numbers are stored as given, and the denominator is not checked. new
            /// Hisse(1, 0) divides to positive infinity, and new Hisse(2, 4) stays 2/4 rather than
            /// being reduced to 1/2.
            /// </summary>
            public Hisse(double pay, double payda)
            {
                Pay = pay;
                Payda = payda;
            }

            /// <summary>
            /// Parses a share from its text form. Any text that cannot be read falls back to 0/1,
            /// so the result is always a usable fraction.
            /// </summary>
            public Hisse(string HisseMetin)
            {
                // Null and empty text take the outer else below. Whitespace-only text is not
                // empty, so it matches none of the markers, falls through to the last inner else,
                // and also gives 0/1.
                if (!string.IsNullOrEmpty(HisseMetin))
                {
                    // The checks run in this order, so text that holds "TAM" gives 1/1 even if it
                    // also holds "VRS" or a "/".
                    if (HisseMetin.Contains("TAM"))
                    {
                        // Contains is an ordinal, case-sensitive test, so lower-case "tam" or
                        // "vrs" reaches neither of the first two branches. Text such as "tam"
                        // therefore ends as 0/1.
                        Pay = 1;
                        Payda = 1;
                    }
                    else if (HisseMetin.Contains("VRS"))
                    {
                        Pay = 0;
                        Payda = 1;
                    }
                    else if (HisseMetin.Contains("/"))
                    {
                        // Only the first two parts of the split are read, so "1/4/9" gives 1/4.
                        // Text such as "1/4" gives Pay 1 and Payda 4.
                        string[] strHisse = HisseMetin.Trim().Split('/');
                        // TryParse uses the current culture. A numerator that cannot be read
                        // becomes 0, so the share counts as nothing rather than throwing.
                        if (double.TryParse(strHisse[0], out double pay))
                        {
                            // double.TryParse allows leading and trailing white space by default,
                            // so the parts of " 1 / 4 " still parse and give Pay 1 and Payda 4.
                            Pay = pay;
                        }
                        else
                        {
                            Pay = 0;
                        }

                        // A denominator that cannot be read becomes 1, so "3/" gives 3/1. A
                        // denominator that parses as 0 is kept as 0.
                        if (double.TryParse(strHisse[1], out double payda))
                        {
                            // When the share is later divided, a stored zero denominator yields
                            // infinity for a nonzero numerator. "1/0" gives 1/0, which divides to
                            // positive infinity.
                            Payda = payda;
                        }
                        else
                        {
                            Payda = 1;
                        }
                    }
                    else
                    {
                        // Text with none of the three markers counts as no share. A bare number
                        // such as "1" gives 0/1, not 1/1, so a whole share must be written "TAM"
                        // or "1/1".
                        Pay = 0;
                        Payda = 1;
                    }
                }
                else
                {
                    Pay = 0;
                    Payda = 1;
                }
            }

            /// <summary>
            /// Both parts stay settable after construction, so nothing keeps Payda nonzero,
            /// non-negative or the fraction in lowest terms.
            /// </summary>
            public double Pay { get; set; }
            public double Payda { get; set; }

            /// <summary>
            /// Produces "Pay/Payda" with the numbers in the current culture's format, so 0.5 over 2
            /// may appear as "0,5/2".
            /// </summary>
            public override string ToString()
            {
                // The source markers are not kept. A share parsed from "TAM" prints as "1/1", and
                // one parsed from "VRS" or from unreadable text prints as "0/1".
                return string.Format("{0}/{1}", Pay, Payda);
            }
        }

        /// <summary>
        /// A single expropriated portion of a parcel. Parsel's total methods read its Turu,
        /// Asamasi, Alan and Bedel.
        /// </summary>
        [System.Diagnostics.DebuggerDisplay("{GetDebuggerDisplay(),nq}")]
        public class Kamulastirma
        {
            #region MEMBERS

            /// <summary>
            /// Description, Category and DisplayName come from System.ComponentModel and are read
            /// by designers such as a property grid for labels and grouping. They do not change or
            /// check the stored values.
            /// </summary>
            [Description("Kamulaştırma tanımlama numarasını gösterir."), Category("Kamulaştırma"), DisplayName("Kamulaştırma Tanımlama Numarası")]
            public Int64 ID { get; set; }

            [Description("Kamulaştırma global kimlik numarasını gösterir."), Category("Kamulaştırma"), DisplayName("Kamulaştırma Global Kimlik Numarası")]
            public string GlobalID { get; set; }

            /// <summary>
            /// This string names the owning parcel. Parsel.Kamulastirilan holds the portions as
            /// objects, and nothing here checks that each portion's ParselGlobalID equals that
            /// parcel's GlobalID.
            /// </summary>
            [Description("Kamulaştırılan parselin global kimlik numarasını gösterir."), Category("Kamulaştırma"), DisplayName("Parsel Global Kimlik Numarası")]
            public string ParselGlobalID { get; set; }

            /// <summary>
            /// Area in square metres. Parsel multiplies it by Bedel to get a cost.
            /// </summary>
            [Description("Kamulaştırılan alanı metrekare cinsinden gösterir."), Category("Kamulaştırma"), DisplayName("Kamulaştırma Alanı")]
            public double Alan { get; set; }

            /// <summary>
            /// Unit price per square metre, not a total. The cost of a portion is Alan * Bedel.
            /// </summary>
            [Description("Kamulaştırılan alanının metrekare birim fiyatını gösterir."), Category("Kamulaştırma"), DisplayName("Kamulaştırma Bedeli")]
            public double Bedel { get; set; }

            /// <summary>
            /// Parsel's totals sort portions by this value: 1 counts as ownership (Mulkiyet), 2 as
            /// easement (Irtifak) and 3 as temporary easement (GeciciIrtifak). Any other value is
            /// left out of every total.
            /// </summary>
            [Description("Kamulaştırma türünü gösterir."), Category("Kamulaştırma"), DisplayName("Kamulaştırma Türü")]
            public int Turu { get; set; }

            /// <summary>
            /// No Toplam method reads this value. The totals depend only on Turu, Asamasi, Alan and
            /// Bedel.
            /// </summary>
            [Description("Kamulaştırma amacını gösterir."), Category("Kamulaştırma"), DisplayName("Kamulaştırma Amacı")]
            public int Amaci { get; set; }

            /// <summary>
            /// In Parsel's totals over more than one portion, a value of 2 subtracts the portion's
            /// area and cost instead of adding them.
            /// </summary>
            [Description("Kamulaştırma aşamasını gösterir."), Category("Kamulaştırma"), DisplayName("Kamulaştırma Aşaması")]
            public int Asamasi { get; set; }

            #endregion

            #region DebuggerDisplay
            /// <summary>
            /// Kamulastirma does not override ToString, so this returns the inherited System.Object
            /// text, the full type name. The debugger therefore shows the same label for every
            /// portion.
            /// </summary>
            private string GetDebuggerDisplay()
            {
                return ToString();
            }
            #endregion
        }

        /// <summary>
        /// One audit entry: an action name, when it happened and who did it. The User property here
        /// is a plain string, not the User class declared further down.
        /// </summary>
        public class Log
        {
            #region MEMBERS
            public Int64 ID { get; set; }
            /// <summary>
            /// The time is whatever the caller passes in. Nothing here reads the clock or fixes a
            /// time zone.
            /// </summary>
            public DateTime ActionDate { get; set; }
            public string ActionName { get; set; }
            public string User { get; set; }
            #endregion

            #region CONSTRUCTORS
            /// <summary>
            /// Leaves ID at 0, ActionDate at DateTime.MinValue, and ActionName and User as null.
            /// </summary>
            public Log()
            {
                ;
            }

            /// <summary>
            /// Sets the action, time and user. ID stays 0 until it is assigned elsewhere.
            /// </summary>
            public Log(string _ActionName, DateTime _ActionDate, string _User)
            {
                this.ActionName = _ActionName;
                this.ActionDate = _ActionDate;
                this.User = _User;
            }
            #endregion
        }

        /// <summary>
        /// A set of access flags, one read/write pair per record area plus single feature flags.
        /// BolgeID holds a region number alongside the flags.
        /// </summary>
        public class Authorization
        {
            #region MEMBERS
            /// <summary>
            /// Each flag starts false, so an Authorization built by the parameterless constructor
            /// grants nothing until flags are set.
            /// </summary>
            public bool ParselRead { get; set; }
            public bool ParselWrite { get; set; }

            public bool KisiRead { get; set; }
            public bool KisiWrite { get; set; }

            public bool DavaRead { get; set; }
            public bool DavaWrite { get; set; }

            public bool MustemilatRead { get; set; }
            public bool MustemilatWrite { get; set; }

            public bool MevsimlikRead { get; set; }
            public bool MevsimlikWrite { get; set; }

            public bool ProjeRead { get; set; }
            public bool ProjeWrite { get; set; }

            public bool KamuRead { get; set; }
            public bool KamuWrite { get; set; }

            public bool OdemeRead { get; set; }

            public bool OdemeWrite { get; set; }

            public bool MalikSurecRead { get; set; }
            public bool MalikSurecWrite { get; set; }

            public bool ParselSurecRead { get; set; }
            public bool ParselSurecWrite { get; set; }

            public bool CanImport { get; set; }
            public bool CanExport { get; set; }

            public bool BasitAnaliz { get; set; }
            public bool GelismisAnaliz { get; set; }

            public bool OdemeEmri { get; set; }

            /// <summary>
            /// This is an Int64, while Parsel.BolgeID is an int. Comparing them widens the int, so
            /// equal numbers still match.
            /// </summary>
            public Int64 BolgeID { get; set; }

            public bool TakpasSorgu { get; set; }

            public bool LogView { get; set; }

            public bool ManageUsers { get; set; }

            /// <summary>
            /// Fills the flags from one of the three preset groups. BolgeID is never set here and
            /// stays 0. An enum value outside the three cases matches no branch, so every flag
            /// keeps its default of false.
            /// </summary>
            public Authorization(UserGroup _UserGroup)
            {
                // Inside this class the name UserGroup resolves to the nested enum before the
                // outer UserGroup class, so this constructor takes the enum. The None case writes
                // false to flags that are already false by default.
                switch (_UserGroup)
                {
                    case UserGroup.None:
                        ParselRead = false; ParselWrite = false;
                        KisiRead = false; KisiWrite = false;
                        DavaRead = false; DavaWrite = false;
                        MustemilatRead = false; MustemilatWrite = false;
                        MevsimlikRead = false; MevsimlikWrite = false;
                        ProjeRead = false; ProjeWrite = false;
                        KamuRead = false; KamuWrite = false;
                        OdemeRead = false; OdemeWrite = false;
                        MalikSurecRead = false; MalikSurecWrite = false;
                        ParselSurecRead = false; ParselSurecWrite = false;
                        CanImport = false; CanExport = false; 
                        BasitAnaliz = false; GelismisAnaliz = false;
                        OdemeEmri = false;
                        TakpasSorgu = false; 
                        LogView = false;
                        ManageUsers = false;
                        break;

                    // The Users preset can read everything and can export, analyse and query
                    // Takpas. It can write nothing, import nothing, issue no payment order, view
                    // no log and manage no users.
                    case UserGroup.Users:
                        ParselRead = true; ParselWrite = false;
                        KisiRead = true; KisiWrite = false;
                        DavaRead = true; DavaWrite = false;
                        MustemilatRead = true; MustemilatWrite = false;
                        MevsimlikRead = true; MevsimlikWrite = false;
                        ProjeRead = true; ProjeWrite = false;
                        KamuRead = true; KamuWrite = false;
                        OdemeRead = true; OdemeWrite = false;
                        MalikSurecRead = true; MalikSurecWrite = false;
                        ParselSurecRead = true; ParselSurecWrite = false;
                        CanImport = false; CanExport = true; 
                        BasitAnaliz = true; GelismisAnaliz = true;
                        OdemeEmri = false;
                        TakpasSorgu = true;
                        LogView = false;
                        ManageUsers = false;
                        break;

                    // The Administrators preset turns on every flag.
                    case UserGroup.Administrators:
                        ParselRead = true; ParselWrite = true;
                        KisiRead = true; KisiWrite = true;
                        DavaRead = true; DavaWrite = true;
                        MustemilatRead = true; MustemilatWrite = true;
                        MevsimlikRead = true; MevsimlikWrite = true;
                        ProjeRead = true; ProjeWrite = true;
                        KamuRead = true; KamuWrite = true;
                        OdemeRead = true; OdemeWrite = true;
                        MalikSurecRead = true; MalikSurecWrite = true;
                        ParselSurecRead = true; ParselSurecWrite = true;
                        CanImport = true; CanExport = true; 
                        BasitAnaliz = true; GelismisAnaliz = true;
                        OdemeEmri = true;
                        TakpasSorgu = true;
                        LogView = true;
                        ManageUsers = true;
                        break;
                }
            }
            #endregion

            #region CONSTRUCTORS
            /// <summary>
            /// This gives the same state as the None preset: every flag false and BolgeID 0.
            /// </summary>
            public Authorization()
            {
                ;
            }

            /// <summary>
            /// Sets every flag explicitly, including BolgeID. The argument order must match the
            /// parameter list, because neighbouring booleans would swap silently.
            /// </summary>
            public Authorization(bool parselRead, bool parselWrite, bool kisiRead, bool kisiWrite, bool davaRead, bool davaWrite,
            bool mustemilatRead, bool mustemilatWrite, bool mevsimlikRead, bool mevsimlikWrite,
            bool projeRead, bool projeWrite, bool kamuRead, bool kamuWrite,
            bool odemeRead, bool odemeWrite, bool malikSurecRead, bool malikSurecWrite,
            bool parselSurecRead, bool parselSurecWrite, bool canImport, bool canExport,
            bool basitAnaliz, bool gelismisAnaliz, bool odemeEmri, Int64 bolgeID, bool takpasSorgu, bool logView, bool manageUsers)
            {
                ParselRead = parselRead; ParselWrite = parselWrite;
                KisiRead = kisiRead; KisiWrite = kisiWrite;
                DavaRead = davaRead; DavaWrite = davaWrite;
                MustemilatRead = mustemilatRead; MustemilatWrite = mustemilatWrite;
                MevsimlikRead = mevsimlikRead; MevsimlikWrite = mevsimlikWrite;
                ProjeRead = projeRead; ProjeWrite = projeWrite;
                KamuRead = kamuRead; KamuWrite = kamuWrite;
                OdemeRead = odemeRead; OdemeWrite = odemeWrite;
                MalikSurecRead = malikSurecRead; MalikSurecWrite = malikSurecWrite;
                ParselSurecRead = parselSurecRead; ParselSurecWrite = parselSurecWrite;
                CanImport = canImport; CanExport = canExport;
                BasitAnaliz = basitAnaliz; GelismisAnaliz = gelismisAnaliz;
                OdemeEmri = odemeEmri;
                // Among the three constructors, only this one sets BolgeID. With the others it
                // must be assigned through the property afterwards.
                BolgeID = bolgeID;
                TakpasSorgu = takpasSorgu;
                LogView = logView;
                ManageUsers = manageUsers;
            }
            #endregion

            #region ENUMERATORS
            /// <summary>
            /// This enum is nested in Authorization. The UserGroup named elsewhere in this file,
            /// including the type of User.Group, is the separate class Object.UserGroup, not this
            /// enum.
            /// </summary>
            public enum UserGroup
            {
                /// <summary>
                /// The members carry no explicit values, so None is 0, Users is 1 and
                /// Administrators is 2. default(UserGroup) is therefore None.
                /// </summary>
                None, Users, Administrators
            }
            #endregion
        }

        /// <summary>
        /// A document record with a name, a Yol string and an Aciklama, all plain text that nothing
        /// here opens or checks. Several other types in this file also carry a BelgeGlobalID
        /// property of their own.
        /// </summary>
        public class Belge
        {
            #region MEMBERS
            public Int64 ID { get; set; }
            public string GlobalID { get; set; }
            public string BelgeGlobalID { get; set; }
            public string Ad { get; set; }
            public string Yol { get; set; }
            /// <summary>
            /// A new Belge has Tur 0, which names no member of Turu. Casting any int to Turu
            /// succeeds without a check, so (Turu)9 is a legal value that names nothing.
            /// </summary>
            public int Tur { get; set; }
            public string Aciklama { get; set; }

            #endregion

            #region CONSTRUCTORS
            public Belge()
            {
                ;
            }
            #endregion

            #region ENUMERATORS
            /// <summary>
            /// The number kinds of record a document can belong to, starting at 1. Belge.Tur is a
            /// plain int, so nothing ties it to these values.
            /// </summary>
            public enum Turu
            {
                Proje = 1, 
                Parsel = 2,
                Malik = 3,
                Dava = 4,
                MustemilatMevsimlik = 5,
                Odeme = 6,
                Diger = 7
            }
            #endregion
        }

        /// <summary>
        /// Record of an urgent-expropriation lawsuit. The share sued for is held as numerator and
        /// denominator fields rather than as a Hisse.
        /// </summary>
        public class DavaAcele
        {
            #region MEMBERS
            public string GlobalID { get; set; }
            public string ParselGlobalID { get; set; }
            public string BelgeGlobalID { get; set; }
            public Int64 ID { get; set; }
            public string Mahkeme { get; set; }
            public string EsasNo { get; set; }
            public string KararNo { get; set; }
            public DateTime KararTarihi { get; set; }
            /// <summary>
            /// The numerator and denominator both start at 0, so an unset share is 0/0. new
            /// Hisse(DavaAcilanHissePay, DavaAcilanHissePayda) builds the Hisse form without
            /// reducing or checking it.
            /// </summary>
            public double DavaAcilanHissePay { get; set; }
            public double DavaAcilanHissePayda { get; set; }
            /// <summary>
            /// This amount is stored on its own. Nothing here fills it from Parsel's Toplam methods
            /// or keeps the two equal.
            /// </summary>
            public double ToplamKamulastirmaBedeli { get; set; }
            public DateTime DavaTarihi { get; set; }
            public DateTime KesifTarihi { get; set; }
            public DateTime BlokeTarihi { get; set; }
            public DateTime OlurTarihi { get; set; }
            public string BlokeOluru { get; set; }
            public string Avukat { get; set; }
            public string Dusunceler { get; set; }

            #endregion

            #region CONSTRUCTORS
            /// <summary>
            /// Every DateTime field starts as DateTime.MinValue, and every number starts at 0.
            /// </summary>
            public DavaAcele()
            {
                ;
            }
            #endregion
        }

        /// <summary>
        /// Record of a registration lawsuit. It has fixed slots for two site surveys and up to
        /// three hearings plus a final hearing, instead of lists.
        /// </summary>
        public class DavaTescil
        {
            #region MEMBERS
            public string GlobalID { get; set; }
            public string ParselGlobalID { get; set; }
            public string BelgeGlobalID { get; set; }
            public Int64 ID { get; set; }
            public string Mahkeme { get; set; }
            public string EsasNo { get; set; }
            public string KararNo { get; set; }
            public DateTime KararTarihi { get; set; }
            public double DavaAcilanHissePay { get; set; }
            public double DavaAcilanHissePayda { get; set; }
            public double ToplamKamulastirmaBedeli { get; set; }
            public DateTime DavaTarihi { get; set; }
            public DateTime KesifTarihi1 { get; set; }
            public DateTime DurusmaTarihi1 { get; set; }
            public DateTime KesifTarihi2 { get; set; }
            public DateTime DurusmaTarihi2 { get; set; }
            public DateTime DurusmaTarihi3 { get; set; }
            public DateTime DurusmaTarihiSon { get; set; }
            public DateTime BlokeTarihi { get; set; }
            public DateTime OlurTarihi { get; set; }
            public string BlokeOluru { get; set; }
            public string Avukat { get; set; }
            public string Dusunceler { get; set; }

            #endregion

            #region CONSTRUCTORS
            public DavaTescil()
            {
                ;
            }
            #endregion
        }

        /// <summary>
        /// A person linked to a parcel, usually an owner. The share is kept both as
        /// HissePay/HissePayda and as a Hisse object, and nothing here keeps the two in step.
        /// </summary>
        public class Kisi
        {
            #region MEMBERS

            [Description("Kişi tanımlama numarasını gösterir."), Category("Proje"), DisplayName("Kişi Tanımlama Numarası")]
            public Int64 ID { get; set; }

            [Description("Kişinin sahip olduğu taşınmazın tanımlama numarasını gösterir."), Category("Proje"), DisplayName("Parsel Tanımlama Numarası")]
            public string ParselGlobalID { get; set; }

            /// <summary>
            /// This names a share record by string. It is separate from both the Hisse object and
            /// the HissePay/HissePayda pair.
            /// </summary>
            [Description("Kişinin sahip olduğu taşınmazdaki hisse tanımlama numarasını gösterir."), Category("Tapu Kaydı"), DisplayName("Hisse Tanımlama Numarası")]
            public string HisseGlobalID { get; set; }

            /// <summary>
            /// Held as a double. A value of 0 is read as "no identity number" by Equals.
            /// </summary>
            [Description("Gerçek kişinin TC Kimlik Numarasını gösterir."), Category("Kimlik Bilgileri"), DisplayName("TC Kimlik No")]
            public double TCKimlikNo { get; set; }

            [Description("Kişinin adını gösterir."), Category("Kimlik Bilgileri"), DisplayName("Adı")]
            public string Adi { get; set; }

            [Description("Kişinin soyadını gösterir."), Category("Kimlik Bilgileri"), DisplayName("Soyadı")]
            public string Soyadi { get; set; }

            [Description("Kişinin baba adını gösterir."), Category("Kimlik Bilgileri"), DisplayName("Baba Adı")]
            public string Baba { get; set; }

            [Description("Kişinin doğum tarihini gösterir."), Category("Kimlik Bilgileri"), DisplayName("Doğum Tarihi")]
            public DateTime DogumTarihi { get; set; }

            [Description("Kişinin doğum yerini gösterir."), Category("Kimlik Bilgileri"), DisplayName("Doğum Yeri")]
            public string DogumYeri { get; set; }

            /// <summary>
            /// HissePay and HissePayda both start at 0, so an unset share reads 0/0. The Hisse text
            /// constructor gives 0/1 for unreadable input instead.
            /// </summary>
            [Description("Malikin hisse payını gösterir."), Category("Tapu Kaydı"), DisplayName("Hisse Pay")]
            public double HissePay { get; set; }

            [Description("Malikin hisse paydasını gösterir."), Category("Tapu Kaydı"), DisplayName("Hisse Payda")]
            public double HissePayda { get; set; }

            /// <summary>
            /// This is null until assigned. None of Kisi's constructors create a Hisse.
            /// </summary>
            [Description("Malikin hissesini gösterir."), Category("Tapu Kaydı"), DisplayName("Hisse")]
            public Hisse Hisse { get; set; }

            [Description("Payın edinim tarihini gösterir."), Category("Tapu Kaydı"), DisplayName("Tapu Tarihi")]
            public DateTime TapuTarihi { get; set; }

            [Description("Malikin hissesi ile ilgili düşünceleri gösterir."), Category("Tapu Kaydı"), DisplayName("Düşünceler")]
            public string Dusunceler { get; set; }

            [Description("Kişinin adresini gösterir."), Category("İletişim Bilgileri"), DisplayName("Adres")]
            public string Adres { get; set; }

            [Description("Kişinin telefon numarasını gösterir."), Category("İletişim Bilgileri"), DisplayName("Telefon Numarası")]
            public string Telefon { get; set; }

            /// <summary>
            /// This is free text, and nothing here checks it against the two letters in its
            /// description. The same holds for Durumu below.
            /// </summary>
            [Description("Gerçek kişinin cinsiyetini gösterir. (E/K)"), Category("Kişisel Bilgiler"), DisplayName("Cinsiyet")]
            public string Cinsiyet { get; set; }

            [Description("Kişinin fiili durumunu gösterir.(Ölü/Sağ)"), Category("Kişisel Bilgiler"), DisplayName("Fiili Durumu")]
            public string Durumu { get; set; }

            /// <summary>
            /// Heirs of this person. It stays null unless a list is assigned.
            /// </summary>
            [Description("Malikin varislerini gösterir."), Category("Kişisel Bilgiler"), DisplayName("Varisler")]
            public List<Kisi> Varisler { get; set; }

            [Description("Hissenin rehin bilgilerini gösterir."), Category("Tapu Kaydı"), DisplayName("Rehin")]
            public string Rehin { get; set; }

            [Description("Hissenin rehin alacaklı bilgilerini gösterir."), Category("Tapu Kaydı"), DisplayName("Rehin Alacaklı")]
            public string RehinAlacakli { get; set; }

            [Description("Hissenin şerh beyan bilgilerini gösterir."), Category("Tapu Kaydı"), DisplayName("Şerh Beyan")]
            public string SerhBeyan { get; set; }

            [Description("Kişi, varis mi?"), Category("Kişisel Bilgiler"), DisplayName("Varis mi")]
            public bool IsVaris { get; set; }//malik varis mi?

            /// <summary>
            /// IsVaris and HasVaris are set independently of Varisler and of each other. HasVaris
            /// can be true while Varisler is null or empty.
            /// </summary>
            [Description("Kişinin mirasçıları var mı?"), Category("Kişisel Bilgiler"), DisplayName("Mirasçısı Var mı?")]
            public bool HasVaris { get; set; }//malikin varisleri var mı?

            /// <summary>
            /// The IBAN and branch code are stored as entered, with no format or length check here.
            /// </summary>
            [Description("Gerçek kişinin IBAN Numarasını gösterir."), Category("Banka"), DisplayName("IBAN")]
            public string IBAN { get; set; }

            [Description("Gerçek kişinin Banka Şube Kodunu gösterir."), Category("Banka"), DisplayName("Banka Şube Kodu")]
            public string BankaSubeKodu { get; set; }

            public string GlobalID { get; set; }

            /// <summary>
            /// These status fields are ints with no enum in this file. A new Kisi has 0 in each,
            /// the same value as any code 0.
            /// </summary>
            [Description("Malike davetiye gönderilme durumunu gösterir."), Category("Davet"), DisplayName("Davetiye Tebliğ Durumu")]
            public int DavetiyeTebligDurumu { get; set; }

            [Description("Malikin davetiye alma durumunu gösterir."), Category("Davet"), DisplayName("Davetiye Alınma Durumu")]
            public int DavetiyeAlinmaDurumu { get; set; }

            [Description("Malik ile görüşme durumunu gösterir."), Category("Görüşme"), DisplayName("Görüşme Durumu")]
            public int GorusmeDurumu { get; set; }

            /// <summary>
            /// This is a plain int that nothing here increments when GorusmeTarihi changes.
            /// </summary>
            [Description("Malik ile görüşme sayısını gösterir."), Category("Görüşme"), DisplayName("Görüşme Sayısı")]
            public int GorusmeNo { get; set; }

            [Description("Malik ile görüşme tarihini gösterir."), Category("Görüşme"), DisplayName("Görüşme Tarihi")]
            public DateTime GorusmeTarihi { get; set; }

            [Description("Malik ile anlaşma durumunu gösterir."), Category("Anlaşma"), DisplayName("Anlaşma Durumu")]
            public int AnlasmaDurumu { get; set; }

            [Description("Malik ile anlaşma tarihini gösterir."), Category("Anlaşma"), DisplayName("Anlaşma Tarihi")]
            public DateTime AnlasmaTarihi { get; set; }

            [Description("Malik ile anlaşma hakkında düşünceler."), Category("Anlaşma"), DisplayName("Anlaşma Düşünceler")]
            public string AnlasmaDusunceler { get; set; }

            [Description("Malikin hissesinin tescil durumunu gösterir."), Category("Kamulaştırma"), DisplayName("Tescil Durumu")]
            public int TescilDurumu { get; set; }

            #endregion

            #region CONSTRUCTORS
            /// <summary>
            /// Every field keeps its default, including ID 0, TCKimlikNo 0 and null names. Used as
            /// an Equals query, such an object skips the ID and identity-number steps. With
            /// SadeceTC set, it therefore matches nobody.
            /// </summary>
            public Kisi()
            {
                ;
            }

            /// <summary>
            /// Baba stays null here. An Equals query built this way matches by name only a person
            /// whose Baba is also null, because null and a non-null string differ.
            /// </summary>
            public Kisi(string strAdi, string strSoyadi)
            {
                Adi = strAdi;
                Soyadi = strSoyadi;
            }

            public Kisi(string strAdi, string strSoyadi, string strBaba)
            {
                Adi = strAdi;
                Soyadi = strSoyadi;
                Baba = strBaba;
            }

            /// <summary>
            /// Splits a full name on single spaces: the last word becomes the surname and the rest
            /// becomes the first name. "Ali Veli Kaya" gives Adi "Ali Veli" and Soyadi "Kaya".
            /// </summary>
            public Kisi(string strMalik)
            {
                // strMalik must not be null, because Trim is called on it. Split on a single space
                // keeps empty pieces, so "Ali  Veli Kaya" with a double space gives Adi "Ali
                // Veli" with the double space intact and Soyadi "Kaya". Tabs are not split on.
                string[] strMalikAdi = strMalik.Trim().Split(' ');
                int len = strMalikAdi.Length;
                // A single word, or empty text, becomes the first name with an empty surname.
                if (len < 2)
                {
                    Adi = strMalikAdi[0];
                    Soyadi = string.Empty;
                }
                else
                {
                    string strAdi = "";
                    // Joins every word except the last, each with a leading space. The Trim below
                    // then drops that leading space.
                    for (int i = 0; i <= len - 2; i++)
                    {
                        strAdi = strAdi + " " + strMalikAdi[i];
                    }
                    Adi = strAdi.Trim();
                    Soyadi = strMalikAdi[len - 1].Trim();
                }
            }

            /// <summary>
            /// Same name splitting as the constructor above, and also sets the father's name.
            /// </summary>
            public Kisi(string strMalik, string _Baba, int Opt)
            {
                // The int argument gives this overload a signature apart from Kisi(string, string,
                // string). That constructor takes the first name, surname and father's name as
                // separate strings instead of splitting a full name.
                string[] strMalikAdi = strMalik.Trim().Split(' ');
                int len = strMalikAdi.Length;
                if (len < 2)
                {
                    Adi = strMalikAdi[0];
                    Soyadi = string.Empty;
                    Baba = _Baba;
                }
                else
                {
                    string strAdi = "";
                    for (int i = 0; i <= len - 2; i++)
                    {
                        strAdi = strAdi + " " + strMalikAdi[i];
                    }
                    Adi = strAdi.Trim();
                    Soyadi = strMalikAdi[len - 1].Trim();
                    Baba = _Baba;
                }
            }

            /// <summary>
            /// Sets only the identity number. Every other field keeps its default.
            /// </summary>
            public Kisi(double lngTCKimlik)
            {
                // As an Equals query, this object skips the ID step because its ID is 0, and then
                // matches on TCKimlikNo.
                TCKimlikNo = lngTCKimlik;
            }
            #endregion

            #region FUNCTIONS
            /// <summary>
            /// Matches a person in three steps. A shared nonzero ID matches first, then a shared
            /// nonzero identity number, and then, unless SadeceTC is set, the same first name,
            /// surname and father's name. An ID or identity number that differs does not by itself
            /// rule out a name match.
            /// </summary>
            public bool Equals(Kisi Sorgu, bool SadeceTC)
            {
                // Sorgu must not be null, because its ID is read first.
                bool oResult = false;
                // An ID of 0 on the query is taken as "not set" and skipped.
                if (!Sorgu.ID.Equals(0))
                {
                    // Returning here means a matching ID wins even when the other fields differ. A
                    // query with ID 5 and TC 111 against a record with ID 5 and TC 222 gives true.
                    if (Sorgu.ID.Equals(ID)) { return true; }
                }

                if (!Sorgu.TCKimlikNo.Equals(0))
                {
                    // This is exact double equality. Identity numbers of up to 11 digits are below
                    // 2^53, so they are held exactly and equal whole numbers compare equal.
                    if (Sorgu.TCKimlikNo.Equals(TCKimlikNo)) { return true; }
                }

                // string.Equals treats two nulls as equal. Two persons whose three names are all
                // null therefore match at this step.
                if (!SadeceTC)
                {
                    // The three names are compared with the current culture's rules.
                    if (string.Equals(Sorgu.Adi, Adi, StringComparison.CurrentCulture) && string.Equals(Sorgu.Soyadi, Soyadi, StringComparison.CurrentCulture) && string.Equals(Sorgu.Baba, Baba, StringComparison.CurrentCulture)) { oResult = true; }
                }

                return oResult;
            }

            #endregion
        }

        /// <summary>
        /// A seasonal crop on a parcel. Its value is presumably Alan times BirimFiyat, taken in the
        /// Pay/Payda share when Malik is false.
        /// </summary>
        public class Mevsimlik
        {
            #region MEMBERS
            public string GlobalID { get; set; }
            public string ParselGlobalID { get; set; }
            public string SahipGlobalID { get; set; }
            public string BelgeGlobalID { get; set; }
            public Int64 ID { get; set; }
            public string Tanim { get; set; }
            public double Alan { get; set; }
            public double BirimFiyat { get; set; }
            /// <summary>
            /// The class has no methods, so callers decide how Malik and the Pay/Payda share
            /// combine. Unset, they are false and 0/0, and dividing 0 by 0 gives NaN.
            /// </summary>
            public bool Malik { get; set; }
            public double Pay { get; set; }
            public double Payda { get; set; }
            /// <summary>
            /// This is null until it is assigned. Nothing here checks it against an Odeme record's
            /// GlobalID.
            /// </summary>
            public string OdemeGlobalID { get; set; }

            #endregion

            #region CONSTRUCTORS
            public Mevsimlik()
            {
                ;
            }
            #endregion
        }

        /// <summary>
        /// A building or fixture on a parcel. It is counted by Adet rather than by area, and its
        /// unit price is in BirimFiyat.
        /// </summary>
        public class Mustemilat
        {
            #region MEMBERS
            public string GlobalID { get; set; }
            public string ParselGlobalID { get; set; }
            public string SahipGlobalID { get; set; }
            public string BelgeGlobalID { get; set; }
            public Int64 ID { get; set; }
            public string Tanim { get; set; }
            /// <summary>
            /// A double, so fractional counts such as 2.5 are accepted. Adet times BirimFiyat gives
            /// a fractional total in that case.
            /// </summary>
            public double Adet { get; set; }
            public double BirimFiyat { get; set; }
            public bool Malik { get; set; }
            public double Pay { get; set; }
            public double Payda { get; set; }
            public string OdemeGlobalID { get; set; }

            #endregion

            #region CONSTRUCTORS
            public Mustemilat()
            {
                ;
            }
            #endregion
        }

        /// <summary>
        /// A payment record that links a parcel, a person, an approval and a document by GlobalID
        /// strings. Tutar is a double with the same rounding behaviour as other amounts here.
        /// </summary>
        public class Odeme
        {
            #region MEMBERS
            public Int64 ID { get; set; }
            public string GlobalID { get; set; }
            public string ParselGlobalID { get; set; }
            public string KisiGlobalID { get; set; }
            public string OnayGlobalID { get; set; }
            public string BelgeGlobalID { get; set; }
            public double Tutar { get; set; }
            public DateTime Tarih { get; set; }
            /// <summary>
            /// Sekli and Tipi are plain ints with no enum in this file, and both start at 0.
            /// </summary>
            public int Sekli { get; set; }
            public int Tipi { get; set; }
            /// <summary>
            /// As a bool, a payment's status has only two states here, and a new Odeme starts
            /// false.
            /// </summary>
            public bool Durumu { get; set; }
            /// <summary>
            /// The bank details are stored per payment, separate from the IBAN and BankaSubeKodu on
            /// Kisi. Nothing here copies one to the other.
            /// </summary>
            public string BankaSube { get; set; }
            public string BankaHesapNo { get; set; }
            public string BankaIBAN { get; set; }
            public string Kaynak { get; set; }
            public string Aciklama { get; set; }

            #endregion

            #region CONSTRUCTORS
            public Odeme()
            {
                ;
            }
            #endregion
        }

        /// <summary>
        /// A land parcel. Its totals are worked out from the Kamulastirilan list each time they are
        /// called, not kept in step with it.
        /// </summary>
        [System.Diagnostics.DebuggerDisplay("{GetDebuggerDisplay(),nq}")]
        public class Parsel
        {
            #region MEMBERS
            #region DefaultVerisetleri

            [Description("Parsel kodunu gösterir."), Category("Parsel"), DisplayName("Kod")]
            public string Kod { get; set; }

            /// <summary>
            /// ProjeID and ProjeGlobalID both name the project, and nothing here keeps them
            /// consistent.
            /// </summary>
            [Description("Parselin proje tanımlama numarasını gösterir."), Category("Proje"), DisplayName("Proje Tanımlama Numarası")]
            public Int64 ProjeID { get; set; }

            [Description("Taşınmazın tanımlama numarasını gösterir."), Category("Proje"), DisplayName("Parsel Tanımlama Numarası")]
            public Int64 ID { get; set; }

            [Description("Taşınmazın tapu zemin tanımlama numarasını gösterir."), Category("Tapu Kaydı"), DisplayName("Parsel Zemin Tanımlama Numarası")]
            public Int64 ZeminID { get; set; }

            [Description("Taşınmazın tapuya kayıtlı olduğu ili gösterir."), Category("Tapu Kaydı"), DisplayName("İl")]
            public string Il { get; set; }

            [Description("Taşınmazın tapuya kayıtlı olduğu ilçeyi gösterir."), Category("Tapu Kaydı"), DisplayName("İlçe")]
            public string Ilce { get; set; }

            [Description("Taşınmazın tapuya kayıtlı olduğu mahalleyi gösterir."), Category("Tapu Kaydı"), DisplayName("Mahalle")]
            public string Mahalle { get; set; }

            /// <summary>
            /// Block and parcel numbers are strings, so Equals treats "05" and "5" as different
            /// values.
            /// </summary>
            [Description("Taşınmazın ada numarasını gösterir."), Category("Tapu Kaydı"), DisplayName("Ada No")]
            public string AdaNo { get; set; }

            [Description("Taşınmazın parsel numarasını gösterir."), Category("Tapu Kaydı"), DisplayName("Parsel No")]
            public string ParselNo { get; set; }

            [Description("Taşınmazın bulunduğu pafta adını gösterir."), Category("Tapu Kaydı"), DisplayName("Pafta No")]
            public string PaftaNo { get; set; }

            [Description("Taşınmazın mevkisini gösterir."), Category("Tapu Kaydı"), DisplayName("Mevki")]
            public string Mevki { get; set; }

            [Description("Taşınmazın cinsini gösterir."), Category("Tapu Kaydı"), DisplayName("Cinsi")]
            public string Cinsi { get; set; }

            [Description("Taşınmazın kütük cilt numarasını gösterir."), Category("Tapu Kaydı"), DisplayName("Cilt")]
            public string Cilt { get; set; }

            [Description("Taşınmazın kütük sayfa numarasını gösterir."), Category("Tapu Kaydı"), DisplayName("Sayfa")]
            public string Sayfa { get; set; }

            /// <summary>
            /// Two separate areas. No code here compares them or derives one from the other.
            /// </summary>
            [Description("Taşınmazın tapu alanını metrekare cinsinden gösterir."), Category("Tapu Kaydı"), DisplayName("Tapu Alanı")]
            public double TapuAlani { get; set; }

            [Description("Taşınmazın hesap alanını metrekare cinsinden gösterir."), Category("Tapu Kaydı"), DisplayName("Hesap Alanı")]
            public double HesapAlani { get; set; }

            /// <summary>
            /// This stored value is separate from ToplamMulkiyetAlan(), which recomputes from
            /// Kamulastirilan. Setting one does not change the other, so they can disagree.
            /// </summary>
            [Description("Kamulaştırılan mülkiyet alanını metrekare cinsinden gösterir."), Category("Kamulaştırma Alanı"), DisplayName("Mülkiyet Alan")]
            public double MulkiyetAlan { get; set; }

            [Description("Üst hakkı yada irtifak alanını metrekare cinsinden gösterir."), Category("Kamulaştırma Alanı"), DisplayName("Üst Hakkı/İrtifak Alan")]
            public double IrtifakAlan { get; set; }

            [Description("Geçici irtifak alanını metrekare cinsinden gösterir."), Category("Kamulaştırma Alanı"), DisplayName("Geçici İrtifak Alan")]
            public double GeciciIrtifakAlan { get; set; }

            /// <summary>
            /// Unit price per square metre, not a total.
            /// </summary>
            [Description("Kamulaştırılan mülkiyet alanının metrekare birim fiyatını gösterir."), Category("Kamulaştırma Bedeli"), DisplayName("Mülkiyet Bedeli")]
            public double MulkiyetBedel { get; set; }

            /// <summary>
            /// This is a unit price, like MulkiyetBedel. ToplamIrtifakBedel does not read it and
            /// uses each portion's own Bedel instead.
            /// </summary>
            [Description("Üst hakkı yada irtifak alanının metrekare birim fiyatını gösterir."), Category("Kamulaştırma Bedeli"), DisplayName("Üst Hakkı/İrtifak Bedeli")]
            public double IrtifakBedel { get; set; }

            [Description("Geçici irtifak alanının metrekare birim fiyatını gösterir."), Category("Kamulaştırma Bedeli"), DisplayName("Geçici İrtifak Bedeli")]
            public double GeciciIrtifakBedel { get; set; }
            #endregion

            #region vTopluVeriler
            /// <summary>
            /// These fields hold the result of the last call to the matching Toplam method. They
            /// are overwritten on each call.
            /// </summary>
            double toplamMulkiyetAlan, toplamMulkiyetBedel, toplamIrtifakAlan, toplamIrtifakBedel, toplamGeciciIrtifakAlan, toplamGeciciIrtifakBedel;
            /// <summary>
            /// Ownership area total. It adds Alan for every portion whose Turu is 1 and subtracts
            /// it where Asamasi is 2. With portions of 100 m² and 30 m² (Asamasi 2) the total is 70
            /// m². A null or empty list gives 0.
            /// </summary>
            public double ToplamMulkiyetAlan()
            {
                if (Kamulastirilan != null && Kamulastirilan.Count > 0)
                {
                    // With a single portion, its area is taken directly and Asamasi is not
                    // checked.
                    if (Kamulastirilan.Count > 1)
                    {
                        // Starting from 0 on each call keeps a result from piling up across calls.
                        // Totals can go negative: a list of (Turu 1, Asamasi 2, 30 m²) and (Turu
                        // 2, 40 m²) gives -30 here.
                        toplamMulkiyetAlan = 0;
                        foreach (Kamulastirma k in Kamulastirilan)
                        {
                            if (k.Turu == 1)
                            {
                                if (k.Asamasi == 2)
                                {
                                    toplamMulkiyetAlan -= k.Alan;
                                }
                                else
                                {
                                    toplamMulkiyetAlan += k.Alan;
                                }
                            }
                        }
                    }
                    else
                    {
                        // Resetting first means a lone portion of another Turu gives 0, not the
                        // value left by an earlier call.
                        toplamMulkiyetAlan = 0;
                        if (Kamulastirilan[0].Turu == 1)
                        {
                            // This worked case shows the single-portion rule: (Turu 1, Asamasi 2,
                            // 30 m²) on its own gives +30. The same portion in a longer list would
                            // subtract 30.
                            toplamMulkiyetAlan = Kamulastirilan[0].Alan;
                        }
                    }
                }
                else
                {
                    // The stored field is reset as well, so a null or empty list clears a total
                    // left by an earlier call.
                    toplamMulkiyetAlan = 0;
                }
                return toplamMulkiyetAlan;
            }
            /// <summary>
            /// Ownership cost: the sum of Alan * Bedel over portions with Turu 1, subtracted where
            /// Asamasi is 2. A portion of 100 m² at 50 per m² adds 5000.
            /// </summary>
            public double ToplamMulkiyetBedel()
            {
                if (Kamulastirilan != null && Kamulastirilan.Count > 0)
                {
                    if (Kamulastirilan.Count > 1)
                    {
                        toplamMulkiyetBedel = 0;
                        foreach (Kamulastirma k in Kamulastirilan)
                        {
                            if (k.Turu == 1)
                            {
                                if (k.Asamasi == 2)
                                {
                                    // The whole cost of the portion is subtracted. A portion of 30
                                    // m² at 50 per m² with Asamasi 2 takes off 1500.
                                    toplamMulkiyetBedel -= (k.Alan * k.Bedel);
                                }
                                else
                                {
                                    // Each portion's own Bedel is used and the parcel's
                                    // MulkiyetBedel is not read. Portions at different prices sum
                                    // correctly: 100 m² at 50 plus 20 m² at 80 gives 6600.
                                    toplamMulkiyetBedel += (k.Alan * k.Bedel);
                                }
                            }
                        }
                    }
                    else
                    {
                        toplamMulkiyetBedel = 0;
                        if (Kamulastirilan[0].Turu == 1)
                        {
                            toplamMulkiyetBedel = Kamulastirilan[0].Alan * Kamulastirilan[0].Bedel;
                        }
                    }
                }
                else
                {
                    toplamMulkiyetBedel = 0;
                }
                return toplamMulkiyetBedel;
            }
            /// <summary>
            /// Easement area, worked out the same way as the ownership area but for Turu 2.
            /// </summary>
            public double ToplamIrtifakAlan()
            {
                if (Kamulastirilan != null && Kamulastirilan.Count > 0)
                {
                    if (Kamulastirilan.Count > 1)
                    {
                        // This has the same shape as the ownership area, but only for Turu 2. The
                        // portions (Turu 2, 40 m²) and (Turu 2, Asamasi 2, 15 m²) give 25.
                        toplamIrtifakAlan = 0;
                        foreach (Kamulastirma k in Kamulastirilan)
                        {
                            if (k.Turu == 2)
                            {
                                if (k.Asamasi == 2)
                                {
                                    toplamIrtifakAlan -= k.Alan;
                                }
                                else
                                {
                                    toplamIrtifakAlan += k.Alan;
                                }
                            }
                        }
                    }
                    else
                    {
                        toplamIrtifakAlan = 0;
                        if (Kamulastirilan[0].Turu == 2)
                        {
                            toplamIrtifakAlan = Kamulastirilan[0].Alan;
                        }
                    }
                }
                else
                {
                    toplamIrtifakAlan = 0;
                }
                return toplamIrtifakAlan;
            }
            /// <summary>
            /// Easement cost, the sum of Alan * Bedel for Turu 2 with the same Asamasi rule.
            /// </summary>
            public double ToplamIrtifakBedel()
            {
                if (Kamulastirilan != null && Kamulastirilan.Count > 0)
                {
                    if (Kamulastirilan.Count > 1)
                    {
                        toplamIrtifakBedel = 0;
                        foreach (Kamulastirma k in Kamulastirilan)
                        {
                            if (k.Turu == 2)
                            {
                                if (k.Asamasi == 2)
                                {
                                    toplamIrtifakBedel -= (k.Alan * k.Bedel);
                                }
                                else
                                {
                                    toplamIrtifakBedel += (k.Alan * k.Bedel);
                                }
                            }
                        }
                    }
                    else
                    {
                        toplamIrtifakBedel = 0;
                        if (Kamulastirilan[0].Turu == 2)
                        {
                            // A lone Turu 2 portion of 40 m² at 12 per m² gives 480, whatever its
                            // Asamasi.
                            toplamIrtifakBedel = Kamulastirilan[0].Alan * Kamulastirilan[0].Bedel;
                        }
                    }
                }
                else
                {
                    toplamIrtifakBedel = 0;
                }
                return toplamIrtifakBedel;
            }
            /// <summary>
            /// Temporary easement area, for Turu 3, with the same Asamasi rule.
            /// </summary>
            public double ToplamGeciciIrtifakAlan()
            {
                if (Kamulastirilan != null && Kamulastirilan.Count > 0)
                {
                    if (Kamulastirilan.Count > 1)
                    {
                        // Only Turu 3 counts here. The portions (Turu 3, 200 m²) and (Turu 1, 50
                        // m²) give 200.
                        toplamGeciciIrtifakAlan = 0;
                        foreach (Kamulastirma k in Kamulastirilan)
                        {
                            if (k.Turu == 3)
                            {
                                if (k.Asamasi == 2)
                                {
                                    toplamGeciciIrtifakAlan -= k.Alan;
                                }
                                else
                                {
                                    toplamGeciciIrtifakAlan += k.Alan;
                                }
                            }
                        }
                    }
                    else
                    {
                        toplamGeciciIrtifakAlan = 0;
                        if (Kamulastirilan[0].Turu == 3)
                        {
                            toplamGeciciIrtifakAlan = Kamulastirilan[0].Alan;
                        }
                    }
                }
                else
                {
                    toplamGeciciIrtifakAlan = 0;
                }
                return toplamGeciciIrtifakAlan;
            }
            /// <summary>
            /// Temporary easement cost, the sum of Alan * Bedel for Turu 3 with the same Asamasi
            /// rule.
            /// </summary>
            public double ToplamGeciciIrtifakBedel()
            {
                if (Kamulastirilan != null && Kamulastirilan.Count > 0)
                {
                    if (Kamulastirilan.Count > 1)
                    {
                        // For Turu 3 portions of 60 m² at 5 and 10 m² at 5 with Asamasi 2, the
                        // result is 300 - 50 = 250.
                        toplamGeciciIrtifakBedel = 0;
                        foreach (Kamulastirma k in Kamulastirilan)
                        {
                            if (k.Turu == 3)
                            {
                                if (k.Asamasi == 2)
                                {
                                    toplamGeciciIrtifakBedel -= (k.Alan * k.Bedel);
                                }
                                else
                                {
                                    toplamGeciciIrtifakBedel += (k.Alan * k.Bedel);
                                }
                            }
                        }
                    }
                    else
                    {
                        toplamGeciciIrtifakBedel = 0;
                        if (Kamulastirilan[0].Turu == 3)
                        {
                            toplamGeciciIrtifakBedel = Kamulastirilan[0].Alan * Kamulastirilan[0].Bedel;
                        }
                    }
                }
                else
                {
                    toplamGeciciIrtifakBedel = 0;
                }
                return toplamGeciciIrtifakBedel;
            }
            #endregion

            #region ByDeger_v1_2
            [Description("Taşınmazın değerleme tarihini gösterir."), Category("Değerleme"), DisplayName("Değerleme Tarihi")]
            public DateTime DegerlemeTarihi { get; set; }

            [Description("Arazi vasfını gösterir."), Category("Değerleme"), DisplayName("Arazi Vasfı")]
            public string AraziVasfi { get; set; }

            [Description("Tarım arazisinde görülen yaygın münavebe sistemini gösterir."), Category("Değerleme"), DisplayName("Yaygın Münavebe Sistemi")]
            public string YayginMunavebeSistemi { get; set; }

            /// <summary>
            /// A string link to a valuation report. This class does not load or check it.
            /// </summary>
            [Description("Taşınmazın değerleme raporunun GUID'sini gösterir."), Category("Değerleme"), DisplayName("Değerleme Raporu")]
            public string RaporGlobalID { get; set; }

            [Description("Taşınmazın kamulaştırma amacını gösterir."), Category("Kamulaştırma"), DisplayName("Kamulaştırma Amacı")]
            public string DegerlemeAmaci { get; set; }

            /// <summary>
            /// The description gives it per decare. Nothing here multiplies it by an area or
            /// divides it by KapitalizasyonOrani.
            /// </summary>
            [Description("Arazinin bir dekarından elde edilen yıllık ortalama net geliri gösterir."), Category("Değerleme"), DisplayName("Yıllık Ortalama Net Gelir")]
            public double YillikOrtalamaNetGelir { get; set; }

            /// <summary>
            /// Kept as a fraction, not a percentage, going by its description's range of 0.03 to
            /// 0.15.
            /// </summary>
            [Description("Net Gelirin Kapitalizasyonu yöntemine göre değerleme yaparken kullanılan Kapitalizasyon Oranını gösterir. (Genellikle 0.03-0.15 arasındadır.)"), Category("Değerleme"), DisplayName("Kapitalizasyon Oranı")]
            public double KapitalizasyonOrani { get; set; }

            /// <summary>
            /// No range or unit is fixed here, unlike KapitalizasyonOrani. ArtanKisimArtis below is
            /// likewise a bare double.
            /// </summary>
            [Description("Değerleme için kullanılan objektif artış oranını gösterir."), Category("Değerleme"), DisplayName("Objektif Artış")]
            public double ObjektifArtis { get; set; }

            [Description("Taşınmazın kamulaştırılan kısmından geriye kalan alanın kullanışsızlık durumuna göre kamulaştırma bedelini artıran oranı gösterir."), Category("Değerleme"), DisplayName("Artan Kısım Değer Artışı")]
            public double ArtanKisimArtis { get; set; }

            /// <summary>
            /// FarkBedeli and AnlasmaBedeli are stored amounts, not computed from the Toplam
            /// methods or the unit prices.
            /// </summary>
            [Description("Taşınmazın 27. madde ile 10. madde bedel farkıdır."), Category("Kamulaştırma Bedeli"), DisplayName("Fark Bedeli")]
            public double FarkBedeli { get; set; }

            [Description("Taşınmazın 8. madde kapsamında anlaşma bedelidir."), Category("Kamulaştırma Bedeli"), DisplayName("Anlaşma Bedeli")]
            public double AnlasmaBedeli { get; set; }
            #endregion

            #region vAltNesneleri
            /// <summary>
            /// The source for every Toplam method. Null is allowed and gives totals of 0.
            /// </summary>
            [Description("Taşınmazın kamulaştırma alanlarının listesini gösterir."), Category("Kamulaştırma"), DisplayName("Kamulaştırma Alanları")]
            public List<Kamulastirma> Kamulastirilan { get; set; }

            /// <summary>
            /// This is null until assigned. Each Kisi in it may carry its own Varisler list, so
            /// heirs nest below owners.
            /// </summary>
            [Description("Taşınmazın tapuda kayıtlı maliklerini gösterir."), Category("Tapu Kaydı"), DisplayName("Malikler")]
            public List<Kisi> Malikler { get; set; }

            /// <summary>
            /// This is null until assigned. ParselDetay.Emsaller holds further Parsel objects, each
            /// of which can have its own Detay, so the object graph can nest.
            /// </summary>
            [Description("Parsel kamulaştırma detaylarını gösterir."), Category("Kamulaştırma"), DisplayName("Detay")]
            public ParselDetay Detay { get; set; }
            #endregion

            public string DegerlemeGlobalID { get; set; }
            /// <summary>
            /// Equals does not compare GlobalID. Two Parsel objects with different GlobalIDs but
            /// the same location therefore count as equal.
            /// </summary>
            public string GlobalID { get; set; }
            public string ProjeGlobalID { get; set; }
            public string BelgeGlobalID { get; set; }

            [Description("Parselin bölge tanımlama numarasını gösterir."), Category("Parsel"), DisplayName("Bölge Tanımlama Numarası")]
            public int BolgeID { get; set; }

            /// <summary>
            /// These status fields are ints with no enum in this file. A new Parsel has 0 in each.
            /// </summary>
            [Description("Parselin kadastral durumunu gösterir."), Category("Parsel"), DisplayName("Kadastral Durum")]
            public int KadastralDurum { get; set; }

            [Description("Parselin malik tipini gösterir."), Category("Parsel"), DisplayName("Malik Tipi")]
            public int MalikTipi { get; set; }

            [Description("Kamulaştırma türünü ifade eder."), Category("Kamulaştırma"), DisplayName("İstimlak Türü")]
            public int IstimlakTuru { get; set; }

            [Description("Kamulaştırma şerh durumunu gösterir."), Category("Kamulaştırma"), DisplayName("İstimlak Şerhi")]
            public int IstimlakSerhi { get; set; }

            [Description("Parselin edinim durumunu gösterir."), Category("Kamulaştırma"), DisplayName("Parsel Edinim Durumu")]
            public int EdinimDurumu { get; set; }

            [Description("Parselin kamulaştırma dışı bırakılma durumunu gösterir."), Category("Kamulaştırma"), DisplayName("İstimlak Dışı")]
            public bool IstimlakDisi { get; set; }

            /// <summary>
            /// This is a flag only. DavaTescil and DavaAcele records name a parcel through their
            /// ParselGlobalID, and no property here refers to them.
            /// </summary>
            [Description("Parselin tescil davası durumunu gösterir."), Category("Dava"), DisplayName("Tescil Davası Durumu")]
            public bool DavaDurumu10 { get; set; }

            [Description("Parselin acele kamulaştırma davası durumunu gösterir."), Category("Dava"), DisplayName("Acele Kamulaştırma Davası Durumu")]
            public bool DavaDurumu27 { get; set; }

            [Description("Parselin devir durumunu gösterir."), Category("Kamulaştırma"), DisplayName("Parsel Devir Durumu")]
            public bool DevirDurumu { get; set; }

            [Description("Parselin bedel ödeme durumunu gösterir."), Category("Kamulaştırma"), DisplayName("Parsel Bedel Ödeme Durumu")]
            public bool OdemeDurumu { get; set; }

            [Description("Parsel hakkında açıklama gösterir."), Category("Parsel"), DisplayName("Parsel Bedel Ödeme Durumu")]
            public string Aciklama { get; set; }

            #endregion

            #region CONSTRUCTORS
            /// <summary>
            /// Il, Ilce, Mahalle, AdaNo and ParselNo stay null. Passing such a parcel as Sorgu to
            /// Equals throws, because Equals calls methods on those fields.
            /// </summary>
            public Parsel()
            {
                ;
            }

            /// <summary>
            /// Sets only the five fields that Equals compares.
            /// </summary>
            public Parsel(string strIl, string strIlce, string strMahalle, string strAdaNo, string strParselNo)
            {
                Il = strIl;
                Ilce = strIlce;
                Mahalle = strMahalle;
                AdaNo = strAdaNo;
                ParselNo = strParselNo;
            }
            #endregion

            #region FUNCTIONS
            /// <summary>
            /// Two parcels are the same when province, district, neighbourhood, block and parcel
            /// numbers match exactly, as case-sensitive ordinal string comparisons. ProjeID and ID
            /// are not considered. This is an overload, not an override of Object.Equals, so hashed
            /// and list lookups do not use it.
            /// </summary>
            public bool Equals(Parsel Sorgu)
            {
                bool oResult = false;
                // Only the query's fields are dereferenced. A null field on this instance just
                // makes that comparison false, because string.Equals with a null argument returns
                // false.
                if (Sorgu.Il.Equals(Il) && Sorgu.Ilce.Equals(Ilce) && Sorgu.Mahalle.Equals(Mahalle) && Sorgu.AdaNo.Equals(AdaNo) && Sorgu.ParselNo.Equals(ParselNo))
                {
                    oResult = true;
                }

                return oResult;
            }
            #endregion

            #region DebuggerDisplay
            private string GetDebuggerDisplay()
            {
                // Parsel does not override ToString either, so the debugger shows the full type
                // name rather than any location fields.
                return ToString();
            }
            #endregion
        }

        /// <summary>
        /// Valuation and court details for one parcel. The plain backing fields behave just like
        /// auto-properties.
        /// </summary>
        public class ParselDetay
        {
            #region MEMBERS
            private Int64 _ID;

            /// <summary>
            /// This is null until set. The getter hands out the same list object, so a caller can
            /// change its contents without going through the setter.
            /// </summary>
            private List<Parsel> _Emsaller;
            private bool _Arsa;
            private bool _ImarDurumu;
            private bool _DopKesintisi;
            private double _VergiDegeri;
            private DateTime _VergiDegeriTarihi;
            private double _KayipOrani;
            private string _KamulastirmaSekli;
            private double _Faiz;
            private string _DavaEsasNo;
            private string _DavaKararNo;
            private string _DavaAciklama;
            private Int64 _YargitaySonuc;
            #endregion

            #region OBJECTS
            [Description("Taşınmazın detay tanımlama numarasını gösterir."), Category("Proje"), DisplayName("Parsel Detay Tanımlama Numarası")]
            public Int64 ID
            {
                get { return _ID; }
                set { _ID = value; }
            }

            [Description("Parselin emsal taşınmazlarını listeler."), Category("Parsel Detay"), DisplayName("Emsal Taşınmazlar")]
            public List<Parsel> Emsaller
            {
                get { return _Emsaller; }
                set { _Emsaller = value; }
            }

            [Description("Taşınmazın arsa mı yoksa arazi mi olduğunu gösterir."), Category("Parsel Detay"), DisplayName("Arsa mı?")]
            public bool Arsa
            {
                get { return _Arsa; }
                set { _Arsa = value; }
            }

            [Description("Parselin imarlı olup olmadığını gösterir."), Category("Parsel Detay"), DisplayName("İmarlı mı?")]
            public bool ImarDurumu
            {
                get { return _ImarDurumu; }
                set { _ImarDurumu = value; }
            }

            [Description("DOP kesintisi yapılıp yapılmadığını gösterir."), Category("Parsel Detay"), DisplayName("DOP Kesintisi Yapılmış mı?")]
            public bool DopKesintisi
            {
                get { return _DopKesintisi; }
                set { _DopKesintisi = value; }
            }

            [Description("Taşınmazın vergi değerini gösterir."), Category("Parsel Detay"), DisplayName("Vergi Değeri")]
            public double VergiDegeri
            {
                get { return _VergiDegeri; }
                set { _VergiDegeri = value; }
            }

            [Description("Taşınmazın vergi değerine esas tarihi gösterir."), Category("Parsel Detay"), DisplayName("Vergi Tarihi")]
            public DateTime VergiDegeriTarihi
            {
                get { return _VergiDegeriTarihi; }
                set { _VergiDegeriTarihi = value; }
            }

            [Description("Kamulaştırma esnasındaki kayıp oranını gösterir."), Category("Parsel Detay"), DisplayName("Kayıp Oranı")]
            public double KayipOrani
            {
                get { return _KayipOrani; }
                set { _KayipOrani = value; }
            }

            [Description("Parselin kamulaştırma şeklini gösterir."), Category("Parsel Detay"), DisplayName("Kamulaştırma Şekli")]
            public string KamulastirmaSekli
            {
                get { return _KamulastirmaSekli; }
                set { _KamulastirmaSekli = value; }
            }

            [Description("Faiz miktarını gösterir."), Category("Parsel Detay"), DisplayName("Faiz")]
            public double Faiz
            {
                get { return _Faiz; }
                set { _Faiz = value; }
            }

            [Description("Parselin dava esas numarasını gösterir."), Category("Parsel Detay"), DisplayName("Esas No")]
            public string DavaEsasNo
            {
                get { return _DavaEsasNo; }
                set { _DavaEsasNo = value; }
            }

            [Description("Parselin dava karar numarasını gösterir."), Category("Parsel Detay"), DisplayName("Karar No")]
            public string DavaKararNo
            {
                get { return _DavaKararNo; }
                set { _DavaKararNo = value; }
            }

            [Description("Parselin dava açıklamasını gösterir."), Category("Parsel Detay"), DisplayName("Dava Açıklama")]
            public string DavaAciklama
            {
                get { return _DavaAciklama; }
                set { _DavaAciklama = value; }
            }

            /// <summary>
            /// Held as a number even though its description names two outcomes. What each value
            /// means is not defined here.
            /// </summary>
            [Description("Parselin dava sonucunu gösterir. (Onama/Bozma)"), Category("Parsel Detay"), DisplayName("Dava Sonuç")]
            public Int64 YargitaySonuc
            {
                get { return _YargitaySonuc; }
                set { _YargitaySonuc = value; }
            }
            #endregion

            #region CONSTRUCTORS
            /// <summary>
            /// Leaves Emsaller null, every flag false, every number 0, every string null and
            /// VergiDegeriTarihi at DateTime.MinValue.
            /// </summary>
            public ParselDetay()
            {
                ;
            }
            #endregion
        }

        /// <summary>
        /// An annotation with a start and end date; Tip and Sablon are free text. It has no
        /// ParselGlobalID, so this class alone does not tie it to a parcel, and nothing checks that
        /// BitisTarihi falls after BaslamaTarihi.
        /// </summary>
        public class ParselSerh
        {
            #region MEMBERS
            public Int64 ID { get; set; }
            public string Tip { get; set; }
            public string Sablon { get; set; }
            public string Aciklama { get; set; }
            public DateTime BaslamaTarihi { get; set; }
            public DateTime BitisTarihi { get; set; }

            #endregion

            #region CONSTRUCTORS
            public ParselSerh()
            {
                ;
            }
            #endregion

        }

        /// <summary>
        /// A project record. Its Detay statistics are null until assigned and are not computed from
        /// any parcel list.
        /// </summary>
        public class Proje
        {
            #region MEMBERS
            [Description("Projenin tanımlama numarasını gösterir."), Category("Proje"), DisplayName("Proje Tanımlama Numarası")]
            public Int64 ID { get; set; }

            [Description("Projenin global kimlik numarasını gösterir."), Category("Proje"), DisplayName("Proje Global Kimlik Numarası")]
            public string GlobalID { get; set; }

            public string BelgeGlobalID { get; set; }

            [Description("Projenin kodunu gösterir."), Category("Kurum"), DisplayName("Proje Kod Numarası")]
            public string Kod { get; set; }

            [Description("Projenin adını gösterir."), Category("Proje"), DisplayName("Proje Adı")]
            public string Ad { get; set; }

            [Description("Proje ile ilgili açıklama gösterir."), Category("Proje"), DisplayName("Proje Notları")]
            public string Aciklama { get; set; }

            /// <summary>
            /// This is plain text that nothing here opens or checks.
            /// </summary>
            [Description("Projenin CBS yazılımı çalışma dosyasını gösterir."), Category("CBS"), DisplayName("Proje Çalışma Dosyası")]
            public string Workspace { get; set; }

            [Description("Projenin türünü gösterir."), Category("Proje"), DisplayName("Proje Türü")]
            public int Tur { get; set; }

            [Description("Projenin istatistik detaylarını gösterir."), Category("Proje"), DisplayName("İstatistik Detayı")]
            public ProjeDetay Detay { get; set; }

            #endregion

            #region CONSTRUCTORS
            public Proje()
            {
                ;
            }
            #endregion
        }

        /// <summary>
        /// Statistics for a project: province, district, village and parcel counts. Parcel and
        /// owner counts are 64-bit, the others 32-bit.
        /// </summary>
        public class ProjeDetay
        {
            #region MEMBERS
            /// <summary>
            /// ID is kept in a backing field while GlobalID is an auto-property. Both forms behave
            /// the same to callers.
            /// </summary>
            private Int64 _ID;
            /// <summary>
            /// The counts are stored values, not derived from any list of parcels or owners, so
            /// nothing here keeps them up to date.
            /// </summary>
            private int _IlSayisi;
            private int _IlceSayisi;
            private int _KoySayisi;
            private Int64 _ParselSayisi;
            private Int64 _MalikSayisi;
            #endregion

            #region OBJECTS
            [Description("Projenin tanımlama numarasını gösterir."), Category("Proje"), DisplayName("Proje Tanımlama Numarası")]
            public Int64 ID
            {
                get { return _ID; }
                set { _ID = value; }
            }

            [Description("Projenin global kimlik numarasını gösterir."), Category("Proje"), DisplayName("Proje Global Kimlik Numarası")]
            public string GlobalID { get; set; }

            [Description("Projenin kapsadığı il sayısını gösterir."), Category("İstatistik"), DisplayName("İl Sayısı")]
            public int IlSayisi
            {
                get { return _IlSayisi; }
                set { _IlSayisi = value; }
            }

            [Description("Projenin kapsadığı ilçe sayısını gösterir."), Category("İstatistik"), DisplayName("İlçe Sayısı")]
            public int IlceSayisi
            {
                get { return _IlceSayisi; }
                set { _IlceSayisi = value; }
            }

            [Description("Projenin kapsadığı köy/mahalle sayısını gösterir."), Category("İstatistik"), DisplayName("Köy/Mahalle Sayısı")]
            public int KoySayisi
            {
                get { return _KoySayisi; }
                set { _KoySayisi = value; }
            }

            [Description("Projedeki parsel sayısını gösterir."), Category("İstatistik"), DisplayName("Parsel Sayısı")]
            public Int64 ParselSayisi
            {
                get { return _ParselSayisi; }
                set { _ParselSayisi = value; }
            }

            [Description("Projedeki malik sayısını gösterir."), Category("İstatistik"), DisplayName("Malik Sayısı")]
            public Int64 MalikSayisi
            {
                get { return _MalikSayisi; }
                set { _MalikSayisi = value; }
            }
            #endregion

            #region CONSTRUCTORS
            public ProjeDetay()
            {
                ;
            }
            #endregion
        }

        /// <summary>
        /// An application user. Group refers to the UserGroup class below, which carries its
        /// Authorization.
        /// </summary>
        public class User
        {
            #region MEMBERS
            /// <summary>
            /// Name and DisplayName are separate. The constructors set only Name, so DisplayName
            /// stays null unless it is assigned.
            /// </summary>
            public string DisplayName { get; set; }
            public string Name { get; set; }
            public string Password { get; set; }
            /// <summary>
            /// The type is the outer UserGroup class, not Authorization's nested enum. A user's
            /// flags are reached as Group.Authorization, and either step may be null.
            /// </summary>
            public UserGroup Group { get; set; }
            #endregion

            #region CONSTRUCTORS
            public User()
            {
                ;
            }

            public User(string _Name)
            {
                Name = _Name;
            }

            /// <summary>
            /// Name stays null here.
            /// </summary>
            public User(UserGroup _Group)
            {
                Group = _Group;
            }

            public User(string _Name, UserGroup _Group)
            {
                Name = _Name;
                Group = _Group;
            }
            #endregion
        }

        /// <summary>
        /// A named group with its access flags. Authorization stays null unless it is passed in or
        /// assigned.
        /// </summary>
        public class UserGroup
        {
            #region MEMBERS
            public string Name { get; set; }
            /// <summary>
            /// The property has the same name as its type. C# resolves Authorization by context, as
            /// a member access or as the type.
            /// </summary>
            public Authorization Authorization { get; set; }
            #endregion

            #region CONSTRUCTORS
            public UserGroup()
            {
                ;
            }

            public UserGroup(string _Name)
            {
                Name = _Name;
            }

            /// <summary>
            /// Name stays null. The Authorization is stored by reference, so several groups can
            /// share one object, and a change to its flags shows in all of them.
            /// </summary>
            public UserGroup(Authorization _Authorization)
            {
                Authorization = _Authorization;
            }

            public UserGroup(string _Name, Authorization _Authorization)
            {
                Name = _Name;
                Authorization = _Authorization;
            }
            #endregion
        }
    }
}
