using System;
using System.Reflection;

using AlleVia.Common.Persistence.Reflection;
using AlleVia.Common.Extensions;

namespace AlleVia.Common.Base
{
	#region Function
	/// <summary>
	/// Parameterless function.
	/// </summary>
	public class Function<TResult>: IFunction<TResult>, IRebindable
	{
		/// <summary>
		/// Bound delegate; it may be replaced later by RebindDelegates.
		/// </summary>
		private Func<TResult> function;
		
		/// <summary>
		/// Constructor.
		/// </summary>
		public Function( Func<TResult> function )
		{
			// A null delegate is rejected here, so Execute never has to check for one.
			function.ThrowIfNull();
			this.function = function;
		}

		#region IFunction<TResult> Members

		/// <summary>
		/// Executes the contained function.
		/// </summary>
		public TResult Execute()
		{
			// Runs the delegate on each call; the result is not cached.
			return function();
		}

		#endregion
		
		#region IRebindable Members

		/// <summary>
		/// Rebinds function's delegates.
		/// </summary>
		public void RebindDelegates( object anotherInstance )
		{
			// Moves the delegate onto another object that has a method matching the current
			// delegate's method, so a stored call can target a new instance.
			anotherInstance.ThrowIfNull();

			// FindCompatibleMethod returns null when there is no match, which leads to the
			// exception below.
			MethodInfo method = anotherInstance.GetType().FindCompatibleMethod( function.Method );
			if ( method != null )
				function = (Func<TResult>) Delegate.CreateDelegate( typeof(Func<TResult>), anotherInstance, method );
			else
				throw new InvalidOperationException( "Cannot find compatible method in given object type." );
		}

		#endregion
	}
	#endregion

	#region Function<T, TResult>
	/// <summary>
	/// Zparametryzowany do jednego parametru obiekt funkcji.
	/// </summary>
	/// <typeparam name="T">Typ parametru.</typeparam>
	/// <typeparam name="TResult">Typ wartości zwracanej przez funkcję.</typeparam>
	public class Function<T, TResult>: IFunction<TResult>, IRebindable
	{
		/// <summary>
		/// Delegate plus the argument captured at construction, so Execute takes no arguments.
		/// </summary>
		private Func<T, TResult> function;
		private T param;

		/// <summary>
		/// Konstruktor
		/// </summary>
		/// <param name="function">Funkcja z parametrem bezpośrednio przypisanym.</param>
		public Function( Func<T, TResult> function, T param )
		{
			function.ThrowIfNull();

			this.function = function;
			// The argument is stored as given. For reference types a later change to the object
			// shows up when Execute runs.
			this.param = param;
		}

		#region IFunction<TResult> Members

		public TResult Execute()
		{
			// Always calls with the argument captured at construction.
			return function( param );
		}

		#endregion
		
		#region IRebindable Members

		/// <summary>
		/// Rebinds function's delegates.
		/// </summary>
		public void RebindDelegates( object anotherInstance )
		{
			anotherInstance.ThrowIfNull();

			// The match is looked up from the current delegate's method, so the parameter value
			// stays the same after rebinding.
			MethodInfo method = anotherInstance.GetType().FindCompatibleMethod( function.Method );
			if ( method != null )
				function = (Func<T, TResult>) Delegate.CreateDelegate( typeof(Func<T, TResult>), anotherInstance, method );
			else
				throw new InvalidOperationException( "Cannot find compatible method in given object type." );
		}

		#endregion
	}
	#endregion

	#region Function<T1, T2, TResult>
	/// <summary>
	/// Zparametryzowany do dwu parametrów obiekt funkcji.
	/// </summary>
	/// <typeparam name="T1">Typ pierwszego parametru.</typeparam>
	/// <typeparam name="T2">Typ drugiego parametru.</typeparam>
	/// <typeparam name="TResult">Typ wartości zwracanej przez funkcję.</typeparam>
	public class Function<T1, T2, TResult>: IFunction<TResult>, IRebindable
	{
		/// <summary>
		/// Two-argument form; it follows the same rules as the one-argument form.
		/// </summary>
		private Func<T1, T2, TResult> function;
		private T1 param1;
		private T2 param2;

		/// <summary>
		/// Konstruktor.
		/// </summary>
		public Function( Func<T1, T2, TResult> function, T1 param1, T2 param2 )
		{
			function.ThrowIfNull();

			this.function = function;
			this.param1 = param1;
			this.param2 = param2;
		}

		#region IFunction<TResult> Members

		public TResult Execute()
		{
			// Arguments are passed in constructor order.
			return function( param1, param2 );
		}

		#endregion

		#region IRebindable Members

		/// <summary>
		/// Rebinds function's delegates.
		/// </summary>
		public void RebindDelegates( object anotherInstance )
		{
			anotherInstance.ThrowIfNull();

			MethodInfo method = anotherInstance.GetType().FindCompatibleMethod( function.Method );
			if ( method != null )
				function = (Func<T1, T2, TResult>) Delegate.CreateDelegate( typeof(Func<T1, T2, TResult>), anotherInstance, method );
			else
				throw new InvalidOperationException( "Cannot find compatible method in given object type." ); 
		}

		#endregion
	}
	#endregion

	#region Function<T1, T2, T3, TResult>
	/// <summary>
	/// Zparametryzowany do trzech parametrów obiekt funkcji.
	/// </summary>
	/// <typeparam name="T1">Typ pierwszego parametru.</typeparam>
	/// <typeparam name="T2">Typ drugiego parametru.</typeparam>
	/// <typeparam name="T3">Typ trzeciego parametru.</typeparam>
	/// <typeparam name="TResult">Typ wartości zwracanej przez funkcję.</typeparam>
	public class Function<T1, T2, T3, TResult>: IFunction<TResult>, IRebindable
	{
		/// <summary>
		/// Three-argument form; it follows the same rules as the one-argument form.
		/// </summary>
		private Func<T1, T2, T3, TResult> function;
		private T1 param1;
		private T2 param2;
		private T3 param3;

		/// <summary>
		/// Konstruktor.
		/// </summary>
		public Function( Func<T1, T2, T3, TResult> function, T1 param1, T2 param2, T3 param3 )
		{
			function.ThrowIfNull();
			
			this.function = function;
			this.param1 = param1;
			this.param2 = param2;
			this.param3 = param3;
		}

		#region IFunction<TResult> Members

		public TResult Execute()
		{
			return function( param1, param2, param3 );
		}

		#endregion

		#region IRebindable Members

		/// <summary>
		/// Rebinds function's delegates.
		/// </summary>
		public void RebindDelegates( object anotherInstance )
		{
			anotherInstance.ThrowIfNull();
			
			MethodInfo method = anotherInstance.GetType().FindCompatibleMethod( function.Method );
			if ( method != null )
				function = (Func<T1, T2, T3, TResult>) Delegate.CreateDelegate( typeof(Func<T1, T2, T3, TResult>), anotherInstance, method );
			else
				throw new InvalidOperationException( "Cannot find compatible method in given object type." );
		}

		#endregion
	}
	#endregion

	#region Function<T1, T2, T3, T4, TResult>
	/// <summary>
	/// Zparametryzowany do czterech parametrów obiekt funkcji.
	/// </summary>
	/// <typeparam name="T1">Typ pierwszego parametru.</typeparam>
	/// <typeparam name="T2">Typ drugiego parametru.</typeparam>
	/// <typeparam name="T3">Typ trzeciego parametru.</typeparam>
	/// <typeparam name="T4">Typ czwartego parametru.</typeparam>
	/// <typeparam name="TResult">Typ wartości zwracanej przez funkcję.</typeparam>
	public class Function<T1, T2, T3, T4, TResult>: IFunction<TResult>, IRebindable
	{
		/// <summary>
		/// Four-argument form; it follows the same rules as the one-argument form.
		/// </summary>
		private Func<T1, T2, T3, T4, TResult> function;
		private T1 param1;
		private T2 param2;
		private T3 param3;
		private T4 param4;

		/// <summary>
		/// Konstruktor.
		/// </summary>
		public Function( Func<T1, T2, T3, T4, TResult> function, T1 param1, T2 param2, T3 param3, T4 param4 )
		{
			function.ThrowIfNull();

			this.function = function;
			this.param1 = param1;
			this.param2 = param2;
			this.param3 = param3;
			this.param4 = param4;
		}

		#region IFunction<TResult> Members

		public TResult Execute()
		{
			return function( param1, param2, param3, param4 );
		}

		#endregion

		#region IRebindable Members

		/// <summary>
		/// Rebinds function's delegates.
		/// </summary>
		public void RebindDelegates( object anotherInstance )
		{
			anotherInstance.ThrowIfNull();
			
			MethodInfo method = anotherInstance.GetType().FindCompatibleMethod( function.Method );
			if ( method != null )
				function = (Func<T1, T2, T3, T4, TResult>) Delegate.CreateDelegate( typeof(Func<T1, T2, T3, T4, TResult>), anotherInstance, method );
			else
				throw new InvalidOperationException( "Cannot find compatible method in given object type." );
		}

		#endregion
	}
	#endregion

	#region Function<T1, T2, T3, T4, T5, TResult>
	/// <summary>
	/// Zparametryzowany do pięciu parametrów obiekt funkcji.
	/// </summary>
	/// <typeparam name="T1">Typ pierwszego parametru.</typeparam>
	/// <typeparam name="T2">Typ drugiego parametru.</typeparam>
	/// <typeparam name="T3">Typ trzeciego parametru.</typeparam>
	/// <typeparam name="T4">Typ czwartego parametru.</typeparam>
	/// <typeparam name="T5">Typ piątego parametru.</typeparam>
	/// <typeparam name="TResult">Typ wartości zwracanej przez funkcję.</typeparam>
	public class Function<T1, T2, T3, T4, T5, TResult>: IFunction<TResult>, IRebindable
	{
		/// <summary>
		/// Five-argument form; it follows the same rules as the one-argument form.
		/// </summary>
		private Func<T1, T2, T3, T4, T5, TResult> function;
		private T1 param1;
		private T2 param2;
		private T3 param3;
		private T4 param4;
		private T5 param5;

		/// <summary>
		/// Konstruktor.
		/// </summary>
		public Function( Func<T1, T2, T3, T4, T5, TResult> function, T1 param1, T2 param2, T3 param3, T4 param4, T5 param5 )
		{
			function.ThrowIfNull();
			
			this.function = function;
			this.param1 = param1;
			this.param2 = param2;
			this.param3 = param3;
			this.param4 = param4;
			this.param5 = param5;
		}

		#region IFunction<TResult> Members

		public TResult Execute()
		{
			return function( param1, param2, param3, param4, param5 );
		}

		#endregion

		#region IRebindable Members

		/// <summary>
		/// Rebinds function's delegates.
		/// </summary>
		public void RebindDelegates( object anotherInstance )
		{
			anotherInstance.ThrowIfNull();

			MethodInfo method = anotherInstance.GetType().FindCompatibleMethod( function.Method );
			// When no method matches, the existing delegate is left unchanged and the exception is
			// thrown.
			if ( method != null )
				function = (Func<T1, T2, T3, T4, T5, TResult>) Delegate.CreateDelegate( typeof(Func<T1, T2, T3, T4, T5, TResult>), anotherInstance, method );
			else
				throw new InvalidOperationException( "Cannot find compatible method in given object type." );
		}

		#endregion
	}
	#endregion
}
