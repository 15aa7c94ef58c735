/*
 * Extension helpers for LINQ to XML values, null checks and delegate invocation; conversion
 * failures become caller-supplied defaults instead of exceptions, and the invoke helpers accept
 * unset delegates.
 */
using System;
using System.Xml.Linq;
using System.Xml;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using AlleVia.Common.Extensions;

namespace AlleVia.Common.Extensions
{
	public static class XmlExtension
	{
		public static XElement ToXElement( this XmlElement xmlElement )
		{
			if ( xmlElement == null )
				throw new ArgumentNullException( "xmlElement" );

			// Importing into a fresh document makes a deep copy, so the source element's document
			// is left untouched; the copy is then reparsed from its markup text.
			XmlDocument xmldoc = new XmlDocument();
			XmlNode clonedNode = xmldoc.ImportNode( xmlElement, true );
			return XElement.Parse( clonedNode.OuterXml );
		}

		public static XmlElement ToXmlElement( this XElement xelement )
		{
			if ( xelement == null )
				throw new ArgumentNullException( "xelement" );

			XmlDocument xmldoc = new XmlDocument();
			// The element is round-tripped through its text, so the returned element belongs to a
			// new XmlDocument rather than to any existing one.
			xmldoc.LoadXml( xelement.ToString() );
			return xmldoc.DocumentElement;
		}

		public static Version ToVersion( this XAttribute xattribute )
		{
			if ( xattribute == null )
				return null;

			return ToVersion( xattribute.Value, null );
		}

		public static Version ToVersion( this XElement xelement )
		{
			if ( xelement == null )
				return null;

			return ToVersion( xelement.Value, null );
		}

		/// <summary>
		/// Empty input or text that Version rejects yields defaultValue; for example "1.2.3" gives
		/// 1.2.3, while "1" throws inside the constructor, which needs at least major and minor
		/// parts, and returns the default.
		/// </summary>
		private static Version ToVersion( string version, Version defaultValue )
		{
			if ( !version.IsNullOrEmpty() )
			{
				try
				{
					return new Version( version );
				}
				catch { }
			}

			return defaultValue;
		}

		public static TResult GetValue<TResult>( this XAttribute attribute )
		{
			return GetValue<TResult>( attribute, default( TResult ) );
		}

		public static TResult GetValue<TResult>( this XAttribute attribute, TResult defaultValue )
		{
			// A missing attribute yields defaultValue without parsing; a present one goes through
			// ChangeType, which also falls back to defaultValue on bad text.
			return attribute != null ? (TResult) ChangeType( attribute.Value, typeof( TResult ), defaultValue ) : defaultValue;
		}

		public static TResult GetValue<TResult>( this XElement element )
		{
			return GetValue<TResult>( element, default( TResult ) );
		}

		public static TResult GetValue<TResult>( this XElement element, TResult defaultValue )
		{
			return element != null ? (TResult) ChangeType( element.Value, typeof( TResult ), defaultValue ) : defaultValue;
		}

		/// <summary>
		/// Nullable targets are converted to their underlying type, enums by name or number, and
		/// other types with invariant culture; any exception returns defaultValue. Example: "12"
		/// for int? becomes 12, while "1.5" for int throws FormatException and gives the default.
		/// </summary>
		private static object ChangeType( string value, Type conversionType, object defaultValue )
		{
			if ( conversionType == typeof( Version ) )
				return ToVersion( value, null ) ?? defaultValue;

			try
			{
				Type targetType = Nullable.GetUnderlyingType( conversionType ) ?? conversionType;
				object res = targetType.IsEnum ? Enum.Parse( targetType, value ) : Convert.ChangeType( value, targetType, System.Globalization.CultureInfo.InvariantCulture );
				// Parsed dates are shifted to UTC; text without zone information is treated as
				// local time by ToUniversalTime.
				if ( targetType == typeof( DateTime ) )
					res = ( (DateTime) res ).ToUniversalTime();

				return res;
			}
			catch
			{
				return defaultValue;
			}
		}
	}
}

namespace AlleVia.Common.Extensions
{
	public static class ObjectExtension
	{
		public static string ToStringEx( this object inputObject )
		{
			return inputObject.ToStringEx( string.Empty );
		}

		public static string ToStringEx( this object inputObject, string nullValue )
		{
			return inputObject != null ? inputObject.ToString() : nullValue;
		}

		public static void ThrowIfNull( this object inputObject )
		{
			if ( inputObject == null )
				throw new ArgumentNullException();
		}

		public static void ThrowIfNull( this object inputObject, string objectName )
		{
			if ( inputObject == null )
				throw new ArgumentNullException( objectName );
		}

		public static void ThrowIfDefault( this object inputObject )
		{
			// This compares values, so boxed defaults of value types are detected; null counts as default.
			if ( inputObject == null || object.Equals( inputObject, inputObject.GetType().GetDefaultValue() ) )
				throw new ArgumentException( "Parameter cannot have default value." );
		}

		public static void ThrowIfDefault( this object inputObject, string objectName )
		{
			if ( inputObject == null || object.Equals( inputObject, inputObject.GetType().GetDefaultValue() ) )
				throw new ArgumentException( "Parameter cannot have default value.", objectName );
		}

		/// <summary>
		/// The listed primitive types return true at once; any other value is judged by whether its
		/// ToString text parses as a double in the current culture, so (byte)7 gives true and a
		/// bool gives false.
		/// </summary>
		public static bool IsNumeric( this object inputObject )
		{
			if ( inputObject == null || inputObject is DateTime )
				return false;

			if ( inputObject is short || inputObject is int || inputObject is long ||
				inputObject is decimal || inputObject is float || inputObject is double )
				return true;

			try
			{
				double.Parse( inputObject.ToString() );
				return true;
			}
			catch { }

			return false;
		}

		/// <summary>
		/// Yields zero or one item lazily, so a null reference becomes an empty sequence.
		/// </summary>
		public static IEnumerable<T> Enumerate<T>( this T inputObject )
		{
			if ( inputObject != null )
				yield return inputObject;
		}
	}
}

namespace AlleVia.Common.Extensions
{
	public static class ActionExtension
	{
		public static void SmartInvoke<T>( this Action<T> action, T param )
		{
			if ( action != null )
				action( param );
		}

		public static void SmartInvoke( this Action action )
		{
			if ( action != null )
				action();
		}

		/// <summary>
		/// Calls the action only when testParam has no items, passing an empty sequence and
		/// returning true; a null testParam makes Any throw.
		/// </summary>
		public static bool InvokeEmpty<TParam, TTest>( this Action<IEnumerable<TParam>> action, IEnumerable<TTest> testParam )
		{
			if ( testParam.Any() )
				return false;

			action( Enumerable.Empty<TParam>() );
			return true;
		}

		/// <summary>
		/// Treats a null testParam as empty too, but then passes null rather than an empty sequence
		/// to the action.
		/// </summary>
		public static bool InvokeEmptyEx<TParam, TTest>( this Action<IEnumerable<TParam>> action, IEnumerable<TTest> testParam )
		{
			if ( testParam != null )
				return action.InvokeEmpty( testParam );

			action( null );
			return true;
		}

		/// <summary>
		/// Same as InvokeEmpty, but a null action is skipped while true is still returned.
		/// </summary>
		public static bool SmartInvokeEmpty<TParam, TTest>( this Action<IEnumerable<TParam>> action, IEnumerable<TTest> testParam )
		{
			if ( testParam.Any() )
				return false;

			action.SmartInvoke( Enumerable.Empty<TParam>() );
			return true;
		}

		public static bool SmartInvokeEmptyEx<TParam, TTest>( this Action<IEnumerable<TParam>> action, IEnumerable<TTest> testParam )
		{
			if ( testParam != null )
				return action.SmartInvokeEmpty( testParam );

			action.SmartInvoke( null );
			return true;
		}

		public static void Invoke( this Actions.Action action, object sender )
		{
			if ( action != null )
				action.OnExec( sender, EventArgs.Empty );
		}
	}
}
