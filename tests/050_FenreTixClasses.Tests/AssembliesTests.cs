using System.IO;
using FenreTix.Classes.Reflection;
using FenreTix.Classes.Services;
using Xunit;

// 050's assembly helpers: the folder an assembly stands in, and the cache of assemblies loaded from a path
public class AssembliesTests
{
    [Fact]
    public void AssemblyFolderIsTheFolderOfTheAssemblyFile()
    {
        var a = typeof(MITEBEX_RootService).Assembly;
        string folder = Path.GetDirectoryName(a.Location);
        Assert.Equal(folder, MITEBEX_AssemblyHelper.GetAssemblyFolderName(a));
        Assert.Equal(folder, MITEBEX_AssemblyHelper.GetAssemblyFolderName(a.GetName()));
    }

    [Fact]
    public void CachingAnAssemblyFromItsPathTellsSubscribersOnce()
    {
        var cache = new MITEBEX_DynamicAssembliesCache(new MITEBEX_RootService());
        int told = 0;
        cache.AssemblyCached += (s, e) => told++;
        Assert.NotNull(cache.CacheAssembly(typeof(MITEBEX_RootService).Assembly.Location));
        Assert.Equal(1, told);
    }
}
