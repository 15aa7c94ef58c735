using System.Collections;

namespace AlleVia.Common.Persistence
{
	///<summary>
	/// 	This struct is used by classes implementing IPersistable internally for deserialization.
	///</summary>
	public struct SerializerMemberData
	{
		public IDictionary Values;

		public SerializerMemberData (IDictionary memberData)
		{
			// Keeps the reference as given; the dictionary is not copied.
			Values = memberData;
		}
	}
}
