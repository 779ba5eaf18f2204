/*
 * Supplies a fixed set of accented letters, symbols and box-drawing characters as a provider.
 */
using System.Collections.Generic;

namespace Due.Utils
{
    public class Due_ExoticCharactersProvider : Due_ICharactersProvider
    {
        public IEnumerable<char> GetCharacters()
        {
            return "èéòçàùÇüâäåêëïîìÄÅÉæÆôöòûÖÜø£Ø×ƒáíóúñÑªº¿®¬½¼¡«»░▓│┤ÁÂ↕À©".ToCharArray();
        }
    }
}
