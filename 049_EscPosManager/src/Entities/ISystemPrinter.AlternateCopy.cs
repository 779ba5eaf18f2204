using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities
{
    [GuidAttribute("7B9CAB14-D1A9-6BA7-984D-FAE7A1114BD8")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]       //Per evitare le virtual call table e avere una interfaccia di tipo dual.
    [ComVisible(true)]
    public interface ISystemPrinter
    {
        [DispId(1)]
        bool IsDefault { get; set; }
        [DispId(2)]
        bool IsNetPrinter { get; set; }
        [DispId(3)]
        String Name { get; set; }
        [DispId(4)]
        bool IsRawOnly { get; set; }
        [DispId(5)]
        bool IsLocal { get; set; }
        [DispId(6)]
        String DriverName { get; set; }
    }
}
