using System;
using System.Collections.Generic;
using System.IO;

namespace AlleVia.Common.Archive
{
	/// <summary>
	/// Archive codec implementation, accessing files from folder.
	/// </summary>
	[Obsolete( "Will be removed in new big version, if not explicitely stated otherwise by someone." )]
	public class Folder : IArchive, IDisposable
	{
		private string _name;

		/// <summary>
		/// Only the assembly can create instances. The archive name is treated as a folder path.
		/// </summary>
		internal Folder( string archiveName )
		{
			_name = archiveName;
		}

		/// <summary>
		/// Returns a name of archive.
		/// </summary>
		public string Name
		{
			get { return _name; }
			set { _name = value; }
		}

		public void Load()
		{
			Log.Write( "FileSystem codec for {0} created.", _name );
		}

		/// <summary>
		/// Opens an file for reading.
		/// </summary>
		/// <param name="fileName">Name of the file to be opened.</param>
		public Stream ReadFile( string fileName )
		{
			// Opens the file under the archive folder. The caller owns the returned stream and
			// must dispose it.
			FileStream s = System.IO.File.OpenRead( IOC.Build( _name, fileName ) );
			return s;
		}

		/// <summary>
		/// Returns files of the folder matching given filters.
		/// </summary>
		/// <param name="filters">File filters.</param>
		/// <returns>Paths of the matching files, relative to the folder.</returns>
		public string[] GetFiles( IEnumerable<string> filters )
		{
			return Array.ConvertAll( IOC.GetDirFiles( _name, filters, true ), f => f.Substring( IOC.Build( _name, "" ).Length ) );
		}

		/// <summary>
		/// Copies matching files from FromDir into destination, creating the folder if needed.
		/// Existing files are overwritten.
		/// </summary>
		public static void Create( string FromDir, string destination, string filefilter )
		{
			string[] files = IOC.GetDirFiles( FromDir, filefilter, false );

			if ( !IOC.DirExists( destination ) )
				Directory.CreateDirectory( destination );

			foreach ( string file in files )
				System.IO.File.Copy( file, IOC.Build( destination, IOC.GetFile( file ) ), true );
		}

		#region IDisposable Members

		/// <summary>
		/// Holds no resources, so there is nothing to release.
		/// </summary>
		public void Dispose()
		{
		}

		#endregion
	}
}
