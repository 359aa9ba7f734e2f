using System;
using System.Collections;
using System.ComponentModel;
using System.Data;
using System.IO;
using System.Xml;
using System.Xml.Serialization;

namespace IxbeRix.Utilities
{
	/// <summary>
	/// Turns objects into what the object display's grid binds to and into editable XML text.
	/// </summary>
	public static class ObjectConverter
	{
		/// <summary>
		/// A DataSet gives its first table, a dictionary a Key/Value table, and a list or sequence
		/// of simple values a one-column Value table; other lists and IListSource pass as they are.
		/// Anything that is not a collection gives null.
		/// </summary>
		public static object ConvertToDataSource(object source)
		{
			DataSet ds = source as DataSet;
			if (ds != null)
				return ds.Tables.Count > 0 ? (object)ds.Tables[0] : ds;
			if (source is IListSource)
				return source;

			IDictionary dict = source as IDictionary;
			if (dict != null)
			{
				DataTable table = new DataTable();
				table.Columns.Add("Key", typeof(object));
				table.Columns.Add("Value", typeof(object));
				foreach (DictionaryEntry entry in dict)
					table.Rows.Add(entry.Key, entry.Value);
				return table;
			}

			IEnumerable items = source as IEnumerable;
			if (items == null || source is string)
				return null;

			IList list = source as IList ?? new ArrayList();
			if (!(source is IList))
				foreach (object item in items)
					list.Add(item);

			Type itemType = ItemType(source.GetType(), list);
			if (itemType != null && !IsSimple(itemType))
				return list;

			DataTable values = new DataTable();
			values.Columns.Add("Value", itemType != null && !itemType.IsEnum ? itemType : typeof(object));
			foreach (object item in list)
				values.Rows.Add(item ?? DBNull.Value);
			return values;
		}

		/// <summary>
		/// A string stays as it is, an XmlNode gives its XML, any other object the XML that
		/// XmlSerializer writes for it.
		/// </summary>
		public static string ConvertToEditableXml(object source)
		{
			if (source is string)
				return (string)source;
			if (source is XmlNode)
				return ((XmlNode)source).OuterXml;

			XmlSerializer serializer = new XmlSerializer(source.GetType());
			using (StringWriter writer = new StringWriter())
			{
				serializer.Serialize(writer, source);
				return writer.ToString();
			}
		}

		static Type ItemType(Type collectionType, IList list)
		{
			if (collectionType.HasElementType)
				return collectionType.GetElementType();
			foreach (Type i in collectionType.GetInterfaces())
				if (i.IsGenericType && i.GetGenericTypeDefinition() == typeof(System.Collections.Generic.IEnumerable<>))
					return i.GetGenericArguments()[0];
			return list.Count > 0 && list[0] != null ? list[0].GetType() : null;
		}

		static bool IsSimple(Type t)
		{
			return t.IsPrimitive || t.IsEnum || t == typeof(string) || t == typeof(decimal) || t == typeof(DateTime) || t == typeof(object);
		}
	}
}
