using System;
using System.Collections;
using Due.Sys;
using Due.Utils;
using Xunit;

namespace Due.Tests
{
    public class UtilsTests
    {
        [Fact]
        public void DiscountChainIsAppliedOneDiscountAfterTheOther()
        {
            Assert.Equal(81d, Due_MathUtils.GetImponibileScontato(100, 10, 10, null, null), 6);
            Assert.Equal(100d, Due_MathUtils.GetImponibileScontato(100, null, null, null, null), 6);
        }

        [Fact]
        public void TolerantConversionsFallBackToTheDefault()
        {
            Assert.Equal(42, "42".ToInt32NotNullable(-1));
            Assert.Equal(-1, "abc".ToInt32NotNullable(-1));
            Assert.Equal(true, "1".ToBoolNullable(false));
            Assert.Equal(5, new Hashtable { { "x", "5" } }.SafeGet("x", 0));
            Assert.Equal(9, new Hashtable().SafeGet("x", 9));
        }

        [Fact]
        public void StringHelpers()
        {
            Assert.True("a".HasContent());
            Assert.False("".HasContent());
            Assert.False(((string)null).HasContent());
            Assert.Equal("fallback", ((object)null).ToString("fallback"));
            Assert.Equal("Order Row 2", "OrderRow2".FromCamelCasingToPhrase());
            Assert.Equal("007", 7.PadInteger(3));
        }

        [Fact]
        public void CompactReverseDateTimeRoundTrips()
        {
            var d = new DateTime(2010, 4, 30, 13, 5, 9);
            string token = d.GetCompactReverseDateTime();

            Assert.Equal("20100430130509", token);
            Assert.Equal(d, Due_DateUtils.FromCompactReverseDateTime(token));
        }

        [Fact]
        public void EnumNamesOfJoinedAliasesStayTheOriginalOnes()
        {
            Assert.Equal("Succeeded", Due_DiagnosysResult.Ok.ToString());
            Assert.Equal("NotExecuted", Due_DiagnosysResult.None.ToString());
            Assert.Equal("Warning", Due.Data.Due_StorageAlertLevel.UnderAlertQty.ToString());
            Assert.Equal(Due.Data.Due_StorageAlertLevel.Excedeed, Due.Data.Due_StorageAlertLevel.OutOfStorage);
        }

        [Fact]
        public void PhoneNumberIsCleanedBeforeItIsValidatedAndKept()
        {
            var phone = new Due.Communication.Due_TelephoneNumber();
            phone.Value = "+39 0544 123456";
            Assert.Equal("00390544123456", phone.ToString());
            Assert.Equal("0544123456", Due.Communication.Due_CommunicationUtils.CleanPhoneNumber("0544/123456"));
        }

        [Fact]
        public void EmptyArgumentValueAfterAnInvalidArgumentGivesTheInvalidFlag()
        {
            Hashtable args = Due_ApplicationArgumentsUtils.Parse(new[] { "stray", "/user=" });
            Assert.Equal("true", args["Invalid"]);
        }

        class CountSource { public int Items { get; set; } public string Name { get; set; } }
        class ListTarget { public System.Collections.Generic.List<string> Items { get { return new System.Collections.Generic.List<string>(); } } public string Name { get; set; } }

        [Fact]
        public void CopyPropertiesPassesOverAReadOnlyPropertyOfAnotherType()
        {
            var target = new ListTarget();
            Due_ReflectionUtils.CopyProperties(new CountSource { Items = 3, Name = "Rossi" }, target);
            Assert.Equal("Rossi", target.Name);
        }

        [Fact]
        public void ConcatTakesAnyEnumerable()
        {
            Assert.Equal(new[] { 1, 2, 3 }, Due_StringUtils.Concat<int>(new System.Collections.Generic.List<int> { 1, 2 }, new[] { 3 }));
        }

        [Fact]
        public void EncodeTo64KeepsAccentedLetters()
        {
            Assert.Equal("Caffè", System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(Due_StringUtils.EncodeTo64("Caffè"))));
        }

        [Fact]
        public void SignedNumbersPassTheNumericCharsChecks()
        {
            Assert.True(Due_StringUtils.AreAllValidNumericDoubleChars((-1.5).ToString()));
            Assert.True((-15).ToString().AreAllValidNumericIntChars());
        }
    }
}
