using System;
using System.Runtime.InteropServices;

namespace DataServiceWrapper.Interfaces
{
    /// <summary>
    /// What WrapperConfigurator.BuildHandler hands back: a handler of one kind of data (HandlerTypes).
    /// </summary>
    [Guid("7B3CAB33-A3D3-6BA7-984D-DDE1C9876C9F")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IHandler
    {
    }
}
