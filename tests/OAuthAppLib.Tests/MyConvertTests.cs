/*
 * Pins MyConvert's lenient conversions: null, DBNull, blank or unparsable input gives each type's
 * default instead of failing, while good input converts; Unix time and InRange are checked at
 * exact values.
 */
using System;
using OAuthAppLib;
using Xunit;

public class MyConvertTests
{
    [Fact]
    public void EmptyOrUnconvertibleInputYieldsTheDefault()
    {
        foreach (var v in new object[] { null, DBNull.Value, "   ", "abc" })
        {
            Assert.Equal(0, MyConvert.ToInt32(v));
            Assert.Equal(0m, MyConvert.ToDecimal(v));
            Assert.False(MyConvert.ToBoolean(v));
            Assert.Equal(DateTime.MinValue, MyConvert.ToDateTime(v));
        }
        Assert.Equal(string.Empty, MyConvert.ToString(DBNull.Value));
        // 70000 is past Int16's top of 32767, and the expected result is 0, the default.
        Assert.Equal((short)0, MyConvert.ToInt16("70000"));
    }

    [Fact]
    public void GoodInputConverts()
    {
        Assert.Equal(42, MyConvert.ToInt32("42"));
        Assert.Equal(12.5m, MyConvert.ToDecimal("12.5"));
        Assert.True(MyConvert.ToBoolean("True"));
        // A numeric string other than zero is expected to read as true.
        Assert.True(MyConvert.ToBoolean("5"));
        Assert.Equal(new DateTime(2020, 1, 2), MyConvert.ToDateTime("2020-01-02"));
    }

    [Fact]
    public void UnixTimeRoundTripsAndRangeBoundsAreInclusive()
    {
        // 86400 seconds is one day, so this is midnight of the day after the epoch, in UTC.
        Assert.Equal(new DateTime(1970, 1, 2, 0, 0, 0, DateTimeKind.Utc), MyConvert.FromUnixTime(86400));
        Assert.Equal(86400, MyConvert.ToUnixTime(MyConvert.FromUnixTime(86400)));
        var d = new DateTime(2020, 1, 1);
        // Both ends count: d lies in [d, d+1 day], while d+2 days falls outside.
        Assert.True(MyConvert.InRange(d, d, d.AddDays(1)));
        Assert.False(MyConvert.InRange(d.AddDays(2), d, d.AddDays(1)));
    }
}
