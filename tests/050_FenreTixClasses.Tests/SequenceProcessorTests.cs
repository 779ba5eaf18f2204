using FenreTix.Classes.SequenceProcessor;
using FenreTix.Classes.Utils;
using Xunit;

public class SequenceProcessorTests
{
    [Fact]
    public void SequenceProcessorIsFreeAgainAfterAFailedRun()
    {
        var p = new MITEBEX_SequenceProcessor_Double();
        Assert.Throws<MITEBEX_InvalidOperationException>(() => p.ProcessSequence(new[] { 1.0, 2.0 }));
        Assert.False(p.IsWorking);
    }
}
