/*
 * Yields the 26 uppercase letters from A to Z in order, lazily, on each enumeration.
 */
using System;
using System.Collections.Generic;

namespace Due.Utils
{
	public class Due_EnglishAlphabetProvider :Due_ICharactersProvider
	{
		#region ILatinAlphabetProvider Membri di

		public IEnumerable<Char> GetCharacters()
		{
			for (Char c='A'; c <= 'Z'; c++)
			{
				yield return c;
			}
		}

		#endregion

    }
}
