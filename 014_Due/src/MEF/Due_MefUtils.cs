/*
 * Helpers over MEF: one pulls an instance of a type from a composition container by matching
 * contract names. Two extension methods read ExportMetadata attributes from an object's type and
 * look up a value by name, with GetExportMetadataAttributes producing the list that
 * GetMetadataValue searches.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using System.ComponentModel.Composition.Hosting;
using System.Linq;
using System.ComponentModel.Composition.Primitives;
using System.Linq.Expressions;
using Due.Utils;

namespace Due.MEF
{
	public static class Due_MefUtils
	{
		public static T GetNewInstance<T>(CompositionContainer cc) where T : class
		{
			if (cc == null)
			{
				throw new ArgumentNullException("cc", "Cannot generate a new instance from a null container");
			}

			// Builds an import whose constraint accepts export definitions whose contract name
			// equals T's full name, with zero-or-more cardinality so finding no match is not an
			// error.
			ParameterExpression cp = Expression.Parameter(typeof(ExportDefinition), "p");
			ImportDefinition importDef = new ImportDefinition(
				Expression.Lambda<Func<ExportDefinition, bool>>(
					Expression.Equal(
						Expression.Property(cp, typeof(ExportDefinition).GetMethod("get_ContractName")),
						Expression.Property(Expression.Constant(typeof(T), typeof(Type)), typeof(Type).GetMethod("get_FullName"))
					),
					cp
				),
				typeof(T).FullName,
				ImportCardinality.ZeroOrMore,
				true,
				true
			);


			var exports = cc.GetExports(importDef);

			T value = default(T);
			// Each match overwrites value, so the result comes from the last export: null when
			// none match or when that last value is not a T.
			foreach (Export export in exports)
			{
				value = export.Value as T;
			}

			return value;
		}

		/// <summary>
		/// Looks for a metadata value in a given 'ExportMetadata' attributes collection
		/// </summary>
		/// <param name="metadataAttributes">An object's CustomAttributes containing the 'ExportMetadata' attributes</param>
		/// <param name="key">The key of the metadata value to look for</param>
		public static object GetMetadataValue(this List<System.ComponentModel.Composition.ExportMetadataAttribute> metadataAttributes, string key)
		{
			if (metadataAttributes == null)
			{
				throw new ArgumentNullException("metadataAttributes", "Cannot get a metadata attribute value from a null list");
			}

			if (!Due_StringUtils.HasContent(key))
			{
				throw new ArgumentException("Cannot get a metadata attribute value from a null or empty key", "key");
			}

			// Matches names with case-sensitive string equality and takes the first attribute, so
			// with duplicate keys the earliest in list order wins; a missing key returns null
			// rather than throwing.
			var result = (from p in metadataAttributes
						  where p.Name == key
						  select p).FirstOrDefault();

			if (result == null)
			{
				return null;
			}

			return result.Value;
		}


		public static List<ExportMetadataAttribute> GetExportMetadataAttributes(this object value)
		{
			if (value == null)
			{
				throw new ArgumentNullException("value", "Cannot get the metadata attributes from a null value");
			}

			// Reads attributes from the runtime type, including inherited ones, and selects
			// ExportMetadataAttribute instances by comparing assembly-qualified type names.
			List<ExportMetadataAttribute> metadataAttributes = (from attr in value.GetType().GetCustomAttributes(true)
																where attr != null && attr.GetType().AssemblyQualifiedName == typeof(ExportMetadataAttribute).AssemblyQualifiedName
																select (ExportMetadataAttribute)attr).ToList();
			return metadataAttributes;
		}
	}
}
