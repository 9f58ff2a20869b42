' Declares COM interop interfaces for reading and writing a file's document properties through a
' COM library. The _OleDocumentProperties interface opens a file by name, exposes its
' CustomProperties collection, and saves or closes it. Each CustomProperty gives a name and a
' value read and written through get_Value and set_Value. dsoFileOpenOptions holds the flags
' passed to Open.
Imports DraveVel
Imports System.Runtime.InteropServices

Namespace Global.DSOFile

<ComImportAttribute(), GuidAttribute("58968145-CF04-4341-995F-2EE093F6ABA3")> _
Public Interface CustomProperties
    Inherits IEnumerable
    <DispIdAttribute(196609)> _
    ReadOnly Property Count() As Integer
    ''' <summary>
    ''' Value goes in by reference as a VARIANT, so the caller passes a variable, not a literal.
    ''' </summary>
    <DispIdAttribute(196610)> _
    Function Add(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal sPropName As String, <[In](), MarshalAs(UnmanagedType.Struct)> ByRef Value As Object) As <MarshalAs(UnmanagedType.Interface)> CustomProperty
    ''' <summary>
    ''' DispId 0 makes Item the default member; the Object index is sent as a VARIANT.
    ''' </summary>
    <DispIdAttribute(0)> _
    Default ReadOnly Property Item(<[In](), MarshalAs(UnmanagedType.Struct)> ByVal Index As Object) As <MarshalAs(UnmanagedType.Interface)> CustomProperty
End Interface

<ComImportAttribute(), GuidAttribute("58968145-CF03-4341-995F-2EE093F6ABA3"), System.Reflection.DefaultMember("Value")> _
Public Interface CustomProperty
    <DispIdAttribute(262145)> _
    ReadOnly Property Name() As <MarshalAs(UnmanagedType.BStr)> String
    ''' <summary>
    ''' Getter and setter share DispId 0 as the default property, matching DefaultMember("Value").
    ''' </summary>
    <DispIdAttribute(0)> _
    Function get_Value() As <MarshalAs(UnmanagedType.Struct)> Object
    <DispIdAttribute(0)> _
    Sub set_Value(<[In](), MarshalAs(UnmanagedType.Struct)> ByRef pvValue As Object)
End Interface

<ComImportAttribute(), GuidAttribute("58968145-CF01-4341-995F-2EE093F6ABA3"), System.Reflection.DefaultMember("Name")> _
Public Interface _OleDocumentProperties
    <DispIdAttribute(65537)> _
    Sub Open(<[In](), MarshalAs(UnmanagedType.BStr)> ByVal sFileName As String, <[In]()> Optional ByVal [ReadOnly] As Boolean = False, <[In]()> Optional ByVal Options As dsoFileOpenOptions = dsoFileOpenOptions.dsoOptionDefault)
    <DispIdAttribute(65538)> _
    Sub Close(<[In]()> Optional ByVal SaveBeforeClose As Boolean = False)
    <DispIdAttribute(65541)> _
    Sub Save()
    <DispIdAttribute(65543)> _
    ReadOnly Property CustomProperties() As <MarshalAs(UnmanagedType.Interface)> CustomProperties
    <DispIdAttribute(0)> _
    ReadOnly Property Name() As <MarshalAs(UnmanagedType.BStr)> String
End Interface

''' <summary>
''' The values are powers of two, so options can be combined with Or: 1 Or 2 gives 3.
''' </summary>
Public Enum dsoFileOpenOptions
    dsoOptionDefault = 0
    dsoOptionOnlyOpenOLEFiles = 1
    dsoOptionOpenReadOnlyIfNoWriteAccess = 2
    dsoOptionDontAutoCreate = 4
    dsoOptionUseMBCStringsForNewSets = 8
End Enum


End Namespace
