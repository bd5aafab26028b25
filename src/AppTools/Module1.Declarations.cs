// Declarations that Module1.cs uses but that live outside this part of AppTools: the native types
// it reaches only through pointers (MFC, Win32, COM and the module's own classes), and the fields
// and functions of the C runtime and MFC start-up that it calls. The types are opaque, sized only
// where Module1's offsets fix the size; the functions are extern thunks, as in Module1.cs, and are
// not written out here.
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Security;
internal partial class Module1
{
/// <summary>
/// FixedAddressValueType keeps a static at one address throughout its lifetime, so native code can
/// hold a pointer to it. An attribute covers only the declaration right after it, which is why each
/// field carries its own.
/// </summary>
[FixedAddressValueType]
internal static uint __native_dllmain_reason;
[FixedAddressValueType]
internal static uint __native_vcclrit_reason;
/// <summary>
/// Reads as 0 until assigned, and 0 is __uninitialized, the enum's only declared member.
/// </summary>
[FixedAddressValueType]
internal static __enative_startup_state __native_startup_state;
/// <summary>
/// These flags start false and domainCount starts at 0 by the usual static defaults.
/// </summary>
[FixedAddressValueType]
internal static bool initializedPerProcess;
[FixedAddressValueType]
internal static bool initializedNative;
[FixedAddressValueType]
internal static bool initializedNativeFromCctor;
[FixedAddressValueType]
internal static int domainCount;
[FixedAddressValueType]
internal static unsafe delegate*<void>* __onexitbegin_m;
/// <summary>
/// Subtracting __onexitbegin_m from this pointer counts delegate*&lt;void&gt; entries, not bytes,
/// because C# pointer subtraction divides by the element size.
/// </summary>
[FixedAddressValueType]
internal static unsafe delegate*<void>* __onexitend_m;
/// <summary>
/// Kept as a uint, so it reads 0 before assignment and cannot go negative.
/// </summary>
[FixedAddressValueType]
internal static uint __exit_list_size;

    /// <summary>
    /// Unmanaged marks the body as native code. PreserveSig keeps the signature exactly as written,
    /// with no HRESULT-to-exception rewriting. SuppressUnmanagedCodeSecurity drops the security
    /// stack walk that .NET Framework would otherwise run on each call. The declarations through
    /// BstrCompare carry the same three attributes.
    /// </summary>
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe bool HasPerProcess();
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe bool HasNative();
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe void DefaultDomainInitialize();
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe void RunInitializationStages(CrtImplementationDetails.LanguageSupport* p0);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe void DefaultDomainUninitialize();
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe void SetLockObject(object p0);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe object GetLockObject();
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe void ClearLockObject();
    /// <summary>
    /// Takes the same parameterless function pointer type that __onexitbegin_m and __onexitend_m
    /// point to.
    /// </summary>
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe int _atexit_m(delegate*<void> p0);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe void _app_exit_callback();
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe void _exit_callback();
    /// <summary>
    /// AFX_MSGMAP has no fields here, so in C# the returned pointer can only be passed on or
    /// compared. Dereferencing it would read a one-byte empty struct.
    /// </summary>
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe AFX_MSGMAP* GetDelayMessageBoxThisMessageMap();
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe AFX_MSGMAP* GetRegistrationMethodThisMessageMap();
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe AFX_MSGMAP* GetManualRegistrationThisMessageMap();
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe void xt();
    /// <summary>
    /// BstrHandle is empty here; its 12-byte layout is described on the nested Data_t.
    /// </summary>
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe int BstrCompare(BstrHandle* p0, BstrHandle* p1);

    // External Thunk for SetTimer
    [DllImport("user32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe uint SetTimer(HWND__* p0, uint p1, uint p2, void* p3);
}

/// <summary>
/// Each fieldless struct has a size of 1 in C#, so these work only as pointer targets. Stepping or
/// indexing such a pointer moves one byte, not the size of the native object.
/// </summary>
internal struct AFX_CMDHANDLERINFO { }
internal struct AFX_CONNECTIONMAP { }
internal struct AFX_DISPMAP { }
internal struct AFX_EVENTSINKMAP { }
internal struct AFX_INTERFACEMAP { }
internal struct AFX_MAINTAIN_STATE2 { }
internal struct AFX_MODULE_STATE { }
internal struct AFX_MSGMAP { }
internal struct AFX_OLECMDMAP { }
internal struct CAppToolsApp { }
internal struct CArchive { }
internal struct CButton { }
internal struct CCmdTarget { }
internal struct CCreateContext { }
internal struct CDHtmlDialog { }
internal struct CDHtmlEventSink { }
internal struct CDataExchange { }
internal struct CDelayMessageBox2 { }
internal struct CDialog { }
internal struct CDocument { }
internal struct CDumpContext { }
internal struct CEdit { }
internal struct CException { }
internal struct CFile { }
internal struct CFileFind { }
internal struct CFileStatus { }
internal struct CFont { }
internal struct CMenu { }
internal struct CMyBrowser { }
internal struct CObject { }
internal struct COleControlContainer { }
internal struct COleControlSite { }
internal struct CPoint { }
internal struct CPtrArray { }
internal struct CRuntimeClass { }
internal struct CScrollBar { }
internal struct CStatic { }
internal struct CTypeLibCache { }
internal struct CWinApp { }
internal struct CWinThread { }
internal struct CWnd { }
internal struct DLGTEMPLATE { }
internal struct DocumentWrapper { }
internal struct ElementWrapper { }
internal struct GetCustomerInfo { }
internal struct GetRegistrationMethod { }
internal struct HINSTANCE__ { }
internal struct HMENU__ { }
internal struct HWND__ { }
internal struct IAccessibleProxy { }
internal struct IConnectionPoint { }
internal struct IDataObject { }
internal struct IDispatch { }
internal struct IDropTarget { }
internal struct IHTMLDocument2 { }
internal struct IHTMLElement { }
internal struct IOleCommandTarget { }
internal struct IOleInPlaceActiveObject { }
internal struct IOleInPlaceFrame { }
internal struct IOleInPlaceUIWindow { }
internal struct ITypeInfo { }
internal struct ITypeLib { }
internal struct IUnknown { }
internal struct InstructionWrapper { }
internal struct ManualRegistration { }
internal struct NamedNodeMapWrapper { }
internal struct NativeHandleBlock { }
internal struct NodeListWrapper { }
internal struct NodeWrapper { }
internal struct PostDllMain { }
internal struct PostRawDllMain { }
internal struct _AFX_OCC_DIALOG_INFO { }
internal struct _DOCHOSTUIINFO { }
internal struct _EXCEPTION_POINTERS { }
internal struct _GUID { }
internal struct _RTL_CRITICAL_SECTION { }
internal struct __POSITION { }
internal struct _s__ThrowInfo { }
internal struct _variant_t { }
internal struct tagCREATESTRUCTA { }
internal struct tagDISPPARAMS { }
internal struct tagDRAWITEMSTRUCT { }
internal struct tagEXCEPINFO { }
internal struct tagMSG { }
internal struct tagPOINT { }
internal struct tagRECT { }
internal struct tagTOOLINFOA { }
internal struct tagVARIANT { }
internal struct tm { }

/// <summary>The Blowfish key state: the P-array at offset 16 and four S-boxes from offset 88 to 4184.</summary>
[StructLayout(LayoutKind.Sequential, Size = 4184)]
internal struct CBlowFish { }

/// <summary>One 64-bit block as two 32-bit words.</summary>
[StructLayout(LayoutKind.Sequential, Size = 8)]
internal struct SBlock { }

/// <summary>
/// sizeof(BstrHandle) is 1; only BstrHandle.Data_t carries the 12-byte size.
/// </summary>
internal struct BstrHandle
{
    /// <summary>Allocated as 12 bytes: the string at 0, a flag at 4 and the reference count at 8.</summary>
    [StructLayout(LayoutKind.Sequential, Size = 12)]
    internal struct Data_t { }
}

internal struct CStringList
{
    /// <summary>
    /// Nested, so it is named CStringList.CNode; like its parent it has no fields.
    /// </summary>
    internal struct CNode { }
}

/// <summary>
/// The single member is 0, which is the value a static field of this type holds before any
/// assignment.
/// </summary>
internal enum __enative_startup_state
{
    __uninitialized
}

namespace CrtImplementationDetails
{
    /// <summary>
    /// Declared in this namespace, which is why RunInitializationStages spells its parameter type
    /// as CrtImplementationDetails.LanguageSupport.
    /// </summary>
    internal struct LanguageSupport { }

    /// <summary>
    /// A class rather than a struct, so C# allows no pointer to it. It can be named as a type but
    /// cannot serve as a pointer target like the structs around it.
    /// </summary>
    internal class ThisModule { }

    internal class Progress
    {
        internal enum State
        {
            /// <summary>
            /// Uninitialized is 0, so a State field holds it until assigned.
            /// </summary>
            Uninitialized
        }
    }
}

namespace Interop
{
    /// <summary>
    /// Fieldless pointer targets inside the Interop namespace, so their full names carry that
    /// prefix.
    /// </summary>
    internal struct RefHandle { }
    internal struct AtlStringBuffer { }
    internal struct IAtlStringMgr { }
    internal struct CTime { }
    internal struct AtlDispatchHolder { }
    internal struct AtlVariantHolder { }
}

namespace MSXML
{
    /// <summary>
    /// Fieldless pointer targets named after the MSXML DOM interfaces. A pointer to one can be
    /// passed along but exposes no members in C#.
    /// </summary>
    internal struct IXMLDOMNode { }
    internal struct IXMLDOMNodeList { }
    internal struct IXMLDOMNamedNodeMap { }
    internal struct IXMLDOMElement { }
    internal struct IXMLDOMProcessingInstruction { }
    internal struct IXMLDOMDocument2 { }
}
