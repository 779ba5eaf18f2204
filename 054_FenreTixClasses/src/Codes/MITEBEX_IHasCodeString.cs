/*
 * Exposes a code as a plain read/write string, tagged through MITEBEX_DataInterfaceField as an
 * input-output data field, not a key.
 */
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;

namespace FenreTix.Classes.Codes {    
public interface MITEBEX_IHasCodeString
    {
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
        string CodeString { get; set; }
    }
}
