/*
 * Exception types for the common library: initialization failures form a hierarchy under
 * InitializationException, split into plugin and resource loading branches, while GeneralException
 * offers format-string constructors.
 */
using System;

namespace AlleVia.Common
{
	#region NotFoundException
	/// <summary>
	/// Wyjątek rzucany, gdy coś nie zostanie znalezione.
	/// </summary>
	public class NotFoundException : Exception
	{
		/// <summary>
		/// Konstruktor.
		/// </summary>
		public NotFoundException( string message )
			: base( message )
		{
		}
	}
	#endregion

	#region InitializationException
	/// <summary>
	/// Catching this type also catches plugin, resource, invalid resource and dynamic inspection
	/// failures, which all derive from it.
	/// </summary>
	public class InitializationException : ApplicationException
	{
		public InitializationException( string message )
			: base( message )
		{
		}

		public InitializationException( string message, Exception innerException )
			: base( message, innerException )
		{
		}
	}

	#region PluginLoadingException
	public class PluginLoadingException : InitializationException
	{
		public PluginLoadingException( string message )
			: base( message )
		{
		}
	}
	#endregion

	#region ResourceLoadingException
	public class ResourceLoadingException : InitializationException
	{
		/// <summary>
		/// Chains to the two-argument constructor with a null inner exception.
		/// </summary>
		public ResourceLoadingException( string message )
			: this( message, null )
		{
		}

		public ResourceLoadingException( string message, Exception innerException )
			: base( message, innerException )
		{
		}
	}

	#region InvalidResourceException
	public class InvalidResourceException : ResourceLoadingException
	{
		public InvalidResourceException( string message )
			: base( message )
		{
		}
	}
	#endregion

	#endregion
	#endregion

	#region GeneralException
	/// <summary>
	/// Wyjątek ogólny powstały w aplikacji.
	/// </summary>
	public class GeneralException : ApplicationException
	{
		/// <summary>
		/// The message is built with string.Format, so new GeneralException("Item {0} missing", 5)
		/// reads "Item 5 missing"; a call with only a message binds to the plain string constructor
		/// instead, so braces there are not formatted.
		/// </summary>
		public GeneralException( string messageFormat, params object[] args )
			: base( string.Format( messageFormat, args ), null )
		{
		}
		
		/// <summary>
		/// A call with exactly a message and an exception binds to the non-params constructor,
		/// which uses the message unformatted.
		/// </summary>
		public GeneralException( string messageFormat, Exception innerException, params object[] args )
			: base( string.Format( messageFormat, args ), innerException )
		{
		}

		/// <summary>
		/// Konstruktor.
		/// </summary>
		/// <param name="message">Komunikat.</param>
		/// <param name="innerException">Wyjątek wewnętrzny.</param>
		public GeneralException( string message, Exception innerException )
			: base( message, innerException )
		{
		}

		/// <summary>
		/// Konstruktor.
		/// </summary>
		/// <param name="message">Komunikat.</param>
		public GeneralException( string message )
			: base( message )
		{
		}

		/// <summary>
		/// Konstruktor.
		/// </summary>
		public GeneralException()
			: base( "An exception has occured" )
		{
		}
	}
	#endregion

	#region DynamicInspectionException
	/// <summary>
	/// Derives from PluginLoadingException, so handlers for plugin or initialization failures also
	/// catch it.
	/// </summary>
	public class DynamicInspectionException : PluginLoadingException
	{
		public DynamicInspectionException( string message )
			: base( message )
		{
		}
	}
	#endregion
}
