/*
 * Tests the plain Kamu.Object types without a database. They cover how Hisse reads share text and
 * how Kisi splits names and decides equality. They also check the parcel totals by kind of
 * expropriation, parcel equality and the Authorization presets.
 */
using System.Collections.Generic;
using Xunit;
using static Kamu.Object;

namespace Kamu.Tests
{
    public class ObjectTests
    {
        /// <summary>
        /// Share text becomes numerator and denominator. "TAM" means 1/1 and wins over a fraction
        /// after it. Text that cannot be read, empty text and null give 0/1. "3/" keeps 3 with a
        /// denominator of 1. ToString joins both parts with a slash.
        /// </summary>
        [Theory]
        [InlineData("1/4", 1, 4)]
        [InlineData("TAM", 1, 1)]
        [InlineData("VRS", 0, 1)]
        [InlineData("TAM 1/4", 1, 1)]
        [InlineData("x/y", 0, 1)]
        [InlineData("3/", 3, 1)]
        [InlineData("junk", 0, 1)]
        [InlineData("", 0, 1)]
        [InlineData(null, 0, 1)]
        public void HisseReadsShareText(string text, double pay, double payda)
        {
            var hisse = new Hisse(text);

            Assert.Equal(pay, hisse.Pay);
            Assert.Equal(payda, hisse.Payda);
            Assert.Equal(pay + "/" + payda, hisse.ToString());
        }

        [Fact]
        public void KisiSplitsFullName()
        {
            // The name is trimmed. The last word becomes the surname and the words before it the
            // given names; a single word leaves the surname empty.
            var kisi = new Kisi(" Ali Veli Kaya ");
            Assert.Equal("Ali Veli", kisi.Adi);
            Assert.Equal("Kaya", kisi.Soyadi);

            var tek = new Kisi("Ali");
            Assert.Equal("Ali", tek.Adi);
            Assert.Equal(string.Empty, tek.Soyadi);

            var babali = new Kisi("Ayşe Demir", "Mehmet", 0);
            Assert.Equal("Ayşe", babali.Adi);
            Assert.Equal("Demir", babali.Soyadi);
            Assert.Equal("Mehmet", babali.Baba);
        }

        [Fact]
        public void KisiEqualsMatchesIdThenTcThenNames()
        {
            // With the flag true, a matching ID is enough, and otherwise a matching TCKimlikNo.
            // When both differ the result is false even though the names match. With the flag
            // false, first name, surname and father's name are compared.
            var kisi = new Kisi("Ali", "Kaya", "Veli") { ID = 7, TCKimlikNo = 12345678901 };

            Assert.True(kisi.Equals(new Kisi("x", "y", "z") { ID = 7 }, true));
            Assert.True(kisi.Equals(new Kisi("x", "y", "z") { ID = 8, TCKimlikNo = 12345678901 }, true));
            Assert.False(kisi.Equals(new Kisi("Ali", "Kaya", "Veli") { ID = 8, TCKimlikNo = 1 }, true));
            Assert.True(kisi.Equals(new Kisi("Ali", "Kaya", "Veli") { ID = 8, TCKimlikNo = 1 }, false));
            Assert.False(kisi.Equals(new Kisi("Ali", "Kaya", "Hasan"), false));
            // A father's name left null is a name like any other: it matches only another null.
            Assert.True(new Kisi("Ali Kaya").Equals(new Kisi("Ali Kaya"), false));
            Assert.False(kisi.Equals(new Kisi("Ali", "Kaya"), false));
        }

        [Fact]
        public void ParselTotalsAddEachTypeAndSubtractStageTwo()
        {
            // Turu 1, 2 and 3 are summed separately, and portions with Asamasi 2 are subtracted.
            // Bedel totals sum Alan times Bedel. For Turu 1 that gives 100 - 30 = 70 and 100·50 -
            // 30·50 = 3500. For Turu 2 it gives 20 and 20·10 = 200. For Turu 3 it gives 5 - 2 = 3
            // and 5·4 - 2·4 = 12. Turu 4 is left out of every total.
            var parsel = new Parsel
            {
                Kamulastirilan = new List<Kamulastirma>
                {
                    new Kamulastirma { Turu = 1, Alan = 100, Bedel = 50 },
                    new Kamulastirma { Turu = 1, Alan = 30, Bedel = 50, Asamasi = 2 },
                    new Kamulastirma { Turu = 2, Alan = 20, Bedel = 10 },
                    new Kamulastirma { Turu = 3, Alan = 5, Bedel = 4 },
                    new Kamulastirma { Turu = 3, Alan = 2, Bedel = 4, Asamasi = 2 },
                    new Kamulastirma { Turu = 4, Alan = 1000, Bedel = 1000 }
                }
            };

            Assert.Equal(70, parsel.ToplamMulkiyetAlan());
            Assert.Equal(3500, parsel.ToplamMulkiyetBedel());
            Assert.Equal(20, parsel.ToplamIrtifakAlan());
            Assert.Equal(200, parsel.ToplamIrtifakBedel());
            Assert.Equal(3, parsel.ToplamGeciciIrtifakAlan());
            Assert.Equal(12, parsel.ToplamGeciciIrtifakBedel());

            // A single portion of another kind gives 0, whatever the calls above found.
            parsel.Kamulastirilan = new List<Kamulastirma> { new Kamulastirma { Turu = 4, Alan = 1, Bedel = 1 } };
            Assert.Equal(new double[6], new[] { parsel.ToplamMulkiyetAlan(), parsel.ToplamMulkiyetBedel(), parsel.ToplamIrtifakAlan(), parsel.ToplamIrtifakBedel(), parsel.ToplamGeciciIrtifakAlan(), parsel.ToplamGeciciIrtifakBedel() });
        }

        [Fact]
        public void ParselTotalsOfOnePortionOrNone()
        {
            // A single portion counts as positive even at stage 2: the area is 30 and the cost
            // 30·5 = 150.
            var tek = new Parsel { Kamulastirilan = new List<Kamulastirma> { new Kamulastirma { Turu = 2, Alan = 30, Bedel = 5, Asamasi = 2 } } };
            Assert.Equal(30, tek.ToplamIrtifakAlan());
            Assert.Equal(150, tek.ToplamIrtifakBedel());
            Assert.Equal(0, tek.ToplamMulkiyetAlan());

            // A parcel with no portions set gives 0 rather than failing.
            var bos = new Parsel();
            Assert.Equal(0, bos.ToplamMulkiyetAlan());
            Assert.Equal(0, bos.ToplamGeciciIrtifakBedel());
        }

        [Fact]
        public void ParselEqualsComparesLocationBlockAndParcel()
        {
            var parsel = new Parsel("Ankara", "Polatlı", "Yenice", "12", "3") { ID = 1 };

            // ID plays no part: province, district, neighbourhood, block and parcel decide
            // equality.
            Assert.True(parsel.Equals(new Parsel("Ankara", "Polatlı", "Yenice", "12", "3") { ID = 2 }));
            Assert.False(parsel.Equals(new Parsel("Ankara", "Polatlı", "Yenice", "12", "4")));
            Assert.False(parsel.Equals(new Parsel("Ankara", "Polatlı", "Kuzey", "12", "3")));
        }

        [Fact]
        public void AuthorizationPresets()
        {
            var none = new Authorization(Authorization.UserGroup.None);
            Assert.False(none.ParselRead || none.CanExport || none.ManageUsers);

            var users = new Authorization(Authorization.UserGroup.Users);
            Assert.True(users.ParselRead && users.KisiRead && users.OdemeRead && users.CanExport && users.GelismisAnaliz && users.TakpasSorgu);
            Assert.False(users.ParselWrite || users.KamuWrite || users.CanImport || users.OdemeEmri || users.LogView || users.ManageUsers);

            var admins = new Authorization(Authorization.UserGroup.Administrators);
            Assert.True(admins.ParselWrite && admins.OdemeWrite && admins.CanImport && admins.OdemeEmri && admins.LogView && admins.ManageUsers);
            // The administrators' preset leaves BolgeID at 0.
            Assert.Equal(0, admins.BolgeID);
        }
    }
}
