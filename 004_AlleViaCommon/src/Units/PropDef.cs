using System;
using System.Collections.Generic;
using System.Collections;
using System.Linq;
using AlleVia.Common.Persistence;
using System.IO;
namespace AlleVia.Common.Units
{
	/// <summary>
	/// Property definition
	/// </summary>
	[Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
	[Serializable, SerializedClass("propdef")]
	public class PropDef : IOwnSerialize
	{
		///<summary>Property name</summary>
		private string _Name;

		/// <summary>Property type (special or user)</summary>
		private Prop_Type _Type;

		/// <summary>Property class</summary>
		private Unit_Class _UC;

		/// <summary>
		/// UnitClass object (may be null)
		/// </summary>
		[NonSerialized]
		private UnitClass _ucc;

		/// <summary>
		/// Create an unset prop definition
		/// </summary>
		public PropDef()
		{
			this._UC = Unit_Class.EMPTY;
			_ucc = null;
		}

		/// <summary>
		/// Create an new prop definition
		/// </summary>
		/// <param name="u"></param>
		/// <param name="name"></param>
		/// <param name="p"></param>
		public PropDef(Unit_Class u, string name, Prop_Type p)
		{
			this._UC = u;
			this.Type = p;
			this.Name = name;

		}

		/// <summary>
		/// Create a new prop definition
		/// </summary>
		/// <param name="u"></param>
		/// <param name="p"></param>
		public PropDef(UnitClass u, Prop_Type p) : this(u.Type, u.Name, p)
		{
			// Keeps the given object so UnitClass needs no lookup through the holder.
			this._ucc = u;
		}

		/// <summary>
		/// Create a prop definition
		/// </summary>
		/// <param name="pid"></param>
		public PropDef(PropID pid) : this(pid.Class, pid.Name, pid.Type)
		{

		}

		/// <summary>
		/// Get/Set property name
		/// </summary>
		public string Name
		{
			get
			{
				return _Name;
			}
			set
			{
				_Name = value;
			}
		}

		/// <summary>
		/// Get/Set property type
		/// </summary>
		public Prop_Type Type
		{
			get
			{
				return _Type;
			}
			set
			{
				_Type = value;
			}
		}

		/// <summary>
		/// Get/Set unit class
		/// </summary>
		public Unit_Class Unit_Class
		{
			get
			{
				return this._UC;
			}
			set
			{
				this._UC = value;
				// Setting the class drops the cached UnitClass object, so the next UnitClass read
				// looks it up again for the new class.
				this._ucc = null;
			}
		}

		/// <summary>
		/// Get unit class object
		/// </summary>
		public UnitClass UnitClass
		{
			get
			{
				if (this._ucc == null)
					_ucc = Singleton<UnitClassHolder>.Instance.Classes[this._UC];
				return this._ucc;
			}
		}

		/// <summary>
		/// Get runtime type used for property value
		/// </summary>
		public Type RuntimeType
		{
			get
			{
				return this.UnitClass.RuntimeType;
			}
		}

		/// <summary>
		/// Return localized name of property
		/// </summary>
		/// <returns></returns>
		public string GetLocalizedName()
		{
			return AlleVia.Common.Units.PropDefArray.Instance.GetLocalizedName(this);
		}

		public override string ToString()
		{
			return this.Name;
		}

		internal PropDef Clone()
		{
			// Only name, type and class are copied. The clone looks up its UnitClass object on
			// demand.
			return new PropDef(this._UC, this._Name, this._Type);
		}

		/// <summary>
		/// Determine if this prop definition has an empty or text type
		/// </summary>
		/// <returns></returns>
		public bool IsEmptyType()
		{
			// CUSTOM, EMPTY, NULL and TEXT count as empty. This list is repeated in IsUnitType, so
			// change both together.
			switch (this.Unit_Class)
			{
				case Unit_Class.CUSTOM:
				case Unit_Class.EMPTY:
				case Unit_Class.NULL:
				case Unit_Class.TEXT:
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// Determine if this prop definition has a unit/numeric type
		/// </summary>
		/// <returns></returns>
		public bool IsUnitType()
		{
			// Any class not listed here counts as a unit type, so a new Unit_Class value is a unit
			// type unless it is added to this list.
			switch (this.Unit_Class)
			{
				case Unit_Class.CUSTOM:
				case Unit_Class.EMPTY:
				case Unit_Class.NULL:
				case Unit_Class.TEXT:
				case Unit_Class.DAT:
				case Unit_Class.DOUBLE:
				case Unit_Class.COLOR:
				case Unit_Class.BOOL:
					return false;
				default:
					return true;
			}
		}

		/// <summary>
		/// Equals, considers objects of other types as unequal
		/// </summary>
		/// <param name="obj"></param>
		/// <returns></returns>
		public override bool Equals(object obj)
		{
			if (((object)obj) == null)
				return false;
			PropDef pd = obj as PropDef;
			if (pd == null)
				return false;
			// Equality uses only name (ordinal string compare), type and class. The cached
			// UnitClass object is ignored.
			return pd._Name == this._Name && pd._Type == this._Type && pd._UC == this._UC;
		}

		/// <summary>
		/// Equals, null-safe in respect to a and b
		/// </summary>
		/// <param name="a"></param>
		/// <param name="b"></param>
		/// <returns></returns>
		public static bool operator ==(PropDef a, PropDef b)
		{
			// Two nulls are equal, and a null left side is unequal to any object. A null right
			// side is handled by Equals.
			if ((object)a == null && (object)b == null)
				return true;
			if ((object)a == null)
				return false;
			return a.Equals((object)b);
		}

		/// <summary>
		/// Not equals, null-safe in respect to a and b
		/// </summary>
		/// <param name="a"></param>
		/// <param name="b"></param>
		/// <returns></returns>
		public static bool operator !=(PropDef a, PropDef b)
		{
			return !(a == b);
		}

		/// <summary>
		/// Get hash code
		/// </summary>
		/// <returns></returns>
		public override int GetHashCode()
		{
			// Must use the same three fields as Equals. The name must be non-null here, which the
			// parameterless constructor does not ensure.
			return this._Name.GetHashCode() ^ this._Type.GetHashCode() ^ this._UC.GetHashCode();
		}

		public static implicit operator PropID(PropDef pd)
		{
			return new PropID(pd);
		}

		/// <summary>
		/// Reads in the order BinSer writes: length-prefixed name, type as Int32, class as Int32.
		/// PropID uses the same layout, so bytes can cross between the two.
		/// </summary>
		public void BinDeser(byte[] data)
		{
			using (MemoryStream ms = new MemoryStream(data))
			{
				BinaryReader r = new BinaryReader(ms);
				this._Name = r.ReadString();
				this._Type = (Prop_Type)r.ReadInt32();
				this._UC = (Unit_Class)r.ReadInt32();
			}
		}

		public byte[] BinSer()
		{
			// The capacity is only a hint (a 5-char name gives 20 bytes). Unlike PropID.BinSer, a
			// null name is not replaced here.
			using (MemoryStream ms = new MemoryStream(this.Name.Length * 2 + 10))
			{
				BinaryWriter w = new BinaryWriter(ms);
				w.Write(this._Name);
				w.Write((int)this._Type);
				w.Write((int)this._UC);
				// ToArray returns only the bytes written, not the whole buffer.
				return ms.ToArray();
			}
		}
	}

	/// <summary>
	/// ID of property
	/// </summary>
	[Serializable, SerializedClass("propid")]
	[Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
	public struct PropID : IComparable<PropID>, IOwnSerialize
	{
		/// <summary>
		/// Type of property
		/// </summary>
		public Prop_Type Type;

		/// <summary>
		/// Name of property
		/// </summary>
		public string Name;

		/// <summary>
		/// Class of property
		/// </summary>
		public Unit_Class Class;

		/// <summary>
		/// Create a ID
		/// </summary>
		/// <param name="t"></param>
		/// <param name="name"></param>
		/// <param name="uc"></param>
		public PropID(Prop_Type t, string name, Unit_Class uc)
		{
			this.Type = t;
			this.Name = name;
			this.Class = uc;
		}

		/// <summary>
		/// Create ID from property.
		/// </summary>
		/// <param name="p"></param>
		public PropID(Property p)
			: this(p.PropDef)
		{
		}

		/// <summary>
		/// Create ID from definition
		/// </summary>
		/// <param name="pd"></param>
		public PropID(PropDef pd)
			: this(pd.Type, pd.Name, pd.Unit_Class)
		{
		}

		/// <summary>
		/// Get localized name
		/// </summary>
		/// <returns></returns>
		public string GetLocalizedName()
		{
			return PropDefArray.Instance.GetLocalizedName(new PropDef(this));
		}

		/// <summary>
		/// Compare this instance to object other
		/// </summary>
		/// <param name="other"></param>
		/// <returns></returns>
		public int CompareTo(PropID other)
		{
			// Sort order is type first, then name, then class. Name uses culture-sensitive string
			// comparison and must be non-null on this side.
			int ret = this.Type.CompareTo(other.Type);
			if (ret != 0)
				return ret;
			ret = this.Name.CompareTo(other.Name);
			if (ret != 0)
				return ret;
			else
				return this.Class.CompareTo(other.Class);
		}

		/// <summary>
		/// String representation
		/// </summary>
		/// <returns></returns>
		public override string ToString()
		{
			return string.Format("{0} ({1}, {2})", this.Name, this.Type, this.Class);
		}

		public void BinDeser(byte[] data)
		{
			using (MemoryStream ms = new MemoryStream(data))
			{
				BinaryReader r = new BinaryReader(ms);
				this.Name = r.ReadString();
				this.Type = (Prop_Type)r.ReadInt32();
				this.Class = (Unit_Class)r.ReadInt32();
			}
		}

		public byte[] BinSer()
		{
			// BinaryWriter cannot write a null string, so null is stored as "". This also changes
			// this struct's Name, and a round trip yields "" rather than null.
			if (Name == null)
				Name = "";
			using (MemoryStream ms = new MemoryStream(this.Name.Length * 2 + 10))
			{
				BinaryWriter w = new BinaryWriter(ms);
				w.Write(this.Name);
				w.Write((int)this.Type);
				w.Write((int)this.Class);
				return ms.ToArray();
			}
		}
	}

	/// <summary>
	/// List of prop definitions
	/// </summary>
	[Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
	public class PropDefList : List<PropDef>
	{
		public PropDefList()
			: base()
		{
		}
	}

	/// <summary>
	/// The property storage class
	/// </summary>
	[Serializable, Obsolete("Will be removed in new big version, if not explicitely stated otherwise by someone.")]
	public class PropertyStorage : Dictionary<PropID, Property>
	{
		/// <summary>
		/// Add a property
		/// </summary>
		/// <param name="P"></param>
		public void Add(Property P)
		{
			// The key comes from the property's definition. Adding a second property with the same
			// type, name and class throws.
			base.Add(new PropID(P), P);
		}

		public void AddRange(IEnumerable<Property> props)
		{
			foreach (Property p in props)
				this.Add(p);
		}

		/// <summary>
		///  Determine if Properties has an entry for the property given.
		/// </summary>
		/// <param name="P"></param>
		/// <returns></returns>
		public bool Contains(Property P)
		{
			return ContainsKey(new PropID(P));
		}

		/// <summary>
		/// Build new property list
		/// </summary>
		/// <returns></returns>
		public List<Property> CreatePropertyList()
		{
			// The clones come in the dictionary's enumeration order.
			List<Property> ret = new List<Property>(this.Values.Count);
			foreach (Property p in Values)
				ret.Add(p.Clone());
			return ret;
		}
	}
}
