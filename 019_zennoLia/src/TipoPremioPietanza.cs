using PrinterDriverV10;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Utilities2bit;

namespace zennoLia
{
    [Guid("AC791005-E31D-4F11-B959-48CB2BF0B938")]
    public enum TipoPremioPietanza
    {
        TipoPremioPietanza_NO,
        TipoPremioPietanza_SiPerc,
        TipoPremioPietanza_SiVal,
        TipoPremioPietanza_SiValLibero
    }
}
