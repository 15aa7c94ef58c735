' Declares the COM interface over one property set. NTFSProperties enumerates its entries with
' Enum and reads each value with ReadMultiple. Declaration order sets the vtable slots, so members
' must keep this order, and PreserveSig returns every HRESULT as an Integer.
Imports System.Runtime.InteropServices
<ComImportAttribute()> _
<GuidAttribute("00000138-0000-0000-C000-000000000046")> _
<InterfaceTypeAttribute(ComInterfaceType.InterfaceIsIUnknown)> _
Friend Interface IPropertyStorage

    ''' <summary>
    ''' The spec array and the value array are each declared as one structure passed by reference,
    ''' so callers pass cpspec as 1. The Variant returns holding native memory that its Get methods
    ''' read and, for strings, free.
    ''' </summary>
    <PreserveSig()> _
    Function [ReadMultiple]( _
<InAttribute()> ByVal cpspec As Integer, _
<InAttribute(), OutAttribute(), MarshalAs(UnmanagedType.Struct)> ByRef rgpspec As PropSpec, _
<InAttribute(), OutAttribute(), MarshalAs(UnmanagedType.Struct)> ByRef rgpropvar As [Variant]) As Integer

    ''' <summary>
    ''' Values to write are passed as Object rather than as Variant, and propidNameFirst goes
    ''' straight through.
    ''' </summary>
    <PreserveSig()> _
    Function [WriteMultiple]( _
<InAttribute()> ByVal cpspec As Integer, _
<InAttribute(), OutAttribute(), MarshalAs(UnmanagedType.Struct)> ByRef rgpspec As PropSpec, _
<InAttribute(), OutAttribute()> ByRef rgpropvar As Object, _
      <InAttribute()> ByVal propidNameFirst As Integer) As Integer

    <PreserveSig()> _
    Function DeleteMultiple( _
    <InAttribute()> ByVal cpspec As Integer, _
    <InAttribute()> ByVal rgpspec As PropSpec) As Integer

    ''' <summary>
    ''' Ids and names are single values here rather than arrays, so each call covers one id and one
    ''' name.
    ''' </summary>
    <PreserveSig()> _
    Function ReadPropertyNames( _
    <InAttribute()> ByVal cpropid As Integer, _
     <InAttribute()> ByVal rgpropid As Integer, _
     <OutAttribute(), MarshalAs(UnmanagedType.LPWStr)> ByVal _
     rglpwstrName As String) As Integer

    <PreserveSig()> _
    Function WritePropertyNames( _
    <InAttribute()> ByVal cpropid As Integer, _
       <InAttribute()> ByVal rgpropid As Integer, _
       <InAttribute(), MarshalAs(UnmanagedType.LPWStr)> _
       ByVal rglpwstrName As String) As Integer

    <PreserveSig()> _
    Function DeletePropertyNames( _
    <InAttribute()> ByVal cpropid As Integer, _
    <InAttribute()> ByVal rgpropid As Integer) As Integer

    <PreserveSig()> _
    Function Commit( _
    <InAttribute()> ByVal grfCommitFlags As StgC) As Integer

    <PreserveSig()> _
    Function Revert() As Integer

<PreserveSig()> _
    Function [Enum]( _
<OutAttribute(), MarshalAs(UnmanagedType.Interface)> _
ByRef ppenum As IEnumStatPropStg) As Integer

    ''' <summary>
    ''' The three times are passed by value as FILETIME structures.
    ''' </summary>
    <PreserveSig()> _
    Function SetTimes( _
    <InAttribute()> ByVal pctime As System.Runtime.InteropServices.ComTypes.FILETIME, _
    <InAttribute()> ByVal patime As System.Runtime.InteropServices.ComTypes.FILETIME, _
    <InAttribute()> ByVal pmtime As System.Runtime.InteropServices.ComTypes.FILETIME) As Integer


    <PreserveSig()> _
    Function SetClass( _
        <InAttribute()> ByVal clsid As Guid) As Integer

    <PreserveSig()> _
    Function Stat( _
        <OutAttribute()> ByRef pstatpsstg As StatPropSetStg) As Integer

End Interface
