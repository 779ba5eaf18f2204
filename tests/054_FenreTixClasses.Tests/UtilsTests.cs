using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Utils;
using Xunit;

public class CodedExceptionTests
{
    [Fact]
    public void CodedExceptionsCarryTheirCodeAtTheHeadOfTheMessage()
    {
        var e = new MITEBEX_DeserializationException(1133, "bad template", new InvalidOperationException("inner"));
        Assert.Equal(1133, e.Code);
        Assert.StartsWith("[ErrorCode=1133] ", e.Message);
        Assert.EndsWith("bad template", e.Message);
        Assert.IsAssignableFrom<MITEBEX_IException>(e);
        Assert.Equal("[ErrorCode=7] x", MITEBEX_Exception.GetErrorMessage(7, "x"));

        var p = new MITEBEX_ParameterException(42, "wrong", "name", 3);
        Assert.Equal(42, p.Code);
        Assert.Contains("Error in parameter name with value 3", p.ToString());
    }
}

public class UtilsTests
{
    [Fact]
    public void SafeCastsFallBackToTheDefaultAndKeepBounds()
    {
        Assert.Equal(12, "12".SafeCastToInt32(-1));
        Assert.Equal(-1, "x12".SafeCastToInt32(-1));
        Assert.Equal(-1, DBNull.Value.SafeCastToInt32(-1));
        Assert.Equal(10, MITEBEX_Utils.SafeCastToInt32(50, 1, 10));
        Assert.Equal(1, MITEBEX_Utils.SafeCastToInt32(-3, 1, 10));
        Assert.Equal(1000, MITEBEX_Utils.SafeCastToInt32("bad", 1000, 100, 30000));
        Assert.True(MITEBEX_Utils.SafeCastToBool("1", false));
        Assert.False(MITEBEX_Utils.SafeCastToBool("False", true));
        Assert.True(MITEBEX_Utils.SafeCastToBool("maybe", true));
        Assert.Equal("def", ((object)null).SafeCastToString("def"));
        Assert.Equal("", MITEBEX_Utils.SafeCastToStringIfEmptyOrNull("", ""));
        Assert.Equal("d", MITEBEX_Utils.SafeCastToStringIfEmptyOrNull("", "d"));
        Assert.Equal(3.0, MITEBEX_Utils.SafeCastToDouble(new[] { 1, 3 }, 1));
        Assert.Equal(0.0, MITEBEX_Utils.SafeCastToDouble(new[] { 1, 3 }, 2));
    }

    [Fact]
    public void CsvListsRoundTripTrimmedAndSkipEmptyItems()
    {
        var list = MITEBEX_Utils.FromCSVToStringList(" admin, ,users ,");
        Assert.Equal(new List<string> { "admin", "users" }, list);
        Assert.Equal("admin,users", list.GetCSV());
        Assert.Equal(new List<int> { 1, 3 }, MITEBEX_Utils.FromCSVToIntList("1,x,3", new[] { "," }, StringSplitOptions.RemoveEmptyEntries));
        Assert.Equal(new[] { "a", "b" }, MITEBEX_Utils.SplitForTrimmedContents(" a ,, b", new[] { ',' }));
    }

    [Fact]
    public void StringHelpersFindSplitAndEscape()
    {
        Assert.False("  ".HasReadableContent());
        Assert.Equal(2, MITEBEX_Utils.NumberOfOccurrences("abAbab", "ab", true));
        Assert.Equal(3, MITEBEX_Utils.NumberOfOccurrences("abAbab", "ab", false));
        string left = null, right = null;
        Assert.True(MITEBEX_Utils.SplitOnce("node[@a='1']", "[", ref left, ref right));
        Assert.Equal("node", left);
        Assert.Equal("@a='1']", right);
        Assert.Equal("it\\'s \\\"x\\\"\\n", MITEBEX_Utils.SafeCastToJSString("it's \"x\"\n"));
        Assert.Equal("b", MITEBEX_Utils.GetFirstNotEmptyAndNotNullString(null, "", "b"));
        Assert.Equal(1, MITEBEX_Utils.CountTrueValues(false, true, false));
        Assert.Equal("Version: 1.2,\r\n".Replace("\r\n", Environment.NewLine),
            MITEBEX_Utils.GetSimpleParameterValue("Version", " 1.2 ", 0, false, true, MITEBEX_Utils.MITEBEX_ParameterValuePairStyle.CommaNewLine));
    }

    [Fact]
    public void UniqueDatesGrowAndRfc822IsInGmt()
    {
        DateTime a = MITEBEX_Utils.GetNewUniqueDateTime();
        DateTime b = MITEBEX_Utils.GetNewUniqueDateTime();
        Assert.True(b > a);
        Assert.Equal("Tue, 10 Jun 2003 09:41:01 GMT", MITEBEX_Utils.GetRFC822Date(new DateTime(2003, 6, 10, 9, 41, 1, DateTimeKind.Utc)));
    }

    [Fact]
    public void EnsureFolderForFileCreatesTheMissingFolder()
    {
        string file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "sub", "a.xml");
        MITEBEX_Utils.EnsureFolderForFile(file);
        Assert.True(Directory.Exists(Path.GetDirectoryName(file)));
    }
}

public class UtilsReflectionTests
{
    private enum Colour { [Description("Rosso")] Red, Green }

    private class Src { public int A { get; set; } public string B { get; set; } }

    [Fact]
    public void ReflectionHelpersDescribeEnumsAndCopyProperties()
    {
        Assert.Equal("Rosso", Colour.Red.GetDescription());
        Assert.True(typeof(MITEBEX_DeserializationException).IsTypeDerivedFromType(typeof(MITEBEX_Exception)));
        Assert.False(typeof(string).IsTypeDerivedFromType(typeof(MITEBEX_Exception)));
        var dst = new Src();
        new Src { A = 5, B = "x" }.CopyPropertiesTo(dst);
        Assert.Equal(5, dst.A);
        Assert.Equal("x", dst.B);
    }
}
