/*
 * Holds a client keyed by an integer ID with a description; once IsReadOnly is set through the
 * full constructor, both setters throw InvalidOperationException. Equality, hashing, == and != and
 * ordering all use ID alone, so clients sharing an ID but not a description are equal.
 */
using System;
using Due.OrderMan.Core;
namespace Due.OrderMan.Clienti
{
	/// <summary>
	/// <para>Represents an OrderMan client.</para>
	/// </summary>
	public sealed class Due_OrderManCliente : IComparable<Due_OrderManCliente>
	{
		public Due_OrderManCliente()
		{
		}

		public Due_OrderManCliente(int id, string description, bool isReadOnly)
		{
			ID = id;
			Description = description;
			// Assigned last, because setting it to true first would make the ID and Description
			// setters above throw.
			IsReadOnly = isReadOnly;
		}

		private int _id = 0;
		public int ID
		{
			get { return _id; }
			set { if (IsReadOnly) { throw new InvalidOperationException("Cannot change the ID of a read-only " + GetType().Name); } _id = value; }
		}

		private string _description;
		public string Description
		{
			get { return _description; }
			set { if (IsReadOnly) { throw new InvalidOperationException("Cannot change the Description of a read-only " + GetType().Name); } _description = value; }
		}

		/// <summary>
		/// <para>Gets a value that determines whether this client is read-only.</para>
		/// </summary>
		/// <returns>Returns <see langword="true" /> if this client is read-only.</returns>
		/// <remarks>
		/// <para>If the property is <see langword="true" />, attempts to change any value will throw a runtime exception.</para>
		/// </remarks>
		public bool IsReadOnly { get; private set; }

		public override bool Equals(object obj)
		{
			// Cast to object so the null test does not call the overloaded == operator.
			if ((object) obj == null)
			{
				return false;
			}
			var session = obj as Due_OrderManCliente;
			if ((object) session == null)
			{
				return false;
			}
			return ID == session.ID;
		}

		public bool Equals(Due_OrderManCliente p)
		{
			if ((object) p == null)
			{
				return false;
			}
			return ID == p.ID;
		}

		public override int GetHashCode()
		{
			// Hashes ID only, matching Equals, so equal clients share a hash code.
			return ID.GetHashCode();
		}

		public static bool operator ==(Due_OrderManCliente a, Due_OrderManCliente b)
		{
			if (ReferenceEquals(a, b))
			{
				return true;
			}
			// The object casts keep these null tests from re-entering this operator.
			if ((object) a == null || (object) b == null)
			{
				return false;
			}
			return a.ID == b.ID;
		}

		public static bool operator !=(Due_OrderManCliente a, Due_OrderManCliente b)
		{
			return !(a == b);
		}

		public int CompareTo(Due_OrderManCliente other)
		{
			// Uses the overloaded ==, which is false for a client against null, so null sorts
			// before every client; ID 3 against ID 7 gives a negative result.
			if (other == null)
			{
				return 1;
			}
			return ID.CompareTo(other.ID);
		}
	}
}
