/*
 * Reads and writes object graphs as XML on top of XmlFormatter, using class serialization info to
 * pick one mode per type: text, list, set, keyed list, tuple, member table, own binary or normal
 * members. GetObject is recursive: it reads a tag, resolves the class from the parent member, the
 * tag name and an optional derivedType attribute, builds the object and calls itself for each
 * child. SaveObject mirrors this on the writer and emits derivedType when the tag name carries a
 * type prefix. Nulls travel as an empty NullValue_ element. ReadToData skips whitespace, comments
 * and other non-data nodes between values.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Xml;
using System.Collections.Specialized;
using System.Text.RegularExpressions;
using System.Text;
using AlleVia.Common.Persistence.Serialization; 
namespace AlleVia.Common.Persistence{
	using Reflection;

    /// <summary>
	/// Summary description for XmlFormatterEx.
	/// </summary>
	public class XmlFormatterEx:XmlFormatter
	{
		/// <summary>
		/// Element name that stands for a null value; GetObject returns null as soon as it reads
		/// it.
		/// </summary>
		const string NULL_VALUE_TAG_NAME="NullValue_";
		/// <summary>
		/// Holds the concrete type prefix on an element; on read it replaces any prefix taken from
		/// the tag name.
		/// </summary>
		const string DERIVED_TYPE_ATTRIBUTE_NAME = "derivedType";

        /// <summary>
        /// When set, text values written as elements go out as CDATA sections instead of escaped
        /// text; reading accepts either.
        /// </summary>
        public static bool StringsAsCDATA { get; set; }
		
		public XmlFormatterEx()
		{

		}

        /// <summary>
        /// Builds a name from namespace, type name and enclosing types, then appends generic
        /// arguments recursively. For List&lt;int&gt; the result is
        /// "System.Collections.Generic.List1_of_System.Int32": the backtick is dropped because it
        /// is not a letter, digit, '_', '-' or '.'.
        /// </summary>
        internal static string GenerateTypeXmlSafeName(Type type)
        {
            Func<Type, string> nestedTypeDiscriminate = (processedType) =>
            {
                var sb = new StringBuilder();
                // A nested type gets one "_in_Outer" suffix per enclosing level, working from the
                // innermost outward.
                while (processedType.IsNested)
                {
                    sb.AppendFormat("_in_{0}", processedType.DeclaringType.Name);
                    processedType = processedType.DeclaringType;
                }
                return sb.ToString();
            };

            string xs = string.Format("{0}.{1}{2}", type.Namespace, type.Name, nestedTypeDiscriminate(type));

            // normalized keeps only the disallowed characters, and each of them is then stripped
            // from xs.
            string normalized = Regex.Replace(xs, @"([A-Z]|_|[a-z]|[0-9]|-|\.)", string.Empty);

            // clean up string
            foreach (char c in normalized)
                xs = xs.Replace(c.ToString(), string.Empty);

            if (type.IsGenericType)
            {
                var sb = new StringBuilder();
                sb.AppendFormat("{0}_of_", xs);
                var subs = type.GetGenericArguments();
                foreach (var subType in subs)
                    sb.AppendFormat("{0}_and_", GenerateTypeXmlSafeName(subType));

                var ret = sb.ToString();

                // Drops the trailing "_and_" left after the last argument.
                return ret.Remove(ret.LastIndexOf("_and_"));
            }

            return xs;
        }

		/// <summary>
		/// Reads one value from the current node, which may be an element or an attribute. name
		/// returns the tag or attribute name that parents use as the member key, and keyID returns
		/// the key attribute's value when present. A tag that the parent does not know is renamed
		/// to memberClass.TagName.
		/// </summary>
		protected override object GetObject(ClassSerializationInfo parentInfo, out string name, out string keyID)
		{
			keyID = null;
			string actualType=null;
			ClassSerializationInfo memberClass=null;
			MemberSerializationInfo info=null;

			XmlNodeType nodeType = ReadToData(true);
			
			
			name = xr.LocalName;

			if (name == NULL_VALUE_TAG_NAME)
			    return null;
			
			string pfx=null;
			// A "prefix:name" tag supplies a type prefix; a derivedType attribute on an element
			// overrides it below.
			int iPfx=name.IndexOf(':');

			if(iPfx!=-1){
				pfx=name.Substring(0,iPfx);
			    name=name.Substring(iPfx+1);
			}

			if (nodeType == XmlNodeType.Element)
			{
				if(xr.MoveToAttribute(DERIVED_TYPE_ATTRIBUTE_NAME))
				{
					pfx = xr.Value;
					xr.MoveToElement();
				}
			}

			if(parentInfo!=null){
				info = parentInfo.GetMemberInfo(name,true);
			}

            memberClass=classDefs.GetClassInfo(info,name,pfx);
	
			// An end tag means the parent has no more children, so null is returned.
			if (nodeType == XmlNodeType.EndElement)
			{
					return null;
			}

			// As a fallback, the parent is asked for a type for the unknown tag; if that also
			// fails, an invalid-resource error names the tag and the parent type.
			if(memberClass==null){
				if(parentInfo!=null)
					memberClass=classDefs.GetClassInfo(
						parentInfo.RequestMissingType(name));
				if(memberClass==null){
					string parName=parentInfo!=null 
						?parentInfo.TargetType.ToString()
						:"<None>";
					Errors.InvalidResource("No Type or Member was registered for XML tag '{0}', child of tag representing class {1}",xr.LocalName,parName);
				}
			}
            else name = info != null ? name : memberClass.TagName;
            //try each time to rebind to another key attrib name
			string keyAttrib = memberClass.KeyPropertyName;
			// Classes without their own key property use the formatter's default list key
			// attribute.
			if (keyAttrib == null || keyAttrib == string.Empty)
			{
				keyAttrib = defaultListKeyAttrib;
			}

			SerializeMode mode=memberClass.SerializationModeType;

			switch(xr.NodeType){
				case XmlNodeType.Attribute :
					// An attribute can only carry a text-mode value; any other mode raises an
					// error.
					if(mode==SerializeMode.Text){
						string attribVal=xr.Value;
						// Special-ID members are stored in persistable form and converted back
						// here against the parent instance being filled.
						if (info != null && info.SpecialIDSer) attribVal = SpecialIDSerializerManager.RestoreRuntimeID(attribVal, name, parentInfo.Instance);
						return memberClass.CreateObject(attribVal);
					}else{
						Errors.InvalidResource(
							"Encountered unparsable XML attribute '{0}' of class {1}, Type {2} is registered, but not for parsing.",
							name,parentInfo.TargetType,memberClass.TargetType);
					}
					break;
				case XmlNodeType.Element :
					// MoveToElement returns the reader from the attribute to the element, so the
					// IsEmptyElement checks and child reads below work.
					if(xr.MoveToAttribute(keyAttrib)){
						keyID=xr.Value;
						xr.MoveToElement();
					}

					string listKey=null;

					switch(mode){

						case SerializeMode.OwnSerialize :
							object o = memberClass.CreateInstance();
							IOwnSerialize ows = o as IOwnSerialize;
							if (ows != null)
							{
								ReadToData(false);
								int iRead;
								// Decodes up to 50 bytes per call into the buffer and collects
								// them in the memory stream until ReadContentAsBase64 returns 0.
								byte[] buffer = new byte[1000];

								using (MemoryStream ms = new MemoryStream())
								{
									while ((iRead = xr.ReadContentAsBase64(buffer, 0, 50)) > 0)
									{
										ms.Write(buffer, 0, iRead);
									}
									ms.Position = 0;
									ows.BinDeser(ms.ToArray());
								}
								// Leaves the reader on the end tag so the caller's next ReadToData
								// starts after this element.
								if (xr.NodeType != XmlNodeType.EndElement)
									xr.Read();
							}
							return o;

						case SerializeMode.Text :
							string textValue=null;
							
							// Both <s/> and <s></s> give an empty string, not null.
							if(xr.IsEmptyElement || ReadToData(false)==XmlNodeType.EndElement){
								textValue=string.Empty;
							}else if(xr.NodeType==XmlNodeType.CDATA){
								textValue=xr.Value;
							}else if(xr.NodeType==XmlNodeType.Text){
								textValue=xr.Value;
							}

							// Steps past the text so the reader rests on the end tag, as it does
							// in the empty case.
							if(xr.NodeType==XmlNodeType.CDATA || xr.NodeType==XmlNodeType.Text)
								xr.Read();

							if(info!=null && info.SpecialIDSer) textValue=SpecialIDSerializerManager.RestoreRuntimeID(textValue,name,parentInfo.Instance);
							return memberClass.CreateObject(textValue);

						case SerializeMode.List :
							IList list=(IList)memberClass.CreateInstance();

							if(!xr.IsEmptyElement)
							{
								ReadToData(false);

								// Each child is read recursively, then ReadToData moves to the
								// next sibling or to the closing tag; any other node kind raises
								// an out-of-sync error.
								while (xr.NodeType != XmlNodeType.EndElement)
								{
									if (xr.NodeType != XmlNodeType.Element)
									{
										Errors.InvalidResource("XmlFormatter out of sync");
									}

									var enumdItem = GetObject(memberClass, out listKey, out actualType);
									list.Add(enumdItem);
									ReadToData(false);
								}
							}

							return list;

						case SerializeMode.Set:
							// dynamic lets any set type with an Add method be filled without a
							// shared interface.
							dynamic setInt = memberClass.CreateInstance();

							if (!xr.IsEmptyElement)
							{
								
								ReadToData(false);

								while (xr.NodeType != XmlNodeType.EndElement)
								{
									var itemToAdd = GetObject(memberClass, out listKey, out actualType);
									setInt.Add(itemToAdd);
									ReadToData(false);
								}

							}

							return setInt;

						case SerializeMode.KeyedList :
							IDictionary dict=(IDictionary)memberClass.CreateInstance();

							if(!xr.IsEmptyElement)
							{
								ReadToData(false);

								// Children come in pairs, a key element then a value element, as
								// SaveObject writes them for KeyedList.
								while (xr.NodeType != XmlNodeType.EndElement)
								{
									var key = GetObject(memberClass);
									ReadToData(false);
									var val = GetObject(memberClass);
									ReadToData(false);
									dict[key] = val;
								}
							}

							return dict;

						case SerializeMode.Tuple :
							// Children are collected in document order under "orderedList", the
							// same key SaveObject reads from tuple data.
							IDictionary tuple = new ListDictionary();
							IList elements = new List<object>();

							if(!xr.IsEmptyElement){
								while(ReadToData(false)==XmlNodeType.Element){
									object member=GetObject(memberClass,out listKey, out actualType);
									elements.Add(member);
								}
							}
							tuple.Add("orderedList",elements);

							return memberClass.CreateObject(tuple);

						case SerializeMode.MemberTable :
							tuple = new ListDictionary();
							// Attributes other than the key and derivedType become entries keyed
							// by the name GetObject returns. Child elements are added afterwards,
							// so a child with the same name replaces that entry.
							if(xr.HasAttributes){
								while(xr.MoveToNextAttribute()){
									if(xr.LocalName!=defaultListKeyAttrib && xr.LocalName != DERIVED_TYPE_ATTRIBUTE_NAME){
										object attrVal=GetObject(memberClass,out listKey, out actualType);
										tuple[listKey]=attrVal;
									}
								}
								xr.MoveToElement();
							}
							if(!xr.IsEmptyElement){
								while(ReadToData(false)==XmlNodeType.Element){
									object member=GetObject(memberClass,out listKey, out actualType);
									tuple[listKey]=member;
								}
							}
							return memberClass.CreateObject(tuple);

						case SerializeMode.Normal :
							object obj=memberClass.CreateInstance();
							
							// BeforeDeserialize runs before any member is set, and
							// AfterDeserialize after all attributes and children are applied.
							ICustomSerializable serializable=obj as ICustomSerializable;
							if(serializable!=null)
								serializable.BeforeDeserialize();

							if(xr.HasAttributes){
								while(xr.MoveToNextAttribute()){
									if(xr.LocalName!=defaultListKeyAttrib && xr.LocalName != DERIVED_TYPE_ATTRIBUTE_NAME){
										object attrVal=GetObject(memberClass,out listKey, out actualType);
										memberClass.SetMemberValue(obj,listKey,attrVal);
									}
								}
								xr.MoveToElement();
							}
							if(!xr.IsEmptyElement){
								while(ReadToData(false)==XmlNodeType.Element){
									object member=GetObject(memberClass,out listKey, out actualType);
									memberClass.SetMemberValue(obj,listKey,member);
								}
							}
							
							if(serializable!=null)
								serializable.AfterDeserialize();

							return obj;
					}

				break;
			}
			return null;
		}

		/// <summary>
		/// With checkCurrent false the reader first advances one node. It then skips every node
		/// kind except CDATA, Element, Text, EndElement and Attribute, and returns None at the end
		/// of input.
		/// </summary>
		protected override XmlNodeType ReadToData(bool checkCurrent)
		{
			if (!checkCurrent)
				xr.Read();
			while (true)
			{
				switch(xr.NodeType){
					case XmlNodeType.CDATA :
					case XmlNodeType.Element :
					case XmlNodeType.Text :
					case XmlNodeType.EndElement :
					case XmlNodeType.Attribute :
						return xr.NodeType;
					default :
						if (!xr.Read())
							return XmlNodeType.None;
						break;
				}
			}
		}

		/// <summary>
		/// The derivedType attribute is written only when a type prefix is given.
		/// </summary>
		protected void WriteStartElement(string name, string actualType = null)
		{
			xw.WriteStartElement(name);
			if(actualType != null)
				xw.WriteAttributeString(DERIVED_TYPE_ATTRIBUTE_NAME, actualType);
		}

		/// <summary>
		/// Writes obj as an element, or as an attribute for text values in attribute positions.
		/// nameOverride replaces the class-info tag, with a leading '@' trimmed for text.
		/// listKeyValue becomes the default key attribute on normal, container and text elements.
		/// </summary>
		protected override void SaveObject(MemberSerializationInfo info, object obj, bool isAttribOverride, string nameOverride, object listKeyValue)
		{
			if (obj == null)
			{
				// A null attribute member is left out entirely; a null element becomes NullValue_.
				if ( info==null || !info.XmlAttribute)
				{
					xw.WriteStartElement(NULL_VALUE_TAG_NAME);
					xw.WriteEndElement();
				}
				return;
			}

			ClassSerializationInfo memberClass;
			{
				memberClass=classDefs.GetClassInfo(obj.GetType());
			}

			// Objects whose type has no class info are not written.
			if(memberClass==null){
				return;
			}

			SerializeMode mode=memberClass.SerializationModeType;

			string tagName=null;
			string actType = null;

			if(nameOverride!=null){
				if(mode!=SerializeMode.Text)
					tagName=nameOverride;
				else
					tagName=nameOverride.TrimStart('@');
			}
			else
			{
				string tag = memberClass.GetTagName(info, obj);

				// A tag holding the type delimiter splits into a type prefix, written as
				// derivedType, and the element name; without the delimiter the whole tag is the
				// name.
				string[] split = tag.Split(ClassSerializationInfo.typeDelim);

				tagName = split.Length > 1 ? split[1] : split[0];
				actType = split.Length > 1 ? split[0] : null;
			}
			
			object value=memberClass.GetSerializableData(obj);

			if(mode==SerializeMode.OwnSerialize){
				IOwnSerialize ows = obj as IOwnSerialize;
				if (ows != null)
				{
					WriteStartElement(tagName, actType);
					byte[] data = ows.BinSer();
					xw.WriteBase64(data, 0, data.Length);
					xw.WriteEndElement();
				}
			}
			
            else if (mode == SerializeMode.Normal)
            {
                WriteStartElement(tagName, actType);

                ICustomSerializable serializable = obj as ICustomSerializable;
                if (serializable != null)
                    serializable.BeforeSerialize();

                // Recorded so that special-ID text members of this object are made persistable
                // relative to it.
                PreviousLevelObject = obj;

                if (listKeyValue != null)
                {
                    SaveObject(null, listKeyValue, true, defaultListKeyAttrib, null);
                }

                // Attribute-form text members are written first, while the start tag is still
                // open, because XmlWriter cannot add attributes after child content. Other members
                // are buffered as member/value pairs and written afterwards as children, and
                // buffered nulls are skipped.
                var strings = new ArrayList();
                foreach (MemberSerializationInfo member in memberClass.Members)
                {
                    if (serializable != null && member.ShouldAskForSer && !serializable.ShouldSerialize(member.Target.Name))
                        continue;

                    ClassSerializationInfo clInfo = classDefs.GetClassInfo(member.GetTargetType().FullName);

                    object memberObj = memberClass.GetMemberValue(obj, member.Name);

                    if (member.XmlAttribute && clInfo.SerializationModeType == SerializeMode.Text)
                        SaveObject(member, memberObj);
                    else
                    {
                        strings.Add(member);
                        strings.Add(memberObj);
                    }
                }

                for (int i = 0; i < strings.Count; i += 2)
                    if (strings[i + 1] != null)
                        SaveObject((MemberSerializationInfo) strings[i], strings[i + 1]);

                xw.WriteEndElement();

                if (serializable != null)
                    serializable.AfterSerialize();
            }
            else if (value != null)
			{				
				if(mode==SerializeMode.KeyedList || mode==SerializeMode.MemberTable ){
					IDictionary tuple=(IDictionary)value;

					WriteStartElement(tagName, actType);
					if(mode==SerializeMode.KeyedList){
						TupleFactory fact=new TupleFactory();
						// Each entry becomes a key element followed by a value element, the pairs
						// GetObject reads back.
						foreach(DictionaryEntry entry in tuple) {
							SaveObject(null,entry.Key);
							SaveObject(null,entry.Value);
						}
					} else {
						// Entries named "@x" are written first as attributes named x, and then the
						// other non-null entries as child elements, because attributes must come
						// before content.
						foreach(DictionaryEntry entry in tuple) {
							object member=entry.Value;
							if(member!=null) {
								string name=(string)entry.Key;
								if( name.StartsWith("@"))
									SaveObject(null,member,true,name.Substring(1),null);
							}
						}
						foreach(DictionaryEntry entry in tuple) {
							object member=entry.Value;
							if(member!=null) {
								string name=(string)entry.Key;
								if( ! name.StartsWith("@"))
									SaveObject(null,member,false,name,null);
							}
						}
					}

					xw.WriteEndElement();

				}else if(mode==SerializeMode.Text){
					// The attribute form applies when the caller forces it or the member is marked
					// as an XML attribute.
					if(isAttribOverride || (info!=null && info.XmlAttribute)){
						string textA=(string)value;
						if (info != null && info.SpecialIDSer)
							textA = SpecialIDSerializerManager.CreatePersistableID(textA, tagName, PreviousLevelObject);
						xw.WriteAttributeString(tagName, textA);
					}else{
						WriteStartElement(tagName, actType);

						if(listKeyValue!=null){
							SaveObject(null,listKeyValue,true,defaultListKeyAttrib,null);
						}

						string textE=(string)value;
						if(info!=null && info.SpecialIDSer) textE=SpecialIDSerializerManager.CreatePersistableID(textE,tagName,PreviousLevelObject);
                        // CDATA keeps the text unescaped; otherwise WriteString escapes markup
                        // characters.
                        if (StringsAsCDATA) 
                            xw.WriteCData(textE);
                        else
						    xw.WriteString(textE);
						xw.WriteEndElement();
					}
				}else if(mode==SerializeMode.Tuple){
					IDictionary tuple=(IDictionary)value;
					// Only the "orderedList" entry is written, with one child per element in list
					// order.
					IList tList=(IList)tuple["orderedList"];

					WriteStartElement(tagName, actType);

					if(listKeyValue!=null) {
						SaveObject(null,listKeyValue,true,defaultListKeyAttrib,null);
					}
					foreach(object member in tList) {
						object mem=member;
						SaveObject(null,mem);
					}
					xw.WriteEndElement();
				}else if(mode==SerializeMode.List){
					WriteStartElement(tagName, actType);
					if(listKeyValue!=null){
						SaveObject(null,listKeyValue,true,defaultListKeyAttrib,null);
					}
					IList list=(IList)value;
					for(int i=0;i<list.Count;i++){
					    object mem = list[i];

					    SaveObject(null,mem);
					}

					xw.WriteEndElement();
				}
                else if (mode == SerializeMode.Set)
                {
                    WriteStartElement(tagName, actType);
                    if (listKeyValue != null)
                        SaveObject(null, listKeyValue, true, defaultListKeyAttrib, null);
                    var enumerable = (IEnumerable)value;
                    foreach (var setItem in enumerable)
                        this.SaveObject(null, setItem);

                    xw.WriteEndElement();
                }

            }

		}
	}
}
