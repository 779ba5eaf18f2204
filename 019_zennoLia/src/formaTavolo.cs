namespace zennoLia
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("037EC610-F901-4A5B-99C9-05AD42994FAB")]
    public enum formaTavolo
    {
        formaTavolo_Rettangolo = 0,
        formaTavolo_Ovale = 1,
        formaTavolo_L = 2
    }
}
