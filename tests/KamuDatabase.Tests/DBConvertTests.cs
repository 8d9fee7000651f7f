/*
 * Checks each DBConvert method on ordinary values and shows that null, DBNull and text that cannot
 * be read fall back to an empty string, 0, false or DateTime.MinValue.
 */
using System;
using Xunit;

namespace KamuDatabase.Tests
{
    public class DBConvertTests
    {
        private readonly DBConvert convert = new DBConvert();

        [Fact]
        public void ConvertsDatabaseValues()
        {
            Assert.Equal("12", convert.ToString(12));
            Assert.Equal("{abc}", convert.ToGlobalIDString("abc"));
            Assert.Equal(2.5, convert.ToDouble(2.5m));
            // Halves round to the even neighbour: 2.5 gives 2 and 3.5 gives 4.
            Assert.Equal(2, convert.ToInteger(2.5));
            Assert.Equal(4, convert.ToInteger(3.5));
            Assert.Equal(5000000000L, convert.ToLong("5000000000"));
            Assert.True(convert.ToBoolean(3));
            // A string converts only as "True"; "1" gives false.
            Assert.True(convert.ToBoolean("True"));
            Assert.Equal(new DateTime(2020, 1, 2), convert.ToDate(new DateTime(2020, 1, 2)));
        }

        [Fact]
        public void NullDbNullAndBadValuesFallBackToDefaults()
        {
            foreach (object missing in new object[] { null, DBNull.Value })
            {
                Assert.Equal(string.Empty, convert.ToString(missing));
                Assert.Equal(string.Empty, convert.ToGlobalIDString(missing));
                Assert.Equal(0, convert.ToDouble(missing));
                Assert.Equal(0, convert.ToInteger(missing));
                Assert.Equal(0, convert.ToLong(missing));
                Assert.False(convert.ToBoolean(missing));
                Assert.Equal(DateTime.MinValue, convert.ToDate(missing));
            }
            Assert.Equal(0, convert.ToDouble("x"));
            // A long outside the int range gives 0.
            Assert.Equal(0, convert.ToInteger(5000000000L));
            Assert.Equal(0, convert.ToLong("x"));
            Assert.False(convert.ToBoolean("1"));
            Assert.Equal(DateTime.MinValue, convert.ToDate("x"));
        }
    }
}
