/*
 * An abstract text filter. Subclasses supply the text of a target object, and Match checks that
 * text for the search words as case-insensitive substrings, then combines the hits by AND, OR or
 * NOT.
 */
using FenreTix.Classes.Utils;
using System;

namespace FenreTix.Classes.Text
{
	public abstract class MITEBEX_ContainsWords<T>
	{
		private static readonly string[] _splitStrings = new string[] { " " };
		private string[] _words;
		private MITEBEX_MatchOperator _matchOp;

		public abstract string GetStringContentFromTargetObject(T s);
		public MITEBEX_ContainsWords(string[] w, MITEBEX_MatchOperator mOp)
		{
			_words = w;
			MITEBEX_Utils.SafeTrim(_words);
			_matchOp = mOp;
		}
		public MITEBEX_ContainsWords(string w, MITEBEX_MatchOperator mOp)
		{
			// The string constructor splits on spaces and drops empty pieces, so " red  car "
			// gives the words "red" and "car".
			_words = MITEBEX_Utils.SafeCastToString(w).Split(_splitStrings, StringSplitOptions.RemoveEmptyEntries);
			MITEBEX_Utils.SafeTrim(_words);
			_matchOp = mOp;
		}

		public string[] Words
		{
			get { return _words; }
			set { _words = value; }
		}
		public MITEBEX_MatchOperator MatchOperator { get { return _matchOp; } }

		public Predicate<T> Match { get { return IsMatch; } }

		////====================================================================================
		private bool IsMatch(T s)
		////====================================================================================
		{
			//if string is empty then return no match
			if (_words.Length == 0) return false;

			//if string is a star then return all data
			if (_words.Length == 1 && _words[0] == "*") return true;

			string sw = GetStringContentFromTargetObject(s);

			//match result
			var wm = 0;

			//word matching result
			var wcount = _words.Length;
			foreach (string searchWord in _words)
			{
				// The test is a substring search, so "car" counts as found in "Scarlet".
				if (sw.IndexOf(searchWord, System.StringComparison.InvariantCultureIgnoreCase) >= 0)
					wm += 1;
			}

			// Example: words "red" and "car" against the text "red bike" give wm 1 and wcount 2,
			// so AND is false, OR true and NOT false. A lone "*" has already matched everything,
			// and an empty word list matches nothing whatever the operator.
			switch (_matchOp)
			{
				case MITEBEX_MatchOperator.AND:
					return (wm == wcount);
				case MITEBEX_MatchOperator.OR:
					return (wm > 0);
				case MITEBEX_MatchOperator.NOT:
					return (wm == 0);
				default:
					return false;
			}
		}
	}
}
