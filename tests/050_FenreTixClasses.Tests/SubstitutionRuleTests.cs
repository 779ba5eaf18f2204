using FenreTix.Classes.Text;
using Xunit;

public class SubstitutionRuleTests
{
    [Fact]
    public void DefaultSubstitutionRuleLeavesTheTextAsItIs()
    {
        Assert.Equal("Menu", new MITEBEX_SubstitutionRule().Apply("Menu"));
    }
}
