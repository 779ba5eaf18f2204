using System;
using System.Linq;
using FenreTix.Classes.Reflection;
using Xunit;

// 054's reflection helpers as 050 and 055 call them (the enum drop-down's data source, descriptions, factories, plugins)
public class UtilsReflectionTests
{
    public enum Sala { Interna, Esterna, Dehors = Esterna }

    [Flags]
    public enum Turno { Pranzo = 1, Cena = 2 }

    public interface IStampante { }
    public abstract class StampanteBase : IStampante { }
    public class StampanteCassa : StampanteBase { }

    public class Conto { public Conto(string tavolo) { } }
    public class Scontrino { public Scontrino(string tavolo) { } }

    [Fact]
    public void EnumDataSourceTakesAnEnumWithAnAliasMember()
    {
        var source = MITEBEX_UtilsReflection.GetEnumDataSource<Sala>();

        Assert.Equal(2, source.Count);
        Assert.Equal("Interna", source["Interna"]);
    }

    [Fact]
    public void DescriptionOfCombinedFlagsIsTheirNames()
    {
        Assert.Equal("Pranzo, Cena", (Turno.Pranzo | Turno.Cena).GetDescription());
    }

    [Fact]
    public void ImplementorFoundInAnAssemblyIsAClassThatCanBeMade()
    {
        Type found = MITEBEX_UtilsReflection.FindImplementorClassInAssembly(typeof(IStampante).Assembly, typeof(IStampante));

        Assert.Equal(typeof(StampanteCassa), found);
    }

    [Fact]
    public void IdenticalConstructorsOfTwoTypesAreFound()
    {
        var pairs = MITEBEX_UtilsReflection.FindIdenticalConstructors(typeof(Conto), typeof(Scontrino));

        Assert.Equal(typeof(string), pairs.Single().Key.GetParameters().Single().ParameterType);
    }
}
