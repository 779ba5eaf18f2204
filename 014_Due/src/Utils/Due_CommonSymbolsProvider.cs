/*
 * Supplies a fixed set of punctuation and symbol characters as a provider.
 */
using System.Collections.Generic;

namespace Due.Utils
{
    public class Due_CommonSymbolsProvider : Due_ICharactersProvider
    {
        public IEnumerable<char> GetCharacters()
        {
            return "/*-+-_.:,;!\"£$%&\\()=?^'|<>[]{}~@#°§".ToCharArray();
        }
    }
}
