using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities.Interfaces
{
    [GuidAttribute("7B9CAB14-D1A9-6BA7-984D-DDE7A5566CA0")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]       //Per evitare le virtual call table e avere una interfaccia di tipo dual.
    [ComVisible(true)]
    public interface IJobPolicy
    {
        [DispId(1)]
        int JobID { get; set; }
        [DispId(2)]
        EthernetPrinter Printer { get; set; }
        [DispId(3)]
        int Ttl { get; set; }
        [DispId(4)]
        String JobName { get; set; }
    }
}
