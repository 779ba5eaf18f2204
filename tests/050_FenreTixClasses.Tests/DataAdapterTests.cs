using FenreTix.Classes.DesignPatterns.Adapter;
using Xunit;

public class DataAdapterTests
{
    [Fact]
    public void DoublesKeepTheirValuesInTheDataTable()
    {
        var dt = new MITEBEX_DataAdapter().GetDataTable<double>(new[] { 1.5, 2.25 });
        Assert.Equal(2, dt.Rows.Count);
        Assert.Equal(2.25, dt.Rows[1][0]);
    }
}
