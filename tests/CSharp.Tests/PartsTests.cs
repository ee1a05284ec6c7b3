/*
 * Tests the parts end to end: functions are checked by their return values, and those that send
 * rows are checked by capturing what they print to standard output.
 */
using System;
using System.IO;
using Xunit;

// One class, as tests that read standard output must not run in parallel.
public class PartsTests
{
    /// <summary>
    /// Each call swaps in a fresh writer, so the text returned holds only what that call printed.
    /// </summary>
    static string Piped(Action call)
    {
        var output = new StringWriter();
        Console.SetOut(output);
        call();
        return output.ToString();
    }

    [Fact]
    public void CalcHashGivesUppercaseMd5()
    {
        Assert.Equal("900150983CD24FB0D6963F7D28E17F72", Demo3.CDemo3.CalcHash("abc").Value);
        // These two characters differ only in their UTF-8 bytes, so the hash must see non-ASCII
        // input.
        Assert.NotEqual(Demo3.CDemo3.CalcHash("é").Value, Demo3.CDemo3.CalcHash("è").Value);
        Assert.True(Demo3.CDemo3.CalcHash(System.Data.SqlTypes.SqlString.Null).IsNull);
    }

    [Fact]
    public void MyNetSeriesSumsDownToOneAndIsZeroBelow()
    {
        Assert.Equal(10, Demo_6.CMyNetSeries.MyNetSeries(4).Value);
        Assert.Equal(0, Demo_6.CMyNetSeries.MyNetSeries(-1).Value);
    }

    [Fact]
    public void InsertRowPipesEveryRow()
    {
        // Random values keep old rows from matching, and the second call's output must still
        // include the first row.
        string first = Guid.NewGuid().ToString(), second = Guid.NewGuid().ToString();
        Piped(() => Demo2.Demo2.InsertRow(first));
        string rows = Piped(() => Demo2.Demo2.InsertRow(second));
        Assert.Contains(first + "\n", rows);
        Assert.Contains(second + "\n", rows);
    }

    /// <summary>
    /// This test relies on the database already holding a row with key 1 and the value "new value
    /// 1".
    /// </summary>
    [Fact]
    public void DatnetPipesTheRowWithThatKey() =>
        Assert.Equal("new value 1|1\n", Piped(() => Demo_6.CMyNETDA.DATNET(1)));
}
