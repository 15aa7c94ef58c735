/*
 * Bundles a found attribute with the reflected member that carries it and that member's type, as a
 * plain value with public fields.
 */
using System;
using System.Reflection;

namespace AlleVia.Common.Persistence.Reflection
{
	public struct MemberAttributeInfo
	{
		public object Attribute;
		public MemberInfo Member;
		public Type MemberType;
		public MemberAttributeInfo(object attrib, MemberInfo member, Type memberType)
		{
			this.Attribute = attrib;
			this.Member = member;
			this.MemberType = memberType;
		}
	}
}
