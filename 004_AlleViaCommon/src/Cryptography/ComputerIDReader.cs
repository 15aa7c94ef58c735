using System;
using System.Collections.Generic;
using System.Linq;
using System.Management;

using AlleVia.Common;

namespace AlleVia.Common.Cryptography
{
	/// <summary>
	/// Provides info about current computer and genetates it's ID.
	/// </summary>
	public static class ComputerIDReader
	{
		#region Consts

		private const string ID_DELIMITER = "|";
		private const string HASH_DELIMITER = "-";
		private const string VERSION_DELIMITER = "#";

		/// <summary>
		/// Hashes with no version suffix are treated as this version, whose device IDs keep empty
		/// fields.
		/// </summary>
		private const int EMPTY_FIELDS_SUPPORTED_END_VERSION = 0;
		private const int CURRENT_HASH_VERSION = 1;

		// HASH COMPARING FACTORS
		private const int CRITERIUM_MAX = 100;
		/// <summary>
		/// One weight per device type in enum order, with a total of 100. The count must match the
		/// number of device types or VerifyComputerHash indexes past the end.
		/// </summary>
		private static int[] HASH_PART_WEIGHT = { 20, 5, 10, 30, 15, 10, 10 };
		/// <summary>
		/// A mismatch costs the weight of that part, and the result must stay above 75. Example:
		/// parts 0 and 2 differ, so 100-20-10 = 70 and the check fails. Part 1 alone gives 95 and
		/// passes.
		/// </summary>
		private const int SAME_HASH_LIMIT = 75;

		#endregion

		#region Fields and Properties
		#region DEVICES_IDS
		/// <summary>
		/// Cache of device IDs per hash version and device type. It is filled on first use and
		/// never refreshed during the process.
		/// </summary>
		private static Dictionary<int, Dictionary<Device.DeviceType, DeviceID>> DEVICES_IDS =
			new Dictionary<int, Dictionary<Device.DeviceType, DeviceID>>();
		#endregion

		#region HashPattern
		/// <summary>
		/// Hash pattern of current build.
		/// </summary>
		public static string HashPattern
		{
			get
			{
				string pattern = string.Empty;
				foreach ( Device.DeviceType deviceType in Enum<Device.DeviceType>.GetValues() )
					pattern += "-xxyyzz";

				// One "xxyyzz" group per device type, joined by "-".
				return pattern.TrimStart( '-' );
			}
		}
		#endregion
		#endregion

		#region Public Methods
		#region GetComputerHash
		/// <summary>
		/// Gets hash of physical identifiers.
		/// </summary>
		public static string GetComputerHash()
		{
			return GetComputerHash( CURRENT_HASH_VERSION );
		}
		#endregion

		#region GetComputerHash
		/// <summary>
		/// Gets hash of physical identifiers.
		/// </summary>
		private static string GetComputerHash( int hashVersion )
		{
			string hash = "";
			Enum<Device.DeviceType>.GetValues().ToList().ForEach(
				deviceType =>
					{
						DeviceID deviceId = GetDeviceID( deviceType, hashVersion );
						hash += deviceId.ComputeHash() + HASH_DELIMITER;
					} );

			// Format: part hashes joined by "-", then "#" and the version, e.g. "a-b-c#1".
			return hash.Trim( HASH_DELIMITER[ 0 ] ) + VERSION_DELIMITER + hashVersion;
		}
		#endregion

		#region VerifyComputerHash
		/// <summary>
		/// Verifies provided hash with computers one.
		/// </summary>
		/// <param name="computerHash">Hash to be checked.</param>
		/// <returns>Returns true if hash matches.</returns>
		public static bool VerifyComputerHash( string computerHash )
		{
			// The local hash is rebuilt with the version of the supplied hash, so hashes from
			// older versions are compared under their own ID rules.
			List<DeviceID> computerIDs = ParseHash( GetComputerHash( GetHashVersion( computerHash ) ) );
			List<DeviceID> verifiedIDs = ParseHash( computerHash );

			// A differing part count throws instead of returning false. Callers can check
			// VerifyHashPattern first.
			if ( computerIDs.Count != verifiedIDs.Count )
				throw new ArgumentException( "Provided hash is not in required format.", "computerHash" );

			int criterium = CRITERIUM_MAX;
			for ( int i = 0; i < computerIDs.Count; i++ )
				if ( computerIDs[ i ].Hash != verifiedIDs[ i ].Hash )
					criterium -= HASH_PART_WEIGHT[ i ];

			return ( criterium > SAME_HASH_LIMIT );
		}
		#endregion

		#region VerifyHashPattern
		/// <summary>
		/// Checks if current build is able to verify given hash.
		/// If so, then activation can be guaranteed. :-).
		/// </summary>
		/// <param name="hash">Hash.</param>
		/// <returns>True if it is able to make a valid check.
		/// If false is returned then it is usless to call <see cref="VerifyComputerHash"/> as it will always fail.</returns>
		public static bool VerifyHashPattern( string hash )
		{
			if ( string.IsNullOrEmpty( hash ) )
				return false;

			List<DeviceID> checkedIDs = ParseHash( hash );
			return ( checkedIDs.Count == Enum<Device.DeviceType>.GetValues().Count() );
		}
		#endregion

		#endregion

		#region Private Methods
		#region GetHashVersion
		/// <summary>
		/// No "#" means version 0. A suffix that is not a number throws.
		/// </summary>
		private static int GetHashVersion( string hash )
		{
			int version = EMPTY_FIELDS_SUPPORTED_END_VERSION;

			string[] splited = hash.Split( new string[] { VERSION_DELIMITER }, StringSplitOptions.None );
			if ( splited.Length == 1 )
				return version;

			if ( !int.TryParse( splited[ 1 ], out version ) )
				throw new InvalidOperationException( "Cannot parse version from given hash. It is probably corrupted or in wrong format." );

			return version;
		}
		#endregion

		#region ParseHash
		private static List<DeviceID> ParseHash( string computerHash )
		{
			// Drops the version suffix before splitting into parts. Empty parts are kept so
			// positions stay aligned with the weights.
			computerHash = computerHash.Split( new string[] { VERSION_DELIMITER }, StringSplitOptions.None )[ 0 ];
			List<DeviceID> result = new List<DeviceID>();
			computerHash.Split( new string[] { HASH_DELIMITER }, StringSplitOptions.None ).ToList().ForEach(
				hashPart =>
						result.Add(
							new DeviceID( null ) { Hash = hashPart } ) );

			return result;
		}
		#endregion

		#region GetDeviceID
		/// <summary>
		/// Builds the <see cref="DeviceID"/> for given type of device.
		/// </summary>
		/// <param name="type">Type of device</param>
		/// <returns>Device ID.</returns>
		private static DeviceID GetDeviceID( Device.DeviceType type, int hashVersion )
		{
			if ( !DEVICES_IDS.ContainsKey( hashVersion ) )
				DEVICES_IDS.Add( hashVersion, new Dictionary<Device.DeviceType, DeviceID>() );

			if ( !DEVICES_IDS[ hashVersion ].ContainsKey( type ) )
			{
				string id = "";
				Device.GetAllDevices( type, hashVersion ).ToList().ForEach(
					device =>
						device.Properties.ToList().ForEach(
							property =>
								id += property + ID_DELIMITER ) );

				// From version 1 on, empty property fields are removed and the ID is framed by "|"
				// on both ends, e.g. "a||b|" becomes "|a|b|".
				if ( hashVersion > 0 )
					id = ID_DELIMITER + string.Join( ID_DELIMITER, id.Split( new string[] { ID_DELIMITER }, StringSplitOptions.RemoveEmptyEntries ).ToArray() ) + ID_DELIMITER;

				DEVICES_IDS[ hashVersion ][ type ] = new DeviceID( id );
			}

			return DEVICES_IDS[ hashVersion ][ type ];
		}
		#endregion
		#endregion
	}
}
