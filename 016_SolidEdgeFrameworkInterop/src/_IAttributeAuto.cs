namespace SolidEdge.Framework.Interop {
    using System.Runtime.InteropServices;
    using System;
    
    
    /// <summary>
    /// Declared as IUnknown-based, so calls go through the vtable in declaration order; members
    /// here must stay in the same order as the COM interface, and the DispId values play no part in
    /// early-bound calls.
    /// </summary>
    [ComImport, Guid("A49CFE92-40B3-11D2-9948-080036947803")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IAttributeQueryAuto {
        
        /// <summary>
        ///The QueryByName method retrieves the objects carrying the named attributes.
        /// </summary>
        /// <param name="AttributeSetName">
        ///The name of the attribute set being searched for. This parameter can contain the asterisk
        ///					(*) and question mark (?) wild card characters for searching names. If there is no attribute set
        ///					name, the default is returned, which is equal to the asterisk wild card.
        ///				
        /// </param>
        /// <param name="AttributeName">
        ///The case sensitive name of the attribute being searched for. This parameter can contain
        ///					the asterisk (*) and question mark (?) wild card characters for searching names. If there is no attribute
        ///					name, the default is returned, which is equal to the asterisk wild card.
        ///				
        /// </param>
        [return: MarshalAsAttribute(UnmanagedType.Interface)]
        QueryObjects QueryByName([In, Optional, MarshalAs(UnmanagedType.Struct)] object AttributeSetName, [In, Optional, MarshalAs(UnmanagedType.Struct)] object AttributeName);
        
        /// <summary>
        ///Gets the Application object. (Read-only)
        /// </summary>
        [DispId(2)]
        Application Application {
            // The returned pointer is wrapped as a runtime-callable wrapper; callers that hold
            // many of these may need Marshal.ReleaseComObject to free the COM reference before the
            // wrapper is collected.
            [return: MarshalAsAttribute(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///Gets the parent object. (Read-only)
        /// </summary>
        [DispId(3)]
        object Parent {
            // Typed as object with IDispatch marshaling because the parent can be of more than one
            // kind; cast or use late binding to reach its members.
            [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
            get;
        }
    }
    
    /// <summary>
    /// An attribute's vtable layout is Name, Value, Type in this order; reordering these members
    /// would call the wrong slot at run time.
    /// </summary>
    [ComImport]
    [Guid("7575D49F-9633-11D3-A3FE-0004AC969602")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IAttributeAuto {
        
        /// <summary>
        ///Gets the name of the attribute object. (Read-Only)
        /// </summary>
        [DispId(1)]
        string Name {
            // BSTR is converted to a managed string and the native copy is freed by the marshaler.
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        ///Gets or sets the value of the attribute. (Read/Write)
        /// </summary>
        /// <exception cref="System.Runtime.InteropServices.COMException">
        ///COMException Description ---------------------------------- The value data cannot be set: the attribute already has a
        ///							value or the attribute has been associated with a SolidEdgeFramework.QueryObjects object.
        ///						
        /// </exception>
        [DispId(2)]
        object Value {
            // The value travels as a VARIANT, so its managed type follows the attribute's Type
            // rather than a fixed CLR type.
            [return: MarshalAsAttribute(UnmanagedType.Struct)]
            get;
            // Setting can throw COMException when the attribute already holds a value or is tied
            // to a QueryObjects result, so treat a failed set as a possible normal outcome.
            [param: In()]
            [param: MarshalAs(UnmanagedType.Struct)]
            set;
        }
        
        /// <summary>
        ///Gets the type of the attribute. (Read-Only)
        /// </summary>
        [DispId(3)]
        AttributeTypeConstants Type {
            // Read Type before Value to know which managed type the VARIANT in Value will unbox
            // to.
            get;
        }
    }
    
    /// <summary>
    /// DefaultMember "Item" lets late-bound callers index the set directly; Item accepts either an
    /// index or a name because it is passed as a VARIANT.
    /// </summary>
    [ComImport]
    [Guid("7575D499-9633-11D3-A3FE-0004AC969602")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public interface _IAttributeSetAuto {
        
        /// <summary>
        ///Gets the number of attributes in the attribute set. (Read-Only)
        /// </summary>
        [DispId(65536)]
        int Count {
            // Count is the bound to use with an index passed to Item; an empty set gives zero.
            get;
        }
        
        /// <summary>
        ///Gets an enumerator for the attributes of the AttributeSet. (Read-Only)
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, " +
            "CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50" +
            "a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        ///The Item method retrieves Attribute objects that are contained within the AttributeSet.
        /// </summary>
        /// <param name="Index">The index of the item or the name of the item being searched for.</param>
        /// <returns>An Attribute object within the collection.</returns>
        [return: MarshalAsAttribute(UnmanagedType.Interface)]
        Attribute Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        
        /// <summary>
        ///The Add method adds a new Attribute object to the Attributes collection.
        /// </summary>
        /// <param name="Name">The name the attribute should have once it is created.</param>
        /// <param name="Type">The type of attribute to add.</param>
        /// <returns>
        ///The newly created Attribute object or an existing Attribute object with the given
        ///				name, if any, with the following results: 1) If no attribute name exists with the specified name, a new attribute
        ///				is created and returned. 2) If an attribute by the specified name already exists then the existing attribute
        ///				is returned. 3) If an attribute exists but of a different type than passed in, then an error is returned.
        ///			
        /// </returns>
        [return: MarshalAsAttribute(UnmanagedType.Interface)]
        Attribute Add([In, MarshalAs(UnmanagedType.BStr)] string Name, [In] AttributeTypeConstants Type);
        
        /// <summary>
        ///Removes an Attribute object from the Attributes collection.
        /// </summary>
        /// <param name="Name">The name of the attribute to delete from the attribute set.</param>
        void Remove([In, MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        ///Gets the name of the design data manager (DDM) set. (Read-Only)
        /// </summary>
        [DispId(65538)]
        string SetName {
            // SetName comes back as BSTR and is converted to a managed string.
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
    }
    
    /// <summary>
    /// Item takes a VARIANT so one slot serves both numeric and name lookup; Add fails when the
    /// name already exists, unlike attribute Add which returns the existing attribute.
    /// </summary>
    [ComImport]
    [System.Reflection.DefaultMemberAttribute("Item"), Guid("7575D492-9633-11D3-A3FE-0004AC969602")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IAttributeSetsAuto {
        
        /// <summary>
        ///Gets the number of attribute sets found in the set. (Read-Only)
        /// </summary>
        [DispId(1)]
        int Count {
            // Zero when no attribute sets are attached.
            get;
        }
        
        /// <summary>
        ///Gets an enumerator for the AttributeSets collection. (Read-Only)
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, " +
            "CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50" +
            "a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        ///The Item method retrieves attribute sets that are contained within the AttributeSets collection.
        /// </summary>
        /// <param name="Index">The index of the item or the name of the item being searched for.</param>
        /// <returns>An AttributeSet object within the collection.</returns>
        [return: MarshalAsAttribute(UnmanagedType.Interface)]
        AttributeSet Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        
        /// <summary>
        ///The Add method adds a new AttributeSet to the AttributeSets collection.
        /// </summary>
        /// <param name="Name">The name to give the new AttributeSet.</param>
        /// <returns>
        ///If the name exists in the set an error condition occurs. An AttributeSet is
        ///				created otherwise.
        ///			
        /// </returns>
        [return: MarshalAsAttribute(UnmanagedType.Interface)]
        AttributeSet Add([In, MarshalAs(UnmanagedType.BStr)] string Name);
        
        /// <summary>
        ///Removes an AttributeSet from the AttributeSets collection.
        /// </summary>
        /// <param name="Name">The name of the AttributeSet to be deleted.</param>
        void Remove([In, MarshalAs(UnmanagedType.BStr)] string Name);
    }
    
    /// <summary>
    /// Environment members are called through vtable slots in declaration order; the DispId gaps do
    /// not affect early-bound calls.
    /// </summary>
    [ComImport, Guid("C1E8FDFF-FBE0-11D1-BE0A-080036B4D502")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IEnvironmentAuto {
        
        /// <summary>
        ///Gets the Application object. (Read-Only)
        /// </summary>
        [DispId(1)]
        Application Application {
            // Each read returns a new wrapper for the same Application object.
            [return: MarshalAsAttribute(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///Gets or sets the caption of the environment. (Read/Write)
        /// </summary>
        [DispId(2)]
        string Caption {
            // Caption is read as a BSTR and converted to a managed string.
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            // Assigning Caption marshals the managed string as a new BSTR owned by the callee for
            // the call's duration.
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        ///Gets the environment's index position in its collection. (Read-Only)
        /// </summary>
        [DispId(3)]
        int Index {
            // Index is the position within the parent Environments collection and can be passed
            // back to Environments.Item.
            get;
        }
        
        /// <summary>
        ///Gets the internal name of the environment. (Read-Only)
        /// </summary>
        [DispId(5)]
        string Name {
            // Name is the internal name, distinct from the user-visible Caption, and is the stable
            // key for Environments.Item lookups.
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        ///Gets the parent object from which the SolidEdgeFramework.Environment object is defined.
        /// </summary>
        [DispId(6)]
        SolidEdge.Framework.Interop.Environments Parent {
            // Parent is strongly typed as the Environments collection rather than a generic
            // IDispatch.
            [return: MarshalAsAttribute(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///Gets a set of command bars associated with the environment. (Read-Only)
        /// </summary>
        [DispId(8)]
        CommandBars CommandBars {
            // CommandBars is returned as an interface pointer specific to this environment.
            [return: MarshalAsAttribute(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///Gets the default keyboard accelerators for the application. (Read-Only)
        /// </summary>
        [DispId(9)]
        Accelerators Accelerators {
            // Accelerators is returned as an interface pointer for the default keyboard
            // accelerators.
            [return: MarshalAsAttribute(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///Gets the name of the environment sub-type with which the SolidEdgeFramework.Environment is associated.
        ///			(Read-Only)
        /// </summary>
        [DispId(10)]
        string SubTypeName {
            // SubTypeName is returned as a BSTR and converted to a managed string.
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
    }
    
    /// <summary>
    /// DefaultMember "Item" makes Item the indexer for late-bound callers; Item takes an index or a
    /// name as a VARIANT.
    /// </summary>
    [ComImport]
    [Guid("C1E8FDFB-FBE0-11D1-BE0A-080036B4D502")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public interface _IEnvironmentsAuto {
        
        /// <summary>
        ///Gets the Application object. (Read-Only)
        /// </summary>
        [DispId(1)]
        Application Application {
            // Application is returned through an interface pointer.
            [return: MarshalAsAttribute(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///Gets the number of elements in the collection. (Read-Only)
        /// </summary>
        [DispId(2)]
        int Count {
            // Count is the number of environments, usable as the bound for index lookups.
            get;
        }
        
        /// <summary>
        ///Gets the parent object from which the SolidEdgeFramework.Environments collection is defined. (Read-Only)
        /// </summary>
        [DispId(3)]
        Application Parent {
            // Parent has the same type as Application here, since the collection hangs directly
            // off the application.
            [return: MarshalAsAttribute(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///The Item method retrieves SolidEdgeFramework.Environment objects that are contained in the SolidEdgeFramework.Environments collection.
        /// </summary>
        /// <param name="Index">The index of the item or the name of the item being searched for.</param>
        /// <returns>An SolidEdgeFramework.Environment object within the collection.</returns>
        [return: MarshalAsAttribute(UnmanagedType.Interface)]
        Environment Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        
        /// <summary>
        ///Gets an enumerator for the SolidEdgeFramework.Environments collection. (Read-Only)
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, " +
            "CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50" +
            "a3a")]
        System.Collections.IEnumerator GetEnumerator();
    }
    
    /// <summary>
    /// Dash style members follow vtable declaration order, including the two method slots between
    /// DashGapCount and Center.
    /// </summary>
    [ComImport]
    [Guid("FD6F2D48-6EE2-44A2-8CE3-A84EBAB764E6")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface _IDashStyleAuto {
        
        /// <summary>
        ///Gets or sets the name of the dash style. (Read/Write)
        /// </summary>
        [DispId(101)]
        string Name {
            // Name is read as a BSTR and converted to a managed string.
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            // Setting Name marshals the managed string to a BSTR.
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }
        
        /// <summary>
        ///Gets or sets the units used for the dash gap specifications. (Read/Write)
        /// </summary>
        [DispId(104)]
        int Units {
            // Units is a plain int with no enum; valid values are defined by the application.
            get;
            // The new Units value applies to how the dash gap numbers are read, so set it
            // consistently with the values passed to SetDashGap.
            [param: In()]
            set;
        }
        
        /// <summary>
        ///Gets the number of dash gaps specified in the dash style. (Read-Only)
        /// </summary>
        [DispId(105)]
        int DashGapCount {
            // DashGapCount is the element count that GetDashGap returns in pnCount, and the nCount
            // to pass to SetDashGap.
            get;
        }
        
        /// <summary>
        ///The SetDashGap method takes an existing dash style and defines a new dash and gap pattern, overwriting
        ///			the pattern currently attached. DashGaps[] is a list of floating point numbers that represent the gap
        ///			lengths between each dash and each dash lengths. The last number represents the last gap. For example,
        ///			in the table below, the value 0.05 represents the gap between the first two dashes in gap unit of measure.
        ///			The value 0.35 represents the gap between the first two dashes in percentage of the distance dimension.
        ///			0.10 represents the first dash in unitless value. For more information, see Dash Style Values.
        /// </summary>
        /// <param name="nCount">DashGapCount in the following table.</param>
        /// <param name="dDashGap">A list of floating point numbers that represent the gap lengths between each dash and each dash lengths.</param>
        void SetDashGap([In] int nCount, [In] ref double[] dDashGap);
        
        /// <summary>
        ///Gets the dash gap patterns.
        /// </summary>
        /// <param name="pnCount">The DashGapCount, which equals the number of array elements in DashGaps.</param>
        /// <param name="dDashGap">
        ///An array of numbers that represent the gap lengths between each dash and each dash lengths.
        ///				The last number represents the last gap. For example, in the table below, the value 0.05 represents the
        ///				gap between the first two gap in gap unit of measure. The value 0.35 represents the gap between the first
        ///				two dashes in percentage of the distance dimension. 0.10 represents the first dash in unitless value. For
        ///				more information, see Dash Style Values.
        ///			
        /// </param>
        void GetDashGap(out int pnCount, out double[] dDashGap);
        
        /// <summary>
        ///Gets or sets whether the dashes appear on the center line of a curve or dimension or on
        ///			either side of the center line. (Read/Write)
        /// </summary>
        [DispId(108)]
        bool Center {
            // Center is marshaled as a Boolean between managed and COM code.
            get;
            // Setting Center changes whether dashes sit on the center line or on either side of
            // it.
            [param: In()]
            set;
        }
        
        /// <summary>
        ///Gets or sets the percent of each dash that is used to create the start and end tapers. (Read/Write)
        /// </summary>
        [DispId(109)]
        double PercentStartEndDash {
            // PercentStartEndDash is a double read directly from the COM object.
            get;
            // Setting PercentStartEndDash controls the taper at the start and end of each dash.
            [param: In()]
            set;
        }
        
        /// <summary>
        ///Gets the SolidEdgeFramework.AttributeSets object associated with the dash style. (Read-Only)
        /// </summary>
        [DispId(65529)]
        object AttributeSets {
            // Returned as a plain IDispatch object; cast it to AttributeSets to use the typed
            // members.
            [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
            get;
        }

        /// <summary>
        ///Gets whether an attribute set with the given name is attached to the dash style. (Read-Only)
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("IsAttributeSetPresent")]
        [DispId(65532)]
        bool this[[In, MarshalAs(UnmanagedType.BStr)] string Name] {
            // IndexerName exposes this indexer to other .NET languages as IsAttributeSetPresent;
            // check it before AttributeSets.Item to avoid an error on a missing name.
            get;
        }
    }
    
    /// <summary>
    /// Documents members use vtable order by declaration; Parent (DispId 2) follows Count (DispId
    /// 3), and it is declaration order, not DispId, that must match the COM interface.
    /// </summary>
    [ComImport]
    [Guid("C1E8FDF7-FBE0-11D1-BE0A-080036B4D502")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [System.Reflection.DefaultMemberAttribute("Item")]
    public interface _IDocumentsAuto {
        
        /// <summary>
        ///Gets a reference to the Application.
        /// </summary>
        [DispId(1)]
        Application Application {
            // Application is returned through an interface pointer.
            [return: MarshalAsAttribute(UnmanagedType.Interface)]
            get;
        }
        
        /// <summary>
        ///Closes all open documents, if any exist.
        /// </summary>
        void Close();
        
        /// <summary>
        ///Gets the number of Documents in the collection: A count of
        ///		zero if no Documents are open. (Read-Only)
        /// </summary>
        [DispId(3)]
        int Count {
            // Count is zero when no documents are open; Item indices run from 1 to Count.
            get;
        }
        
        /// <summary>
        ///Gets a reference to the parent object.
        /// </summary>
        [DispId(2)]
        SolidEdge.Framework.Interop.Application Parent {
            // Parent is typed as Application, the owner of the Documents collection.
            [return: MarshalAsAttribute(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        ///Adds a new Solid Edge document using the given ProgID to identify the specific application (Part, Assembly, or Draft).
        ///		Optionally, set the TemplateDoc argument, if you want to use a template document. 
        /// </summary>
        /// <param name="ProgID">ProgID of an application.</param>
        /// <param name="TemplateDoc">FileName of the template document</param>
        /// <returns>
        ///Returns a newly created document object for the supplied ap ProgID. If you wish to add a new document without using a
        ///		template document, then leave the TemplateDoc argument empty and null.
        /// </returns>
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)] 
        object Add([In, Optional, MarshalAs(UnmanagedType.Struct)] object ProgID, [In, Optional, MarshalAs(UnmanagedType.Struct)] object TemplateDoc);

        /// <summary>
        ///Gets a Document object from the collection.
        /// </summary>
        /// <param name="Index">
        ///Variant that specifies an item within the Documents collection. It can be
        ///					either a 1-based index or a Variant containing a string that represents the FullPath of a Document.
        ///				
        /// </param>
        /// <returns>An object as a 1-based index into the list of documents.</returns>
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)]
        object Item([In, MarshalAs(UnmanagedType.Struct)] object Index);
        
        /// <summary>
        ///Opens the specified document.
        /// </summary>
        /// <param name="Filename">A string containing the FullName of the document.</param>
        /// <param name="RecognizeFeaturesIfPartTemplate">
        ///Optional Variant, which can contain a Boolean. If True, originating feature information
        ///					will be extracted from incoming solid bodies that lack feature information, and attached to them. When ReadOnly
        ///					is not used and RecognizeFeaturesIfPartTemplate is used, a constraint recognition will be performed if the
        ///					document template is a part (.par) with synchronous technology. If a part document (.par) does not currently
        ///					have sufficient features to support synchronous technology, this argument is ignored. Note: When using Python
        ///					to apply a Boolean value for this argument you must use True or False with a capital T or F, respectively.
        ///					For example, Boolean values 0 or 1 will result in an error message of "invalid parameter".
        ///				
        /// </param>
        /// <param name="AltPath">
        ///Optional string that if supplied is a colon-delimited (;) list of alternative paths to look
        ///					for in case the Filename doesn't include this information and adding new document paths to Solid Edge when
        ///					opening a document using COM is not possible. If adding a new path to the list of document paths by using
        ///					COM, consider using the Paths.Add method.
        ///				
        /// </param>
        /// <param name="DocRelationAutoServer">
        ///Optional argument that if set to True, then the file name passed in is a document relation
        ///					file (XML file) that specifies where the files referenced in our documents should be resolved. If this argument
        ///					is not supplied or it is False, then the Filename is just the usual name of a document.
        ///				
        /// </param>
        /// <param name="StopFileOpenIfRevisionRuleNotApplicable">Optional argument deciding whether Revision Management opening a document will fail when referenced documents are not belonging to the configuration of the document.</param>
        /// <param name="RevisionRuleOption">Optional argument for Revision Management to control how a document will be opened.</param>
        /// <returns>A Document object is returned from the collection.</returns>
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)] 
        object Open([In, MarshalAs(UnmanagedType.BStr)] string Filename, [In, Optional, MarshalAs(UnmanagedType.Struct)] object DocRelationAutoServer, [In, Optional, MarshalAs(UnmanagedType.Struct)] object AltPath, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RecognizeFeaturesIfPartTemplate, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RevisionRuleOption, [In, Optional, MarshalAs(UnmanagedType.Struct)] object StopFileOpenIfRevisionRuleNotApplicable);
        
        /// <summary>
        ///Gets an enumerator for the Documents collection. (Read-Only)
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FRestricted | TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.CustomMarshaler, MarshalType="System.Runtime.InteropServices.CustomMarshalers.EnumeratorToEnumVariantMarshaler, " +
            "CustomMarshalers, Version=1.0.5000.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50" +
            "a3a")]
        System.Collections.IEnumerator GetEnumerator();
        
        /// <summary>
        ///Opens the specified document using the given template.
        /// </summary>
        /// <param name="Filename">The FullName of the document.</param>
        /// <param name="Template">
        ///The name of the template. It may be a complete path or the system can assemble the path based on the template
        ///					name and path. If the path information is not provided, then we will construct it using the default template
        ///					path based on the SolidEdgeFramework.Document extension.
        ///				
        /// </param>
        /// <param name="RecognizeFeaturesIfPartTemplate">
        ///When reading a Parasolid model, origin of feature information chosen from
        ///					GeometryEntryTypeConstants.
        ///				
        /// </param>
        [return: MarshalAsAttribute(UnmanagedType.IDispatch)] 
        object OpenWithTemplate([In, MarshalAs(UnmanagedType.BStr)] string Filename, [In, MarshalAs(UnmanagedType.BStr)] string Template, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RecognizeFeaturesIfPartTemplate);
        
        /// <summary>
        ///Gets the full path of the current user's default template directory. (Read-Only)
        /// </summary>
        [DispId(8)]
        string TemplatePath {
            // TemplatePath is returned as a BSTR and converted to a managed string; it is the
            // directory OpenWithTemplate uses when a template name has no path.
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
        }
        
        /// <summary>
        ///Gets or sets an .ini file used as the source for color profile information when using
        ///			Solid Edge as an AutoCAD client.
        /// </summary>
        [DispId(9)]
        string AutoCadConfigFile {
            // AutoCadConfigFile is read as a BSTR and converted to a managed string.
            [return: MarshalAsAttribute(UnmanagedType.BStr)]
            get;
            // Setting AutoCadConfigFile changes the .ini file that later AutoCAD-client color
            // lookups read.
            [param: In()]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Associates a name-value pair with a specific include file, adding it if it doesn't exist.
        /// </summary>
        /// <param name="DocumentProgID">
        /// The progID of the Solid Edge document that will attempt to get the requested information.
        /// </param>
        /// <param name="Filename">
        /// The fully qualified name of the include file with which you want to set the configuration value.
        /// </param>
        /// <param name="SectionName">
        /// The name of the configuration settings section of the include file with which you want to set the configuration value.
        /// </param>
        /// <param name="Name">
        /// The name whose state is to be set in the configuration settings section of the include file. This parameter is case-insensitive.
        /// </param>
        /// <param name="Value">
        /// The value that is associated with the supplied name.
        /// </param>
        void SetForeignFileConfigValue(
          [In, MarshalAs(UnmanagedType.BStr)] string DocumentProgID, 
          [In, MarshalAs(UnmanagedType.BStr)] string Filename, 
          [In, MarshalAs(UnmanagedType.BStr)] string SectionName, 
          [In, MarshalAs(UnmanagedType.BStr)] string Name, 
          [In, MarshalAs(UnmanagedType.BStr)] string Value);
        
        /// <summary>
        /// Retrieves a configuration value associated with a specific include file.
        /// </summary>
        /// <param name="DocumentProgID">
        /// The progID of the Solid Edge document that will attempt to get the requested information.
        /// </param>
        /// <param name="Filename">
        /// The fully qualified name of the include file from which you want to retrieve a configuration value.
        /// </param>
        /// <param name="SectionName">
        /// The name of the configuration settings section of the include file from which you want to retrieve the configuration value.
        /// </param>
        /// <param name="Name">
        /// The name whose value is to be retrieved from the configuration settings section of the include file.
        /// </param>
        /// <remarks>
        /// The USER_ directory is now considered a read-only directory for foreign file support. This means that include files in the USER_
        /// directory will be read, but if includedfile.SetProfileSetting() is used or if calls are used that call this method to write to the
        /// include file, the application will produce a File Read Error for the user's USER_ directory include file.
        /// </remarks>
        [return: MarshalAsAttribute(UnmanagedType.BStr)]
        string GetForeignFileConfigValue(
            [In, MarshalAs(UnmanagedType.BStr)] string DocumentProgID, 
            [In, MarshalAs(UnmanagedType.BStr)] string Filename, 
            [In, MarshalAs(UnmanagedType.BStr)] string SectionName, 
            [In, MarshalAs(UnmanagedType.BStr)] string Name);
    }
}
