using FenreTix.Classes.Application;
using Xunit;

public class ApplicationArgumentsTests
{
    [Fact]
    public void ARepeatedArgumentKeepsTheLastValue()
    {
        var args = new MITEBEX_ApplicationArgumentsProcessor(new[] { "table=4", "table=5" });
        Assert.Equal(5, args.GetArgumentValue_Int32("table", 0));
    }
}
