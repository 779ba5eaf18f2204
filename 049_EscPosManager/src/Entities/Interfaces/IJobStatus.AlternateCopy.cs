using System;
using System.Runtime.InteropServices;

namespace EscPosManager.Entities.Interfaces
{
    [GuidAttribute("7B9CAB14-D1A9-1A56-333D-FAE7A3334BD8")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]       //Per evitare le virtual call table e avere una interfaccia di tipo dual.
    [ComVisible(true)]
    public interface IJobStatus
    {
        [DispId(1)]
        short ErrorCode { get; set; }
        [DispId(2)]
        String ErrorMessage { get; set; }
        [DispId(3)]
        bool Printed { get; set; }
        [DispId(4)]
        int IDJob { get; set; }
        [DispId(5)]
        String PrinterName { get; set; }
        [DispId(6)]
        String JobName { get; set; }
    }
}
