/*
 * Stores one keyed text entry: a main value plus optional named property strings, where a null or
 * empty property name always addresses the main value. Property strings live in a map that is
 * created only when the first non-null one is added, and reads fall back to a shared empty map, so
 * Properties and Values never expose null.
 */
using System;
using System.Collections.Generic;

namespace AlleVia.Common.LangResImpl
{
	public class LRSItem
	{
		private string _id;
		private string _value;
		/// <summary>
		/// Stays null until SetValue adds a property.
		/// </summary>
		private LRSDictionary<string> _propVals;
		public LRSItem()
		{
		}
		public LRSItem(string iD)
		{
			this._id = iD;
		}

		public string ID { get => _id; set => _id = value; }
		public string Value { get => _value; set => _value = value; }
		public System.Collections.Generic.Dictionary<System.String, System.String>.KeyCollection Properties
		{
			get
			{
				return (_propVals == null ? PROP_VALS_EMPTY.Keys : _propVals.Keys);
			}
		}

		public System.Collections.Generic.Dictionary<System.String, System.String>.ValueCollection Values
		{
			get
			{
				return (_propVals == null ? PROP_VALS_EMPTY.Values : _propVals.Values);
			}
		}

		public bool HasProperty(System.String property)
		{
			if (string.IsNullOrEmpty(property))
				return (!(_value == null));
			else
				return (!(_propVals == null) && _propVals.ContainsKey(property));
		}

		public System.String GetValue(System.String property)
		{
			if (string.IsNullOrEmpty(property))
				return _value;
			else if (HasProperty(property))
				return _propVals[property];
			else
				return null;
		}

		/// <summary>
		/// With overwrite false, only missing entries are filled: setting "x" to "a" and then to
		/// "b" leaves "a". A null value removes the property, but only when overwrite is true.
		/// </summary>
		public void SetValue(System.String property, System.String value, bool overwrite)
		{
			if (string.IsNullOrEmpty(property))
			{
				if (overwrite || (_value == null))
					_value = value;
				return;
			}
			bool hasThat = HasProperty(property);
			if (value == null) // Removing
			{

				if (hasThat && overwrite)
					_propVals.Remove(property);
			}
			else
			{
				if (hasThat)
				{
					if (overwrite)
						_propVals[property] = value;
				}
				else // Adding.
				{
					if (_propVals == null)
						_propVals = new LRSDictionary<System.String>();

					_propVals.Add(property, value);
				}
			}
		}
		// Convenience method to check if a value is empty.
		public bool IsEmpty(System.String property)
		{
			return System.String.IsNullOrEmpty(GetValue(property));
		}

		private static readonly LRSDictionary<string> PROP_VALS_EMPTY = new LRSDictionary<System.String>(0);
	}
}
