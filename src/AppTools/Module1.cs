/*
 * Gathers the native entry points an MFC application calls, through C runtime, MFC, Win32 and OLE
 * thunks, together with the managed helpers built on them; every structure is reached through
 * fixed 32-bit offsets and int-sized pointers. Module startup and shutdown follow a shared chain.
 * Initialize raises domainCount and runs the stages. Stages such as InitializeDefaultAppDomain
 * first store their failure text in a GCHandle, so ThrowModuleLoadException can name the failing
 * stage. DomainUnload or Cleanup later lower the count, run the exit callbacks and uninitialize
 * the last domain. A counted lock object, where EnsureLockObject is paired with ReleaseLock,
 * guards the exit-list setup in _initatexit_m and _initatexit_app_domain. The rest are MFC dialog
 * handlers that forward to MFC, a 16-round block cipher, Base64 sizing and decoding, a
 * reference-counted BSTR holder and accessors for wrapped XML DOM interfaces.
 */
using System;
using System.Diagnostics;
using System.Threading;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.Runtime.ConstrainedExecution;
using System.Security;

  internal partial class Module1
  {
/// <summary>
/// Set to 1 by the Interlocked.Exchange in DomainUnload, so the exit callbacks and domain
/// uninitialization there run at most once, until ResetExitSignaled puts it back to 0.
/// [FixedAddressValueType] keeps this static at one address for the life of the process, as with
/// the other fields here.
/// </summary>
[FixedAddressValueType]
internal static int exitSignaled;
/// <summary>
/// One of four progress markers; ResetProgressStateA returns it to Uninitialized, so a later
/// startup begins from the first state.
/// </summary>
[FixedAddressValueType]
internal static CrtImplementationDetails.Progress.State progressStateA;
/// <summary>
/// Cleared by ResetIsStarted.
/// </summary>
[FixedAddressValueType]
internal static bool isStarted;
/// <summary>
/// Put back to Uninitialized by ResetProgressStateB.
/// </summary>
[FixedAddressValueType]
internal static CrtImplementationDetails.Progress.State progressStateB;
/// <summary>
/// DomainUnload does nothing while this is 0, so unload work happens only after it has been set
/// nonzero; ResetIsRunning sets it back to 0.
/// </summary>
[FixedAddressValueType]
internal static int isRunning;
/// <summary>
/// Reset to Uninitialized by ResetProgressStateC.
/// </summary>
[FixedAddressValueType]
internal static CrtImplementationDetails.Progress.State progressStateC;
/// <summary>
/// Reset to Uninitialized by ResetProgressStateD.
/// </summary>
[FixedAddressValueType]
internal static CrtImplementationDetails.Progress.State progressStateD;
/// <summary>
/// Capacity of the app-domain exit list in entries. _initatexit_app_domain sets it to 32 when it
/// allocates the 128-byte list, which is 4 bytes per entry.
/// </summary>
[FixedAddressValueType]
internal static uint __exit_list_size_app_domain;

    /// <summary>
    /// Start of the app-domain exit list, stored in the form returned by _encode_pointer, so code
    /// reading it needs _decode_pointer to get the real address back.
    /// </summary>
    [FixedAddressValueType]
    internal static unsafe delegate*<void>* __onexitbegin_app_domain;

    /// <summary>
    /// End of the used part of the same list, also encoded. When it equals
    /// __onexitbegin_app_domain, as it does right after _initatexit_app_domain, the list holds no
    /// entries.
    /// </summary>
    [FixedAddressValueType]
    internal static unsafe delegate*<void>* __onexitend_app_domain;

/// <summary>
/// Raw GCHandle value read by GetManagedHandleValue. EnsureLockObject sets it to null when it
/// creates a new lock object, and from then on GetManagedHandleValue returns null.
/// </summary>
[FixedAddressValueType]
internal static unsafe void *managedHandle;
/// <summary>
/// Number of EnsureLockObject calls not yet matched by ReleaseLock; ReleaseLock clears the lock
/// object when this falls back to 0.
/// </summary>
[FixedAddressValueType]
internal static int initCount;
    /// <summary>
    /// Native DllMain-style routine in this module. PostDllMainConstruct calls it with reason 1
    /// (process attach) and PostDllMainDestruct calls it with reason 0 (process detach), both times
    /// with a null reserved argument.
    /// </summary>
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe int InternalDllMain(HINSTANCE__* p0, uint p1, void* p2);

    // External Thunk for AfxIsModuleDll
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int AfxIsModuleDll();

    // External Thunk for AfxGetInstanceHandleHelper
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe HINSTANCE__* AfxGetInstanceHandleHelper();

    /// <summary>
    /// Called with a null instance handle: by PostRawDllMainConstruct and RawDllMainAttach with
    /// reason 1, and by RawDllMainDetach with reason 0.
    /// </summary>
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe int RawDllMain(HINSTANCE__* p0, uint p1, void* p2);
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe void *_getFiberPtrId();

    // External Thunk for _amsg_exit
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void _amsg_exit(int p0);

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern void __security_init_cookie();

    // External Thunk for Sleep
    [DllImport("kernel32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void Sleep(uint p0);


    // External Thunk for aaa
    [DllImport("msvcr90.dll", EntryPoint = "aaa", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ThrowModuleLoadException(string p0, Exception p1);

    // External Thunk for aaa
    [DllImport("msvcr90.dll", EntryPoint = "aaa", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ThrowModuleLoadException(string p0);

    // External Thunk for aab
    [DllImport("msvcr90.dll", EntryPoint = "aab", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ReleaseResources();


    // External Thunk for aac
    [DllImport("msvcr90.dll", EntryPoint = "aac", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void ThrowModuleLoadExceptionHandlerException(Exception p0, Exception p1);


    // External Thunk for aad
    [DllImport("msvcr90.dll", EntryPoint = "aad", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void AddDomainUnloadHandler(EventHandler p0);


    // External Thunk for _cexit
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void _cexit();

    // External Thunk for terminate
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void terminate();

    // External Thunk for _encode_pointer
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void *_encode_pointer(void *p0);

    // External Thunk for _decode_pointer
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void *_decode_pointer(void *p0);

    // External Thunk for _encoded_null
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void *_encoded_null();

    // External Thunk for __FrameUnwindFilter
    [DllImport("ucrtbase.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int __FrameUnwindFilter(_EXCEPTION_POINTERS* p0);


    // External Thunk for aaf
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* aaf(Interop.RefHandle* p0, Interop.AtlStringBuffer* p1);


    // External Thunk for aag
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aag(CWinApp* p0);


    // External Thunk for aah
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe HINSTANCE__* aah(CWinApp* p0);


    // External Thunk for aai
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aai(CWinApp* p0, uint p1, uint p2);


    // External Thunk for aaj
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aaj(CWinApp* p0, uint p1, uint p2);


    // External Thunk for aak
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aak(CWinApp* p0, uint p1, uint p2);


    // External Thunk for aal
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aal(CWinApp* p0, sbyte* p1);


    // External Thunk for aam
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aam(CWinApp* p0, int p1);


    // External Thunk for aan
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aan(CWinApp* p0, sbyte* p1, uint p2, uint p3);


    // External Thunk for aao
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aao(CWinApp* p0);


    // External Thunk for aap
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aap(CWinApp* p0);


    // External Thunk for aaq
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aaq(CWinApp* p0, sbyte* p1);


    // External Thunk for aar
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CDocument* aar(CWinApp* p0, sbyte* p1);


    // External Thunk for aas
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aas(CWinApp* p0);


    // External Thunk for aat
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aat(CWinApp* p0);


    // External Thunk for aau
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aau(CWinApp* p0);


    // External Thunk for aav
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aav(CWinThread* p0);


    // External Thunk for aaw
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CWnd* aaw(CWinThread* p0);


    // External Thunk for aax
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aax(CWinThread* p0, int p1, tagMSG* p2);


    // External Thunk for aay
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aay(CWinApp* p0, CException* p1, tagMSG* p2);


    // External Thunk for aaz
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aaz(CWinApp* p0);


    // External Thunk for aba
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aba(CWinThread* p0, tagMSG* p1);


    // External Thunk for abb
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int abb(CWinApp* p0, int p1);


    // External Thunk for abc
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int abc(CWinThread* p0);


    // External Thunk for abd
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int abd(CWinThread* p0, tagMSG* p1);


    // External Thunk for abe
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int abe(CWinApp* p0);


    // External Thunk for abf
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe IConnectionPoint* abf(CCmdTarget* p0, _GUID* p1);


    // External Thunk for abg
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int abg(CCmdTarget* p0, CPtrArray* p1);


    // External Thunk for abh
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe IUnknown* abh(CCmdTarget* p0, void* p1);


    // External Thunk for abi
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int abi(CCmdTarget* p0);


    // External Thunk for abj
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_EVENTSINKMAP* abj(CCmdTarget* p0);


    // External Thunk for abk
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_INTERFACEMAP* abk(CCmdTarget* p0);


    // External Thunk for abl
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_CONNECTIONMAP* abl(CCmdTarget* p0);


    // External Thunk for abm
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_DISPMAP* abm(CCmdTarget* p0);


    // External Thunk for abn
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_OLECMDMAP* abn(CCmdTarget* p0);


    // External Thunk for abo
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int abo(CCmdTarget* p0, uint p1, ITypeLib** p2);


    // External Thunk for abp
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CTypeLibCache* abp(CCmdTarget* p0);


    // External Thunk for abq
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe uint abq(CCmdTarget* p0);


    // External Thunk for abr
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int abr(CCmdTarget* p0, _GUID* p1);


    // External Thunk for abs
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int abs(CCmdTarget* p0, int p1);


    // External Thunk for abt
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void abt(CCmdTarget* p0);


    // External Thunk for abu
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int abu(CCmdTarget* p0, uint p1, int p2, void* p3, AFX_CMDHANDLERINFO* p4);


    // External Thunk for abv
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CRuntimeClass* abv(CWinApp* p0);


    // External Thunk for abw
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* abw(Interop.RefHandle* p0, char* p1);


    // External Thunk for abx
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* abx(Interop.RefHandle* p0, Interop.RefHandle* p1);


    // External Thunk for AfxDeactivateActCtx
    [DllImport("MFC90U.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int AfxDeactivateActCtx(uint p0, uint p1);

    /// <summary>
    /// Declared without DllImport, so it resolves to native code inside this module rather than to
    /// a named DLL.
    /// </summary>
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)] [SuppressUnmanagedCodeSecurity] public static extern unsafe AFX_MODULE_STATE* AfxGetStaticModuleState();

    // External Thunk for aby
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_MAINTAIN_STATE2* aby(AFX_MAINTAIN_STATE2* p0, AFX_MODULE_STATE* p1);


    // External Thunk for abz
    [DllImport("mfc90u.dll", EntryPoint = "abz", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe sbyte* GetStringPointer(Interop.AtlStringBuffer* p0);


    // External Thunk for MessageBoxA
    [DllImport("user32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int MessageBoxA(HWND__* p0, sbyte* p1, sbyte* p2, uint p3);


    // External Thunk for aca
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.AtlStringBuffer* aca(Interop.AtlStringBuffer* p0, Interop.IAtlStringMgr* p1);


    // External Thunk for AfxGetStringManager
    [DllImport("MFC90U.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.IAtlStringMgr* AfxGetStringManager();


    // External Thunk for abx
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* abx(Interop.RefHandle* p0, sbyte* p1);


    // External Thunk for acb
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void acb(Interop.AtlStringBuffer* p0);


    // External Thunk for acc
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void acc(Interop.RefHandle* p0);


    // External Thunk for acd
    [DllImport("mfc90u.dll", EntryPoint = "acd", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int CWinAppInitInstance(CWinApp* p0);


    // External Thunk for ace
    [DllImport("mfc90u.dll", EntryPoint = "ace", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void CWinAppDestruct(CWinApp* p0);


    // External Thunk for acf
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CWinApp* acf(CWinApp* p0, sbyte* p1);


    // External Thunk for acg
    [DllImport("mfc90u.dll", EntryPoint = "acg", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_MSGMAP* GetMessageMap();


    // External Thunk for ach
    [DllImport("msvcr90.dll", EntryPoint = "ach", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void DeleteArray(void* p0);


    // External Thunk for delete
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void delete(void* p0);


    // External Thunk for _CxxThrowException
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void _CxxThrowException(void* p0, _s__ThrowInfo* p1);


    // External Thunk for aci
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe _AFX_OCC_DIALOG_INFO* aci(CWnd* p0);


    // External Thunk for acj
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acj(CWnd* p0, _AFX_OCC_DIALOG_INFO* p1);


    // External Thunk for ack
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ack(CWnd* p0, COleControlContainer* p1, COleControlSite** p2, uint p3, _GUID* p4);


    // External Thunk for acl
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acl(CWnd* p0, COleControlContainer** p1);


    // External Thunk for acm
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acm(CWnd* p0);


    // External Thunk for acn
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acn(CWnd* p0);


    // External Thunk for aco
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aco(CWnd* p0, uint p1, uint p2, int p3, int* p4);


    // External Thunk for acp
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void acp(CWnd* p0);


    // External Thunk for acq
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acq(CWnd* p0, uint p1, uint p2, int p3, int* p4);


    // External Thunk for acr
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acr(CWnd* p0, uint p1, uint p2, int p3);


    // External Thunk for acs
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acs(CWnd* p0, COleControlSite* p1, int p2, tagVARIANT* p3);


    // External Thunk for act
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int act(CWnd* p0, tagMSG* p1);


    // External Thunk for EnableWindow
    [DllImport("user32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int EnableWindow(HWND__* p0, int p1);


    // External Thunk for acv
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acv(CWnd* p0, uint p1, int p2, int* p3);


    // External Thunk for acw
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acw(CWnd* p0, uint p1, int p2);


    // External Thunk for acx
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acx(CWnd* p0, uint p1, int p2, int* p3);


    // External Thunk for acy
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acy(CWnd* p0, IAccessibleProxy* p1);


    // External Thunk for acz
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int acz(CWnd* p0, tagVARIANT p1, char* p2);


    // External Thunk for ada
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ada(CWnd* p0, tagVARIANT p1, char* p2);


    // External Thunk for adb
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adb(CWnd* p0, tagVARIANT p1);


    // External Thunk for adc
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adc(CWnd* p0, int p1, int p2, tagVARIANT* p3);


    // External Thunk for ade
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ade(CWnd* p0, int p1, tagVARIANT p2, tagVARIANT* p3);


    // External Thunk for adf
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adf(CWnd* p0, int* p1, int* p2, int* p3, int* p4, tagVARIANT p5);


    // External Thunk for adg
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adg(CWnd* p0, int p1, tagVARIANT p2);


    // External Thunk for adh
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adh(CWnd* p0, tagVARIANT p1, char** p2);


    // External Thunk for adi
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adi(CWnd* p0, tagVARIANT* p1);


    // External Thunk for adj
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adj(CWnd* p0, tagVARIANT* p1);


    // External Thunk for adk
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adk(CWnd* p0, tagVARIANT p1, char** p2);


    // External Thunk for adl
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adl(CWnd* p0, char** p1, tagVARIANT p2, int* p3);


    // External Thunk for adm
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adm(CWnd* p0, tagVARIANT p1, char** p2);


    // External Thunk for adn
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adn(CWnd* p0, tagVARIANT p1, tagVARIANT* p2);


    // External Thunk for ado
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ado(CWnd* p0, tagVARIANT p1, tagVARIANT* p2);


    // External Thunk for adp
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adp(CWnd* p0, tagVARIANT p1, char** p2);


    // External Thunk for adq
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adq(CWnd* p0, tagVARIANT p1, char** p2);


    // External Thunk for adr
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adr(CWnd* p0, tagVARIANT p1, char** p2);


    // External Thunk for ads
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ads(CWnd* p0, tagVARIANT p1, IDispatch** p2);


    // External Thunk for adt
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adt(CWnd* p0, int* p1);


    // External Thunk for adu
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adu(CWnd* p0, IDispatch** p1);


    // External Thunk for adv
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adv(CWnd* p0);


    // External Thunk for adw
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void adw(CWnd* p0, int p1);


    // External Thunk for adx
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int adx(CWnd* p0);


    // External Thunk for ady
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void ady(CWnd* p0, uint p1, uint p2);


    // External Thunk for adz
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void adz(CWnd* p0, uint p1, uint p2);


    // External Thunk for aea
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aea(CWnd* p0, uint p1, uint p2);


    // External Thunk for aeb
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CScrollBar* aeb(CWnd* p0, int p1);


    // External Thunk for aec
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aec(CWnd* p0, CPoint p1, tagTOOLINFOA* p2);


    // External Thunk for aed
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aed(CWnd* p0, CMenu* p1);


    // External Thunk for aee
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CMenu* aee(CWnd* p0);


    // External Thunk for aef
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aef(CWnd* p0, tagRECT* p1, uint p2);


    // External Thunk for aeg
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aeg(CWnd* p0, tagCREATESTRUCTA* p1);


    // External Thunk for aeh
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aeh(CWnd* p0);


    // External Thunk for aei
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aei(CWnd* p0, uint p1, sbyte* p2, sbyte* p3, uint p4, int p5, int p6, int p7, int p8, HWND__* p9, HMENU__* p10, void* p11);


    // External Thunk for aei
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aei(CWnd* p0, uint p1, sbyte* p2, sbyte* p3, uint p4, tagRECT* p5, CWnd* p6, uint p7, void* p8);


    // External Thunk for aej
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aej(CWnd* p0, sbyte* p1, sbyte* p2, uint p3, tagRECT* p4, CWnd* p5, uint p6, CCreateContext* p7);


    // External Thunk for aek
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aek(CWnd* p0);


    // External Thunk for ael
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_INTERFACEMAP* ael(CWnd* p0);


    // External Thunk for aem
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aem(CWnd* p0);


    // External Thunk for aen
    [DllImport("mfc90u.dll", EntryPoint = "aen", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int CWndWindowProc(CWnd* p0, uint p1, uint p2, int p3);


    // External Thunk for abx
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* abx(Interop.RefHandle* p0);


    // External Thunk for AfxHookWindowCreate
    [DllImport("MFC90U.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void AfxHookWindowCreate(CWnd* p0);

    // External Thunk for PostMessageA
    [DllImport("user32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int PostMessageA(HWND__* p0, uint p1, uint p2, int p3);


    // External Thunk for KillTimer
    [DllImport("user32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int KillTimer(HWND__* p0, uint p1);


    // External Thunk for aep
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CWnd* aep(CWnd* p0);


    // External Thunk for aeq
    [DllImport("mfc90u.dll", EntryPoint = "aeq", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void CWndSetWindowText(CWnd* p0, sbyte* p1);


    // External Thunk for aer
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aer(CWnd* p0, int p1);


    // External Thunk for aes
    [DllImport("mfc90u.dll", EntryPoint = "aes", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CWnd* CWndGetDlgItem(CWnd* p0, int p1);


    // External Thunk for aet
    [DllImport("mfc90u.dll", EntryPoint = "aet", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int CWndDefault(CWnd* p0);


    // External Thunk for AfxUnhookWindowCreate
    [DllImport("MFC90U.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int AfxUnhookWindowCreate();


    // External Thunk for aeu
    [DllImport("mfc90u.dll", EntryPoint = "aeu", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_MSGMAP* GetMessageMapTable();


    // External Thunk for aev
    [DllImport("mfc90u.dll", EntryPoint = "aev", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void CWndDestruct(CWnd* p0);


    // External Thunk for aew
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CWnd* aew(CWnd* p0);


    // External Thunk for aex
    [DllImport("mfc90u.dll", EntryPoint = "aex", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CRuntimeClass* GetWindowRuntimeClass();


    // External Thunk for aey
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aey(Interop.AtlStringBuffer* p0, sbyte* p1, int p2, sbyte* p3, int p4);


    // External Thunk for abx
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* abx(Interop.RefHandle* p0, Interop.IAtlStringMgr* p1);


    // External Thunk for aez
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.IAtlStringMgr* aez(Interop.RefHandle* p0);


    // External Thunk for afa
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int afa(Interop.RefHandle* p0, sbyte* p1);


    // External Thunk for afb
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void afb(CDialog* p0);


    // External Thunk for afc
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void afc(CDialog* p0);


    // External Thunk for afd
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void afd(CDialog* p0, CFont* p1);


    // External Thunk for afe
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int afe(CDialog* p0);


    // External Thunk for aff
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aff(CDialog* p0, DLGTEMPLATE* p1, CWnd* p2, void* p3);

    // External Thunk for aff
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aff(CDialog* p0, void* p1, CWnd* p2);


    // External Thunk for um
    [DllImport("mfc90u.dll", EntryPoint = "um", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int CDialogCreate(CDialog* p0, sbyte* p1, CWnd* p2);


    // External Thunk for afg
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe _AFX_OCC_DIALOG_INFO* afg(CDialog* p0);


    // External Thunk for afh
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int afh(CDialog* p0, _AFX_OCC_DIALOG_INFO* p1);


    // External Thunk for afi
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int afi(CDialog* p0);


    // External Thunk for afj
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int afj(CDialog* p0, tagMSG* p1);


    // External Thunk for afk
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int afk(CDialog* p0, uint p1, int p2, void* p3, AFX_CMDHANDLERINFO* p4);


    // External Thunk for afl
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int afl(sbyte* p0);


    // External Thunk for afm
    [DllImport("mfc90u.dll", EntryPoint = "afm", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int CDialogOnInitDialog(CDialog* p0);


    // External Thunk for afn
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void afn(CDialog* p0);


    // External Thunk for afo
    [DllImport("mfc90u.dll", EntryPoint = "afo", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int CWndMessageBox(CWnd* p0, sbyte* p1, sbyte* p2, uint p3);


    // External Thunk for afp
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void afp(CWnd* p0, Interop.RefHandle* p1);


    // External Thunk for afq
    [DllImport("mfc90u.dll", EntryPoint = "afq", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_MSGMAP* GetDialogMessageMap();


    // External Thunk for DDX_Control
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void DDX_Control(CDataExchange* p0, int p1, CWnd* p2);


    // External Thunk for afr
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int afr(Interop.AtlStringBuffer* p0);


    // External Thunk for abw
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* abw(Interop.RefHandle* p0, Interop.RefHandle* p1);


    // External Thunk for afs
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CRuntimeClass* afs(CEdit* p0);


    // External Thunk for aft
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aft(CEdit* p0);


    // External Thunk for afu
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_MSGMAP* afu(CWnd* p0);


    // External Thunk for afv
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void afv(CDialog* p0);


    // External Thunk for afw
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CDialog* afw(CDialog* p0, uint p1, CWnd* p2);


    // External Thunk for afx
    [DllImport("mfc90u.dll", EntryPoint = "afx", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CRuntimeClass* GetDialogRuntimeClass();


    // External Thunk for InvalidateRect
    [DllImport("user32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int InvalidateRect(HWND__* p0, tagRECT* p1, int p2);


    // External Thunk for afy
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CRuntimeClass* afy(CButton* p0);


    // External Thunk for afz
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void afz(CButton* p0);


    // External Thunk for aga
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aga(CButton* p0, uint p1, uint p2, int p3, int* p4);


    // External Thunk for agb
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agb(CButton* p0, sbyte* p1, uint p2, tagRECT* p3, CWnd* p4, uint p5);


    // External Thunk for agc
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void agc(CButton* p0, tagDRAWITEMSTRUCT* p1);


    // External Thunk for abw
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* abw(Interop.RefHandle* p0, sbyte* p1);


    // External Thunk for agd
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CRuntimeClass* agd(CStatic* p0);


    // External Thunk for age
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void age(CStatic* p0);


    // External Thunk for agf
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agf(CStatic* p0, uint p1, uint p2, int p3, int* p4);


    // External Thunk for agg
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agg(CStatic* p0, sbyte* p1, uint p2, tagRECT* p3, CWnd* p4, uint p5);


    // External Thunk for agh
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void agh(CStatic* p0, tagDRAWITEMSTRUCT* p1);


    // External Thunk for agi
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agi(CDHtmlDialog* p0, IHTMLDocument2** p1);


    // External Thunk for agj
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agj(CDHtmlEventSink* p0, int* p1, int p2, tagDISPPARAMS* p3, tagVARIANT* p4, tagEXCEPINFO* p5, uint* p6);

    // External Thunk for agk
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agk(CDHtmlEventSink* p0, int p1, _GUID* p2, uint p3, ushort p4, tagDISPPARAMS* p5, tagVARIANT* p6, tagEXCEPINFO* p7, uint* p8);


    // External Thunk for agl
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agl(CDHtmlEventSink* p0, _GUID* p1, char** p2, uint p3, uint p4, int* p5);


    // External Thunk for agm
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agm(CDHtmlEventSink* p0, uint p1, uint p2, ITypeInfo** p3);


    // External Thunk for agn
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agn(CDHtmlEventSink* p0, uint* p1);


    // External Thunk for ago
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe uint ago(CDHtmlEventSink* p0);


    // External Thunk for agp
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe uint agp(CDHtmlEventSink* p0);


    // External Thunk for agq
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agq(CDHtmlEventSink* p0, _GUID* p1, void** p2);


    // External Thunk for agr
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agr(CDHtmlDialog* p0, IDataObject* p1, IDataObject** p2);


    // External Thunk for ags
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ags(CDHtmlDialog* p0, uint p1, char* p2, char** p3);


    // External Thunk for agt
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agt(CDHtmlDialog* p0, IDispatch** p1);


    // External Thunk for agu
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agu(CDHtmlDialog* p0, IDropTarget* p1, IDropTarget** p2);


    // External Thunk for agv
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agv(CDHtmlDialog* p0, char** p1, uint p2);


    // External Thunk for agw
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agw(CDHtmlDialog* p0, tagMSG* p1, _GUID* p2, uint p3);


    // External Thunk for agx
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agx(CDHtmlDialog* p0, tagRECT* p1, IOleInPlaceUIWindow* p2, int p3);


    // External Thunk for agy
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agy(CDHtmlDialog* p0, int p1);


    // External Thunk for agz
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int agz(CDHtmlDialog* p0, int p1);


    // External Thunk for aha
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aha(CDHtmlDialog* p0);


    // External Thunk for ahb
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahb(CDHtmlDialog* p0);


    // External Thunk for ahc
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahc(CDHtmlDialog* p0, uint p1, IOleInPlaceActiveObject* p2, IOleCommandTarget* p3, IOleInPlaceFrame* p4, IOleInPlaceUIWindow* p5);


    // External Thunk for ahd
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahd(CDHtmlDialog* p0, _DOCHOSTUIINFO* p1);


    // External Thunk for ahe
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahe(CDHtmlDialog* p0, uint p1, tagPOINT* p2, IUnknown* p3, IDispatch* p4);


    // External Thunk for ahf
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahf(CDHtmlDialog* p0);


    // External Thunk for ahg
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void ahg(CDHtmlDialog* p0, IDispatch* p1, sbyte* p2);


    // External Thunk for ahh
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void ahh(CDHtmlDialog* p0, IDispatch* p1, sbyte* p2);


    // External Thunk for ahi
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void ahi(CDHtmlDialog* p0, IDispatch* p1, sbyte* p2);


    // External Thunk for ahj
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahj(CDHtmlDialog* p0);


    // External Thunk for ahk
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahk(CDHtmlDialog* p0, COleControlContainer* p1, COleControlSite** p2, uint p3, _GUID* p4);


    // External Thunk for ahl
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_EVENTSINKMAP* ahl(CDHtmlDialog* p0);


    // External Thunk for ahm
    [DllImport("mfc90u.dll", EntryPoint = "ahm", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_MSGMAP* GetHtmlMessageMap();


    // External Thunk for ahn
    [DllImport("mfc90u.dll", EntryPoint = "ahn", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int CDHtmlDialogOnInitDialog(CDHtmlDialog* p0);


    // External Thunk for aho
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aho(CDHtmlDialog* p0, int p1);


    // External Thunk for ahp
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void ahp(CDHtmlDialog* p0);


    // External Thunk for ahq
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CDHtmlDialog* ahq(CDHtmlDialog* p0, uint p1, uint p2, CWnd* p3);


    // External Thunk for ahr
    [DllImport("mfc90u.dll", EntryPoint = "ahr", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CRuntimeClass* GetHtmlRuntimeClass();


    // External Thunk for new
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void* @new(uint p0);


    // External Thunk for ahs
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe sbyte ahs(Interop.AtlStringBuffer* p0, int p1);


    // External Thunk for aht
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe sbyte* aht(Interop.AtlStringBuffer* p0);


    // External Thunk for aaf
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* aaf(Interop.RefHandle* p0, sbyte* p1);


    // External Thunk for ahu
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahu(Interop.RefHandle* p0, sbyte p1, sbyte p2);


    // External Thunk for ahv
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahv(Interop.RefHandle* p0, sbyte p1);


    // External Thunk for ahw
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahw(Interop.RefHandle* p0, sbyte p1, int p2);


    // External Thunk for ahw
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahw(Interop.RefHandle* p0, sbyte* p1, int p2);


    // External Thunk for ahx
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ahx(Interop.RefHandle* p0, sbyte p1);


    // External Thunk for ahy
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* ahy(Interop.RefHandle* p0, Interop.RefHandle* p1, int p2);


    // External Thunk for ahy
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* ahy(Interop.RefHandle* p0, Interop.RefHandle* p1, int p2, int p3);


    // External Thunk for ahz
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* ahz(Interop.RefHandle* p0, Interop.RefHandle* p1, int p2);


    // External Thunk for aia
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe Interop.RefHandle* aia(Interop.RefHandle* p0, Interop.RefHandle* p1, int p2);


    // External Thunk for aib
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aib(CFileFind* p0);


    // External Thunk for aic
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aic(CFileFind* p0, Interop.CTime* p1);


    // External Thunk for aid
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aid(CFileFind* p0, Interop.CTime* p1);


    // External Thunk for aie
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aie(CFileFind* p0, Interop.CTime* p1);


    // External Thunk for aif
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aif(CFileFind* p0);


    // External Thunk for aig
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aig(CFileFind* p0, sbyte* p1, uint p2);


    // External Thunk for aih
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aih(CFileFind* p0);


    // External Thunk for aii
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CFileFind* aii(CFileFind* p0);


    // External Thunk for GetTempPathA
    [DllImport("KERNEL32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe uint GetTempPathA(uint p0, sbyte* p1);


    // External Thunk for _mktime64
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe long _mktime64(tm* p0);


    // External Thunk for atoi
    [DllImport("msvcr90.dll", EntryPoint = "atoi", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ParseInt(sbyte* p0);


    // External Thunk for aij
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aij(Interop.AtlStringBuffer* p0, int p1);


    // External Thunk for aik
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe sbyte* aik(Interop.AtlStringBuffer* p0);


    // External Thunk for _localtime64_s
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int _localtime64_s(tm* p0, long* p1);


    // External Thunk for strftime
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe uint strftime(sbyte* p0, uint p1, sbyte* p2, tm* p3);


    // External Thunk for itoa
    [DllImport("msvcr90.dll", EntryPoint = "itoa", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe sbyte* IntToString(int p0, sbyte* p1, int p2);


    // External Thunk for _time64
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe long _time64(long* p0);


    // External Thunk for SysAllocString
    [DllImport("OLEAUT32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe char* SysAllocString(char* p0);


    // External Thunk for ail
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int ail(CDHtmlDialog* p0, sbyte* p1, IHTMLElement** p2);


    // External Thunk for aim
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe char* aim(CDHtmlDialog* p0, sbyte* p1);


    // External Thunk for ain
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void ain(CDHtmlDialog* p0, sbyte* p1, uint p2, sbyte* p3, sbyte* p4, void* p5, uint p6);


    // External Thunk for aio
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aio(CStringList* p0);


    // External Thunk for aip
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CStringList* aip(CStringList* p0, int p1);


    // External Thunk for aiq
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void* aiq(uint p0);


    // External Thunk for AfxMessageBox
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int AfxMessageBox(sbyte* p0, uint p1, uint p2);


    // External Thunk for air
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe __POSITION* air(CStringList* p0, Interop.RefHandle* p1);


    // External Thunk for free
    [DllImport("msvcr90.dll", EntryPoint = "free", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void FreeMemoryBlock(void* p0);


    // External Thunk for SysAllocStringLen
    [DllImport("OLEAUT32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe char* SysAllocStringLen(char* p0, uint p1);


    // External Thunk for MultiByteToWideChar
    [DllImport("KERNEL32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int MultiByteToWideChar(uint p0, uint p1, sbyte* p2, int p3, char* p4, int p5);


    // External Thunk for aik
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe sbyte* aik(Interop.AtlStringBuffer* p0, int p1);


    // External Thunk for GlobalAlloc
    [DllImport("kernel32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void* GlobalAlloc(uint p0, uint p1);


    // External Thunk for AfxThrowInvalidArgException
    [DllImport("MFC90U.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void AfxThrowInvalidArgException();


    // External Thunk for AfxThrowMemoryException
    [DllImport("MFC90U.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void AfxThrowMemoryException();


    // External Thunk for AfxThrowOleException
    [DllImport("MFC90U.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void AfxThrowOleException(int p0);

    /// <summary>
    /// Turns a byte string into a BSTR. BstrConstruct(BstrHandle*, sbyte*) and
    /// VariantConstruct(_variant_t*, sbyte*) store its result without checking it for null.
    /// </summary>
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe char* ConvertAnsiToBstr(sbyte* p0);

    /// <summary>
    /// Error raiser for points where the code cannot go on. BstrConstruct and GetBstrAddress pass
    /// the code that ThrowHResult maps to a memory exception, and the Get...Interface accessors
    /// pass another code when the wrapped pointer is 0. The code after each call does not handle a
    /// returned value, so these calls are expected to throw, as the C++ support library's
    /// _com_issue_error does.
    /// </summary>
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void _com_issue_error(int p0);


    // External Thunk for InterlockedIncrement
    [DllImport("KERNEL32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int InterlockedIncrement(int* p0);


    // External Thunk for InterlockedDecrement
    [DllImport("KERNEL32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int InterlockedDecrement(int* p0);


    // External Thunk for SysFreeString
    [DllImport("OLEAUT32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void SysFreeString(char* p0);


    // External Thunk for LocalFree
    [DllImport("kernel32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void* LocalFree(void* p0);


    // External Thunk for DeleteCriticalSection
    [DllImport("KERNEL32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void DeleteCriticalSection(_RTL_CRITICAL_SECTION* p0);


    // External Thunk for SysStringByteLen
    [DllImport("OLEAUT32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe uint SysStringByteLen(char* p0);


    // External Thunk for VariantInit
    [DllImport("OLEAUT32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void VariantInit(tagVARIANT* p0);


    // External Thunk for SysAllocStringByteLen
    [DllImport("OLEAUT32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe char* SysAllocStringByteLen(sbyte* p0, uint p1);


    // External Thunk for ait
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    [return: MarshalAs(UnmanagedType.U1)]
    public static extern unsafe bool ait(Interop.AtlStringBuffer* p0);


    // External Thunk for aiu
    [DllImport("msvcr90.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe char* aiu(Interop.RefHandle* p0);


    // External Thunk for OleRun
    [DllImport("ole32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int OleRun(IUnknown* p0);


    // External Thunk for CloseClipboard
    [DllImport("user32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int CloseClipboard();


    // External Thunk for SetClipboardData
    [DllImport("user32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void* SetClipboardData(uint p0, void* p1);


    // External Thunk for EmptyClipboard
    [DllImport("user32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern int EmptyClipboard();


    // External Thunk for OpenClipboard
    [DllImport("user32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int OpenClipboard(HWND__* p0);


    // External Thunk for GlobalUnlock
    [DllImport("kernel32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int GlobalUnlock(void* p0);


    // External Thunk for GlobalLock
    [DllImport("kernel32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void* GlobalLock(void* p0);


    // External Thunk for AfxGetModuleState
    [DllImport("MFC90U.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe AFX_MODULE_STATE* AfxGetModuleState();

    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe sbyte* aiv(char* p0);


    // External Thunk for CoSetProxyBlanket
    [DllImport("ole32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int CoSetProxyBlanket(IUnknown* p0, uint p1, uint p2, char* p3, uint p4, uint p5, void* p6, uint p7);


    // External Thunk for CoUninitialize
    [DllImport("ole32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern void CoUninitialize();


    // External Thunk for CoCreateInstance
    [DllImport("ole32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int CoCreateInstance(_GUID* p0, IUnknown* p1, uint p2, _GUID* p3, void** p4);


    // External Thunk for SysStringLen
    [DllImport("OLEAUT32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe uint SysStringLen(char* p0);


    // External Thunk for VariantClear
    [DllImport("OLEAUT32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int VariantClear(tagVARIANT* p0);


    // External Thunk for aiw
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void aiw(CFile* p0);


    // External Thunk for aix
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe CFile* aix(CFile* p0);


    // External Thunk for _mkdir
    [DllImport("msvcr90.dll", EntryPoint = "_mkdir", CallingConvention = CallingConvention.Cdecl, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int CreateDirectory(sbyte* p0);


    // External Thunk for SHGetFolderPathA
    [DllImport("SHELL32.dll", CallingConvention = CallingConvention.StdCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int SHGetFolderPathA(HWND__* p0, int p1, void* p2, uint p3, sbyte* p4);

    /// <summary>
    /// Companion of _com_issue_error that also takes an interface pointer and a GUID; it is
    /// likewise declared in this module without DllImport.
    /// </summary>
    [MethodImpl(MethodImplOptions.Unmanaged | MethodImplOptions.PreserveSig)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe void _com_issue_errorex(int p0, IUnknown* p1, _GUID* p2);


    // External Thunk for aiy
    [DllImport("mfc90u.dll", CallingConvention = CallingConvention.ThisCall, SetLastError = true)]
    [MethodImpl(MethodImplOptions.Unmanaged)]
    [SuppressUnmanagedCodeSecurity]
    public static extern unsafe int aiy(sbyte* p0, CFileStatus* p1);


    internal static unsafe PostDllMain* PostDllMainConstruct(PostDllMain* @this)
    {
        *(int*)@this = 0;
        *(int*)@this = AfxIsModuleDll();
        // The handle is stored as a 32-bit int at offset 4, the only place PostDllMainDestruct can
        // read it back from.
        var hinstance = AfxGetInstanceHandleHelper();
        *(int*)((nint)@this + 4) = (int)hinstance;
        if (*(int*)@this != 0)
        {
            // Reason 1 is process attach. Passing the saved handle means attach and detach see the
            // same instance.
            InternalDllMain(hinstance, 1u, null);
        }

        return @this;
    }

    internal static unsafe void PostDllMainDestruct(PostDllMain* @this)
    {
        if (*(int*)@this != 0)
        {
            // Reason 0 is process detach. It runs only when the constructor stored a nonzero
            // AfxIsModuleDll result, so each attach made there gets exactly one detach.
            InternalDllMain((HINSTANCE__*)(*(int*)((nint)@this + 4)), 0u, null);
        }
    }

    internal static unsafe PostRawDllMain* PostRawDllMainConstruct(PostRawDllMain* @this)
    {
        RawDllMain(null, 1u, null);
        return @this;
    }

    /// <summary>
    /// Pairs an attach call with a detach queued on the module exit list.
    /// </summary>
    internal static unsafe void RawDllMainAttach()
    {
        RawDllMain(null, 1u, null);
        // _atexit_m queues RawDllMainDetach, so RawDllMain gets reason 0 when the module exit
        // callbacks run.
        _atexit_m((delegate*<void>)(&RawDllMainDetach));
    }

    /// <summary>
    /// Reached through the entry queued by RawDllMainAttach.
    /// </summary>
    internal static unsafe void RawDllMainDetach()
    {
        RawDllMain(null, 0u, null);
    }

    /// <summary>
    /// Tells from the recorded native loader state whether managed code may run. A
    /// __native_dllmain_reason of uint.MaxValue gives true, and so does any __native_vcclrit_reason
    /// other than uint.MaxValue. Otherwise reason 1 or 0 (attach or detach) gives false, and any
    /// other value, such as 2, gives true.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsSafeForManagedCode()
    {
        if (__native_dllmain_reason == uint.MaxValue)
        {
            return true;
        }

        if (__native_vcclrit_reason != uint.MaxValue)
        {
            return true;
        }

        return __native_dllmain_reason != 1 && __native_dllmain_reason != 0;
    }

    /// <summary>
    /// Always returns 0. Its (void* cookie) shape matches UninitializeDefaultDomain, and the
    /// GC.KeepAlive call does not affect the result.
    /// </summary>
    internal static unsafe int KeepAliveCallback(void* cookie)
    {
        GC.KeepAlive(int.MaxValue);
        return 0;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool ShouldRunNativeInitialization()
    {
        // True when per-process initialization exists and has not run. It is also true when native
        // initialization exists, has not run, and native startup is still __uninitialized. In any
        // other native startup state the second half is false, even while initializedNative is
        // false.
        return (HasPerProcess() && !initializedPerProcess) || (HasNative() && !initializedNative && __native_startup_state == __enative_startup_state.__uninitialized);
    }

    /// <summary>
    /// Each Reset method puts one startup field back to its initial value (0, false or
    /// Uninitialized), so a later startup finds that field as it was before any startup.
    /// </summary>
    internal static void ResetIsRunning()
    {
        isRunning = 0;
    }

    /// <summary>
    /// Clearing exitSignaled lets DomainUnload perform its exit work again on a later unload.
    /// </summary>
    internal static void ResetExitSignaled()
    {
        exitSignaled = 0;
    }

    internal static void ResetIsStarted()
    {
        isStarted = false;
    }

    internal static void ResetProgressStateC()
    {
        progressStateC = CrtImplementationDetails.Progress.State.Uninitialized;
    }

    internal static void ResetProgressStateB()
    {
        progressStateB = CrtImplementationDetails.Progress.State.Uninitialized;
    }

    internal static void ResetProgressStateD()
    {
        progressStateD = CrtImplementationDetails.Progress.State.Uninitialized;
    }

    internal static void ResetProgressStateA()
    {
        progressStateA = CrtImplementationDetails.Progress.State.Uninitialized;
    }

    /// <summary>
    /// Stores this stage's failure text before DefaultDomainInitialize runs. If that call throws,
    /// Initialize's catch reads this text through GetHandleMessage.
    /// </summary>
    internal static unsafe void InitializeDefaultAppDomain(CrtImplementationDetails.LanguageSupport* language)
    {
        SetHandleTarget((NativeHandleBlock*)language, "The C++ module failed to load while attempting to initialize the default appdomain.\n");
        DefaultDomainInitialize();
    }

    /// <summary>
    /// DomainUnload is handed to AddDomainUnloadHandler after the failure message for this stage is
    /// set.
    /// </summary>
    [DebuggerStepThrough]
    internal static unsafe void RegisterUnloadEvents(CrtImplementationDetails.LanguageSupport* language)
    {
        SetHandleTarget((NativeHandleBlock*)language, "The C++ module failed to load during registration for the unload events.\n");
        // From here on DomainUnload runs when the domain unloads, and it acts only while isRunning
        // is nonzero.
        AddDomainUnloadHandler(DomainUnload);
    }

    /// <summary>
    /// Runs the app-domain exit callbacks. Cleanup reaches them through this method, while
    /// DomainUnload calls _app_exit_callback directly.
    /// </summary>
    internal static void RunAppExitCallbacks()
    {
        _app_exit_callback();
    }

    /// <summary>
    /// Puts the module back into its uninitialized state so that startup can run again. The C
    /// runtime is shut down with _cexit only when initializedNativeFromCctor is set, and that flag
    /// is then cleared. Always returns 0.
    /// </summary>
    internal static unsafe int UninitializeDefaultDomain(void* cookie)
    {
        // _exit_callback runs before initializedPerProcess and initializedNative are cleared.
        _exit_callback();
        initializedPerProcess = false;
        // The C runtime is shut down only when native startup was done from the static
        // constructor. In that case __native_startup_state returns to __uninitialized, which
        // ShouldRunNativeInitialization requires before native setup can run again.
        if (initializedNativeFromCctor)
        {
            _cexit();
            __native_startup_state = __enative_startup_state.__uninitialized;
            initializedNativeFromCctor = false;
        }

        // Cleared in every case, including when _cexit was skipped.
        initializedNative = false;
        return 0;
    }

    /// <summary>
    /// Unload handler passed to AddDomainUnloadHandler by RegisterUnloadEvents. PrePrepareMethod
    /// and the Cer.Success contract let it be prepared ahead of time and run inside a constrained
    /// execution region.
    /// </summary>
    [PrePrepareMethod]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    internal static void DomainUnload(object source, EventArgs arguments)
    {
        // Nothing happens unless isRunning is nonzero. Interlocked.Exchange returns the old value,
        // so only the first caller to swap 0 for 1 goes on, and a repeated or concurrent unload
        // notification does nothing.
        if (isRunning != 0 && Interlocked.Exchange(ref exitSignaled, 1) == 0)
        {
            // domainCount is decremented before the exit callbacks run. DefaultDomainUninitialize
            // runs only after them, and only in the call that took the count to zero.
            var lastDomain = Interlocked.Decrement(ref domainCount) == 0;
            _app_exit_callback();
            if (lastDomain)
            {
                DefaultDomainUninitialize();
            }
        }
    }

    /// <summary>
    /// Undoes the increment made in Initialize. An exception thrown during this cleanup is passed
    /// to ThrowModuleLoadExceptionHandlerException together with the exception that triggered it,
    /// so neither is lost.
    /// </summary>
    [DebuggerStepThrough]
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    internal static unsafe void Cleanup(CrtImplementationDetails.LanguageSupport* language, Exception innerException)
    {
        // Follows the same order as DomainUnload: the count is lowered first, the exit callbacks
        // run next, and DefaultDomainUninitialize follows only when this decrement reached 0.
        try
        {
            var lastDomain = Interlocked.Decrement(ref domainCount) == 0;
            RunAppExitCallbacks();
            if (lastDomain)
            {
                DefaultDomainUninitialize();
            }
        }
        catch (Exception ex)
        {
            // The handler gets the original failure first and the cleanup failure second.
            ThrowModuleLoadExceptionHandlerException(innerException, ex);
        }
    }

    /// <summary>
    /// Load entry for the module: it sets a generic failure message, raises domainCount and runs
    /// the initialization stages. Any exception becomes ThrowModuleLoadException with the text the
    /// latest stage stored, after Cleanup has undone the count if it had been raised.
    /// </summary>
    [ReliabilityContract(Consistency.WillNotCorruptState, Cer.Success)]
    [DebuggerStepThrough]
    internal static unsafe void Initialize(CrtImplementationDetails.LanguageSupport* language)
    {
        var flag = false;
        // Marks the following try as a constrained execution region, so its catch, and the Cleanup
        // call inside it, are prepared ahead of time instead of when a failure occurs.
        RuntimeHelpers.PrepareConstrainedRegions();
        try
        {
            SetHandleTarget((NativeHandleBlock*)language, "The C++ module failed to load.\n");
            RuntimeHelpers.PrepareConstrainedRegions();
            // The try is empty so that the increment sits in a finally block, which a thread abort
            // cannot interrupt. domainCount and flag therefore change together, and the catch
            // never undoes an increment that did not happen or misses one that did.
            try
            {
            }
            finally
            {
                Interlocked.Increment(ref domainCount);
                flag = true;
            }

            // Stages such as InitializeDefaultAppDomain and RegisterUnloadEvents replace the
            // handle text with their own message before they run, so the text left there names the
            // stage that failed.
            RunInitializationStages(language);
        }
        catch (Exception innerException)
        {
            // flag is false only when the failure came before the increment, from SetHandleTarget,
            // and then there is no count to undo.
            if (flag)
            {
                Cleanup(language, innerException);
            }

            // GetHandleMessage returns whatever SetHandleTarget stored last, and the original
            // exception goes along as the inner exception.
            ThrowModuleLoadException(GetHandleMessage((NativeHandleBlock*)language), innerException);
        }
    }

    /// <summary>
    /// Gives the LanguageSupport block a fresh GCHandle in its first field. LanguageSupportDestruct
    /// frees that handle, and SetHandleTarget and GetHandleMessage can be used only between the two
    /// calls.
    /// </summary>
    internal static unsafe CrtImplementationDetails.LanguageSupport* LanguageSupportConstruct(CrtImplementationDetails.LanguageSupport* language)
    {
        AllocateHandle((NativeHandleBlock*)language);
        return language;
    }

    internal static unsafe void LanguageSupportDestruct(CrtImplementationDetails.LanguageSupport* language)
    {
        FreeHandle((NativeHandleBlock*)language);
    }

    [DebuggerStepThrough]
    internal static unsafe NativeHandleBlock* AllocateHandle(NativeHandleBlock* __that)
    {
        // A normal GCHandle with no target. Its value is stored as a 32-bit int in the first
        // field, the slot that SetHandleTarget, GetHandleMessage and FreeHandle read back.
        var intPtr = (IntPtr)GCHandle.Alloc(null);
        *(int*)__that = (int)intPtr.ToPointer();
        return __that;
    }

    [DebuggerStepThrough]
    internal static unsafe void FreeHandle(NativeHandleBlock* __that)
    {
        IntPtr value = new IntPtr(*(int*)__that);
        var gCHandle = (GCHandle)value;
        // Freeing releases the string the handle was keeping reachable. The slot is then zeroed,
        // so the block no longer refers to the freed handle.
        gCHandle.Free();
        *(int*)__that = 0;
    }

    [DebuggerStepThrough]
    internal static unsafe NativeHandleBlock* SetHandleTarget(NativeHandleBlock* __that, string message)
    {
        IntPtr value = new IntPtr(*(int*)__that);
        var gCHandle = (GCHandle)value;
        // The handle keeps the message reachable, which is how the failure text lasts until
        // Initialize's catch reads it.
        gCHandle.Target = message;
        return __that;
    }

    /// <summary>
    /// Returns the current target cast to string. Right after AllocateHandle the target is null, so
    /// the result is null.
    /// </summary>
    internal static unsafe string GetHandleMessage(NativeHandleBlock* __that)
    {
        IntPtr value = new IntPtr(*(int*)__that);
        var gCHandle = (GCHandle)value;
        return (string)gCHandle.Target;
    }

    [DebuggerStepThrough]
    internal static unsafe ValueType GetManagedHandleValue()
    {
        // managedHandle is null right after EnsureLockObject creates a lock, and then the method
        // returns null instead of a boxed handle.
        if (managedHandle != null)
        {
            IntPtr value = new IntPtr(managedHandle);
            return (ValueType)GCHandle.FromIntPtr(value);
        }

        return null;
    }

    /// <summary>
    /// EnterLock, ExitLock and InitializeLock all rely on this check. It is false while
    /// GetLockObject returns null.
    /// </summary>
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool HasLock()
    {
        return GetLockObject() != null;
    }

    /// <summary>
    /// Creates the lock object only once, then counts callers; the first call leaves initCount at
    /// 1. Each call must be matched by one ReleaseLock, which calls ClearLockObject when the count
    /// falls back to 0.
    /// </summary>
    [DebuggerStepThrough]
    internal static unsafe void EnsureLockObject()
    {
        if (!HasLock())
        {
            var obj = new object();
            // managedHandle is cleared before SetLockObject installs the new object, so
            // GetManagedHandleValue returns null from this point on.
            managedHandle = null;
            SetLockObject(obj);
            initCount = 0;
        }

        initCount++;
    }

    /// <summary>
    /// Takes the monitor of the lock object and returns true, or returns false and does nothing
    /// when no lock object exists. A true result is the only case in which a later ExitLock has a
    /// monitor to release.
    /// </summary>
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool EnterLock()
    {
        var result = false;
        if (HasLock())
        {
            Monitor.Enter(GetLockObject());
            result = true;
        }

        return result;
    }

    /// <summary>
    /// Mirror of EnterLock. Monitor.Exit throws SynchronizationLockException when the current
    /// thread does not hold the monitor, so this call has to follow a successful EnterLock on the
    /// same thread.
    /// </summary>
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool ExitLock()
    {
        var result = false;
        if (HasLock())
        {
            Monitor.Exit(GetLockObject());
            result = true;
        }

        return result;
    }

    /// <summary>
    /// Adds one to initCount through EnsureLockObject and reports whether a lock object now exists.
    /// Each call needs a matching ReleaseLock.
    /// </summary>
    [DebuggerStepThrough]
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool InitializeLock()
    {
        EnsureLockObject();
        return HasLock();
    }

    /// <summary>
    /// Undoes one EnsureLockObject. For example, two InitializeLock calls leave initCount at 2; the
    /// first ReleaseLock leaves 1 and keeps the lock, and the second reaches 0 and runs
    /// ClearLockObject. A ReleaseLock with no earlier EnsureLockObject takes the count below 0, and
    /// the lock is not cleared.
    /// </summary>
    [DebuggerStepThrough]
    internal static void ReleaseLock()
    {
        initCount--;
        if (initCount == 0)
        {
            ClearLockObject();
        }
    }

    /// <summary>
    /// Sets up the module exit list under the counted lock. Returns 1 on success and 0 when no lock
    /// object exists, in which case the list fields are left unchanged.
    /// </summary>
    [DebuggerStepThrough]
    internal static unsafe int _initatexit_m()
    {
        var result = 0;
        if (InitializeLock())
        {
            // 128 bytes of unmanaged memory, recorded below as 32 entries of 4 bytes.
            // Marshal.AllocHGlobal throws OutOfMemoryException rather than returning zero, so no
            // null check follows.
            var intPtr = Marshal.AllocHGlobal(128);
            // The start pointer is kept in encoded form; code reading it needs _decode_pointer to
            // recover the address.
            __onexitbegin_m = (delegate*<void>*)_encode_pointer((void*)(nint)intPtr);
            // An end equal to the start marks an empty list.
            __onexitend_m = __onexitbegin_m;
            // The capacity in entries, 128 / 4 = 32; it must change together with the allocation
            // size above.
            __exit_list_size = 32u;
            result = 1;
        }

        return result;
    }

    /// <summary>
    /// Same setup as _initatexit_m, but for the app-domain list.
    /// </summary>
    [DebuggerStepThrough]
    internal static unsafe int _initatexit_app_domain()
    {
        if (InitializeLock())
        {
            var intPtr = Marshal.AllocHGlobal(128);
            __onexitbegin_app_domain = (delegate*<void>*)_encode_pointer((void*)(nint)intPtr);
            __onexitend_app_domain = __onexitbegin_app_domain;
            __exit_list_size_app_domain = 32u;
        }

        // Returns 1 whether or not a lock object was available, so a 1 here does not prove the
        // list was allocated.
        return 1;
    }

    /// <summary>
    /// Handle of the module that defines CrtImplementationDetails.ThisModule.
    /// ResolveFunctionPointer resolves tokens within this module.
    /// </summary>
    [DebuggerStepThrough]
    internal static ModuleHandle GetThisModuleHandle()
    {
        return typeof(CrtImplementationDetails.ThisModule).Module.ModuleHandle;
    }

    /// <summary>
    /// Treats the pointer's value as a method metadata token, resolves it within this module and
    /// returns that method's native entry point.
    /// </summary>
    [DebuggerStepThrough]
    internal static unsafe delegate*<void*> ResolveFunctionPointer(delegate*<void*> methodToken)
    {
        // The token is narrowed to int before lookup, so only the low 32 bits of the pointer value
        // are used.
        var functionPointer = GetThisModuleHandle().ResolveMethodHandle((int)(nint)(void*)methodToken).GetFunctionPointer();
        return (delegate*<void*>)(void*)functionPointer;
    }

    /// <summary>
    /// Destructor for the application object; it passes the object to CWinAppDestruct as its
    /// CWinApp base.
    /// </summary>
    internal static unsafe void DestroyApp(CAppToolsApp* @this)
    {
        CWinAppDestruct((CWinApp*)@this);
    }

    /// <summary>
    /// Ignores the result of CWinAppInitInstance and always returns 1.
    /// </summary>
    internal static unsafe int InitInstance(CAppToolsApp* @this)
    {
        CWinAppInitInstance((CWinApp*)@this);
        return 1;
    }

    /// <summary>
    /// Dump, AssertValid and Serialize are empty: they write, check and store nothing for these
    /// objects.
    /// </summary>
    internal static unsafe void Dump(CObject* @this, CDumpContext* dc)
    {
    }

    internal static unsafe void AssertValid(CObject* @this)
    {
    }

    internal static unsafe void Serialize(CObject* @this, CArchive* ar)
    {
    }

    /// <summary>
    /// Always returns 0.
    /// </summary>
    internal static int _AfxInitManaged() => 0;

    internal static unsafe void FreeObject(void* p)
    {
        delete(p);
    }

    /// <summary>
    /// Round function of the cipher. The four bytes of ui, from high to low, pick 32-bit entries
    /// from four 256-entry tables at offsets 88, 1112, 2136 and 3160, each 1024 bytes apart. The
    /// result is ((T0[byte3] + T1[byte2]) ^ T2[byte1]) + T3[byte0], with the additions wrapping
    /// modulo 2^32. For example, ui = 0x01020304 reads entry 1 of the table at 88, entry 2 at 1112,
    /// entry 3 at 2136 and entry 4 at 3160.
    /// </summary>
    internal static unsafe uint BlowfishF(CBlowFish* @this, uint ui)
    {
        // Each index is cast to byte first, so it is always 0 to 255, and times 4 it stays within
        // its 1024-byte table.
        return (uint)((*(int*)((byte)(ui >> 16) * 4 + (nint)@this + 1112) + *(int*)((byte)(ui >> 24) * 4 + (nint)@this + 88) ^ *(int*)((byte)(ui >> 8) * 4 + (nint)@this + 2136)) + *(int*)((byte)ui * 4 + (nint)@this + 3160));
    }

    /// <summary>
    /// Encrypts one 64-bit block in place with 16 applications of BlowfishF. The 18 key words sit
    /// at offsets 16 to 84: words 0 and 1 enter the first round, words 2 to 16 the loop, and word
    /// 17 the output. Instead of swapping halves each round, the loop alternates which half it
    /// updates; the final store writes right into the first word and left into the second.
    /// </summary>
    internal static unsafe void BlowfishEncrypt(CBlowFish* @this, SBlock* pBlock)
    {
        // First round: left is key word 0 XOR the first block word; right then takes F(left), key
        // word 1 and the second block word.
        var left = (uint)(*(int*)((nint)@this + 16) ^ *(int*)pBlock);
        var right = BlowfishF(@this, left) ^ (uint)(*(int*)((nint)@this + 20)) ^ (uint)(*(int*)((nint)pBlock + 4));
        // Rounds 2 to 16 read key word round at offset 16 + round * 4. Even rounds update left and
        // odd rounds update right. In round 2, for example, the subkey is read at offset 24 and
        // left ^= F(right) ^ word 2. Round 16 is even, so left is updated last, and key word 17
        // (offset 84) is XORed into right on output.
        for (var round = 2; round <= 16; round++)
        {
            var subkey = (uint)(*(int*)((nint)@this + 16 + round * 4));
            if (round % 2 == 0)
            {
                left ^= BlowfishF(@this, right) ^ subkey;
            }
            else
            {
                right ^= BlowfishF(@this, left) ^ subkey;
            }
        }

        *(int*)pBlock = *(int*)((nint)@this + 84) ^ (int)right;
        *(int*)((nint)pBlock + 4) = (int)left;
    }

    /// <summary>
    /// Inverse of BlowfishEncrypt: the key words are used in reverse order, words 17 and 16 in the
    /// first round, 15 down to 1 in the loop and word 0 on output. Running BlowfishEncrypt and then
    /// this method on the same block with the same key state gives back the original two words.
    /// </summary>
    internal static unsafe void BlowfishDecrypt(CBlowFish* @this, SBlock* pBlock)
    {
        var left = (uint)(*(int*)((nint)@this + 84) ^ *(int*)pBlock);
        var right = BlowfishF(@this, left) ^ (uint)(*(int*)((nint)@this + 80)) ^ (uint)(*(int*)((nint)pBlock + 4));
        // Odd rounds update left and even rounds update right, the opposite of the parity in
        // BlowfishEncrypt, because the halves come in swapped by its final store.
        for (var round = 15; round >= 1; round--)
        {
            var subkey = (uint)(*(int*)((nint)@this + 16 + round * 4));
            if (round % 2 == 1)
            {
                left ^= BlowfishF(@this, right) ^ subkey;
            }
            else
            {
                right ^= BlowfishF(@this, left) ^ subkey;
            }
        }

        *(int*)pBlock = *(int*)((nint)@this + 16) ^ (int)right;
        *(int*)((nint)pBlock + 4) = (int)left;
    }

    /// <summary>
    /// Packs eight bytes into the block's two 32-bit words, the first four bytes into the first
    /// word and the last four into the second, most significant byte first. For example, bytes 01
    /// 02 03 04 05 06 07 08 give the words 0x01020304 and 0x05060708.
    /// </summary>
    internal static unsafe void BytesToBlock(byte* pSource, SBlock* pBlock)
    {
        *(int*)pBlock = 0;
        // Each step shifts the word left by 8 bits and ORs in the next byte. The bytes are
        // unsigned, so no sign bits spread into the word.
        for (var i = 0; i < 4; i++)
        {
            *(int*)pBlock = (*(int*)pBlock << 8) | pSource[i];
        }

        *(int*)((nint)pBlock + 4) = 0;
        for (var i = 4; i < 8; i++)
        {
            *(int*)((nint)pBlock + 4) = (*(int*)((nint)pBlock + 4) << 8) | pSource[i];
        }
    }

    /// <summary>
    /// Writes the block as eight big-endian bytes into the eight bytes just before pDestination:
    /// byte i of right goes to pDestination[-1 - i], and byte i of left goes to pDestination[-5 -
    /// i]. For example, the words 0x01020304 and 0x05060708 fill pDestination[-8] to [-1] with 01
    /// 02 03 04 05 06 07 08. BytesToBlock applied to pDestination - 8 therefore reads the same
    /// block back.
    /// </summary>
    internal static unsafe void BlockToBytes(SBlock* pBlock, byte* pDestination)
    {
        var left = (uint)(*(int*)pBlock);
        var right = (uint)(*(int*)((nint)pBlock + 4));
        for (var i = 0; i < 4; i++)
        {
            pDestination[-1 - i] = (byte)(right >> (8 * i));
            pDestination[-5 - i] = (byte)(left >> (8 * i));
        }
    }

    /// <summary>
    /// The delayed message box uses the plain window runtime class as its base class.
    /// </summary>
    internal static unsafe CRuntimeClass* GetDelayMessageBoxBaseClass()
    {
        return GetWindowRuntimeClass();
    }

    /// <summary>
    /// Runs the CWnd destructor on the message box.
    /// </summary>
    internal static unsafe void DelayMessageBoxDestruct(CDelayMessageBox2* @this)
    {
        CWndDestruct((CWnd*)@this);
    }

    internal static unsafe AFX_MSGMAP* GetDelayMessageBoxMessageMap(CDelayMessageBox2* @this)
    {
        return GetDelayMessageBoxThisMessageMap();
    }

    /// <summary>
    /// AfxUnhookWindowCreate runs before default processing, and the result of CWndDefault is
    /// returned as the create result.
    /// </summary>
    internal static unsafe int DelayMessageBoxOnCreate(CDelayMessageBox2* @this, tagCREATESTRUCTA* lpCreateStruct)
    {
        AfxUnhookWindowCreate();
        return CWndDefault((CWnd*)@this);
    }

    /// <summary>
    /// Starts a timer on this window with id 100 that fires every 1000 ms. Any KillTimer for it
    /// must pass the same window handle and id. The pointer returned by CWndGetDlgItem is checked
    /// for null before aer is called with it.
    /// </summary>
    internal static unsafe int DelayMessageBoxOnInitDialog(CDelayMessageBox2* @this, uint wParam, int lParam)
    {
        // Default processing runs first, and its result is what this method returns.
        var result = CWndDefault((CWnd*)@this);
        // Looks up the control with id 2 on this window. The null check covers a dialog that has
        // no such control.
        var ptr = CWndGetDlgItem((CWnd*)@this, 2);
        if (0 != (nint)ptr)
        {
            aer(ptr, 0);
        }

        // With a null callback the timer arrives as WM_TIMER messages in this window's procedure.
        // DelayMessageBoxWindowProc passes those on to CWndWindowProc, since it intercepts only
        // message 273. The window handle is the int at offset 32.
        SetTimer((HWND__*)(*(int*)((nint)@this + 32)), 100u, 1000u, null);
        return result;
    }

    /// <summary>
    /// While the int at offset 84 is positive, WM_COMMAND (273) messages with notification code 0
    /// in the high word of wParam are swallowed and answered with 0. That covers button clicks and
    /// the OK and Cancel commands sent for Enter and Esc, so the box cannot be dismissed yet.
    /// Accelerator commands (code 1), control notifications and all other messages pass on to
    /// CWndWindowProc.
    /// </summary>
    internal static unsafe int DelayMessageBoxWindowProc(CDelayMessageBox2* @this, uint message, uint wParam, int lParam)
    {
        if (message == 273 && *(int*)((nint)@this + 84) > 0 && (ushort)(wParam >> 16) == 0)
        {
            return 0;
        }

        // Everything not swallowed above, including the timer messages started in
        // DelayMessageBoxOnInitDialog, gets normal CWnd handling.
        return CWndWindowProc((CWnd*)@this, message, wParam, lParam);
    }

    /// <summary>
    /// EnableWindowControl and DisableWindowControl both read the window handle from offset 32 of
    /// the CWnd, so they only take effect once the window exists. EnableWindow's return value is
    /// dropped.
    /// </summary>
    internal static unsafe void EnableWindowControl(CWnd* @this)
    {
        EnableWindow((HWND__*)(*(int*)((nint)@this + 32)), 1);
    }

    internal static unsafe void DisableWindowControl(CWnd* @this)
    {
        EnableWindow((HWND__*)(*(int*)((nint)@this + 32)), 0);
    }

    /// <summary>
    /// Binds no controls, so data exchange for such a window does nothing.
    /// </summary>
    internal static unsafe void WindowDoDataExchange(CWnd* dialog, CDataExchange* pDX)
    {
    }

    /// <summary>
    /// The customer-info dialog uses the plain dialog runtime class as its base class.
    /// </summary>
    internal static unsafe CRuntimeClass* GetCustomerInfoBaseClass()
    {
        return GetDialogRuntimeClass();
    }

    /// <summary>
    /// Binds three controls by id to CWnd member objects at offsets 132, 216 and 300. The objects
    /// are 84 bytes apart, one control object per slot.
    /// </summary>
    internal static unsafe void CustomerInfoDoDataExchange(GetCustomerInfo* @this, CDataExchange* pDX)
    {
        DDX_Control(pDX, 5001, (CWnd*)((nint)@this + 132));
        DDX_Control(pDX, 5003, (CWnd*)((nint)@this + 216));
        DDX_Control(pDX, 5005, (CWnd*)((nint)@this + 300));
    }

    /// <summary>
    /// Turns a numeric template id into the resource-name pointer CDialogCreate expects by keeping
    /// only the low 16 bits. For example, id 129 becomes the pointer value 129, and id 65537
    /// becomes 1.
    /// </summary>
    internal static unsafe int CreateDialogFromTemplate(CDialog* @this, uint nIDTemplate, CWnd* pParentWnd)
    {
        return CDialogCreate(@this, (sbyte*)(ushort)nIDTemplate, pParentWnd);
    }

    /// <summary>
    /// Direct forward to CWndMessageBox; the result is the button id that call returns.
    /// </summary>
    internal static unsafe int ShowMessageBox(CWnd* @this, sbyte* lpszText, sbyte* lpszCaption, uint nType)
    {
        return CWndMessageBox(@this, lpszText, lpszCaption, nType);
    }

    /// <summary>
    /// Also derives from the plain dialog runtime class.
    /// </summary>
    internal static unsafe CRuntimeClass* GetRegistrationMethodBaseClass()
    {
        return GetDialogRuntimeClass();
    }

    /// <summary>
    /// Always returns 1. The string at offset 120 is passed through GetStringPointer to
    /// CWndSetWindowText.
    /// </summary>
    internal static unsafe int RegistrationMethodOnInitDialog(GetRegistrationMethod* @this)
    {
        // The base handler's return value is dropped.
        CDialogOnInitDialog((CDialog*)@this);
        CWndSetWindowText((CWnd*)@this, GetStringPointer((Interop.AtlStringBuffer*)((nint)@this + 120)));
        // aep is called on the member control at offset 124, the same object
        // RegistrationMethodDoDataExchange binds to id 5009.
        aep((CWnd*)((nint)@this + 124));
        // A null rectangle invalidates the whole client area, and the third argument 1 asks for
        // the background to be erased.
        InvalidateRect((HWND__*)(*(int*)((nint)@this + 32)), null, 1);
        return 1;
    }

    /// <summary>
    /// Only one control is bound for this dialog.
    /// </summary>
    internal static unsafe void RegistrationMethodDoDataExchange(GetRegistrationMethod* @this, CDataExchange* pDX)
    {
        DDX_Control(pDX, 5009, (CWnd*)((nint)@this + 124));
    }

    internal static unsafe AFX_MSGMAP* GetRegistrationMethodMessageMap(GetRegistrationMethod* @this)
    {
        return GetRegistrationMethodThisMessageMap();
    }

    internal static unsafe CRuntimeClass* GetManualRegistrationBaseClass()
    {
        return GetDialogRuntimeClass();
    }

    /// <summary>
    /// Binds ids 5008, 5007 and 5010 to objects at offsets 128, 212 and 296, again 84 bytes apart.
    /// The calls follow the member layout, not the order of the ids.
    /// </summary>
    internal static unsafe void ManualRegistrationDoDataExchange(ManualRegistration* @this, CDataExchange* pDX)
    {
        DDX_Control(pDX, 5008, (CWnd*)((nint)@this + 128));
        DDX_Control(pDX, 5007, (CWnd*)((nint)@this + 212));
        DDX_Control(pDX, 5010, (CWnd*)((nint)@this + 296));
    }

    /// <summary>
    /// As with the other dialogs, the map returned does not depend on the instance.
    /// </summary>
    internal static unsafe AFX_MSGMAP* GetManualRegistrationMessageMap(ManualRegistration* @this)
    {
        return GetManualRegistrationThisMessageMap();
    }

    /// <summary>
    /// The browser dialog derives from the HTML dialog runtime class, while the other dialogs here
    /// use the plain dialog class.
    /// </summary>
    internal static unsafe CRuntimeClass* GetBrowserBaseClass()
    {
        return GetHtmlRuntimeClass();
    }

    /// <summary>
    /// Empty: no controls are exchanged for the browser dialog.
    /// </summary>
    internal static unsafe void BrowserDoDataExchange(CMyBrowser* dialog, CDataExchange* pDX)
    {
    }

    /// <summary>
    /// Returns 1 whatever CDHtmlDialogOnInitDialog reports.
    /// </summary>
    internal static unsafe int BrowserOnInitDialog(CMyBrowser* @this)
    {
        CDHtmlDialogOnInitDialog((CDHtmlDialog*)@this);
        return 1;
    }

    /// <summary>
    /// Computes how many bytes of Base64 text nSrcLen input bytes need. A dwFlags value with 1 set
    /// leaves out the nSrcLen mod 3 term, and one with 2 set leaves out 2 bytes per line; the
    /// rounding of the last line to a multiple of 4 always applies. Trace for nSrcLen 10 and flags
    /// 0: product 40, length 13, plus 1 gives 14, rounded up to 16, plus 2 for one line gives 18.
    /// </summary>
    internal static int Base64EncodeGetRequiredLength(int nSrcLen, uint dwFlags)
    {
        var product = (long)nSrcLen * 4L;
        // 4 * nSrcLen is computed in 64 bits, so a large input cannot wrap around. A product above
        // int.MaxValue raises an error through ThrowHResult instead of returning a size.
        if (product > int.MaxValue)
        {
            ThrowHResult(-2147467259);
        }

        // Integer division drops the fraction: 10 bytes give 40 / 3 = 13.
        var length = (int)(product / 3L);
        if ((dwFlags & 1u) == 0)
        {
            // Adds the leftover input bytes, nSrcLen mod 3, written as nSrcLen - (nSrcLen / 3 *
            // 3); for 10 bytes that is 1.
            length = nSrcLen - (nSrcLen / 3 * 3) + length;
        }

        // lineCount is one more than the number of full 76-character lines, so it is never 0.
        // Output that fills lines exactly still gets one extra line ending: 57 bytes give 76
        // characters, fullLines = 1 and lineCount = 2, so 80 is returned.
        var fullLines = length / 76;
        var lineCount = fullLines + 1;
        var lastLineLength = length - (fullLines * 76);
        // Only a partial last line is rounded up to a multiple of 4. Because 76 is itself a
        // multiple of 4, this is the same as rounding the whole length.
        if (lastLineLength != 0)
        {
            var remainder = lastLineLength % 4;
            if (remainder != 0)
            {
                length = 4 - remainder + length;
            }
        }

        // Each counted line adds 2 bytes for its line ending.
        if ((dwFlags & 2u) == 0)
        {
            length = lineCount * 2 + length;
        }

        return length;
    }

    /// <summary>
    /// Maps one Base64 character code to its 6-bit value, or to -1 for any other code, which
    /// Base64Decode then skips. 'A' to 'Z' give 0 to 25, 'a' to 'z' give 26 to 51, '0' to '9' give
    /// 52 to 61, '+' gives 62 and '/' gives 63; '=' and white space give -1.
    /// </summary>
    internal static int DecodeBase64Char(uint ch)
    {
        // ch is unsigned, so ch - 65 wraps to a huge value for codes below 65, and one comparison
        // checks both ends of the range. For example, 'Z' (90) gives 25, while '0' (48) fails here
        // because 48 - 65 wraps.
        if (ch - 65 <= 25)
        {
            return (int)ch - 65;
        }

        if (ch - 97 <= 25)
        {
            // 'a' is 97, and 97 - 71 = 26 follows on from the 25 of 'Z'.
            return (int)ch - 71;
        }

        if (ch - 48 <= 9)
        {
            // '0' is 48, and 48 + 4 = 52 follows on from the 51 of 'z'.
            return (int)ch + 4;
        }

        if (ch == 43u)
        {
            return 62;
        }

        return ch == 47u ? 63 : -1;
    }

    /// <summary>
    /// Decodes Base64 text into pbDest. On entry *pnDestLen is the capacity; on return it is the
    /// number of decoded bytes, even when they did not fit. The result is 1 when everything fit and
    /// 0 otherwise. With a null pbDest nothing is written, so a caller can learn the needed size
    /// from one call and decode with a second.
    /// </summary>
    internal static unsafe int Base64Decode(sbyte* szSrc, int nSrcLen, byte* pbDest, int* pnDestLen)
    {
        // A null input or length pointer returns 0 and leaves *pnDestLen unchanged.
        if (szSrc == null || pnDestLen == null)
        {
            return 0;
        }

        var end = szSrc + nSrcLen;
        var written = 0;
        // A null destination starts in overflow mode, so nothing is written and the call returns 0
        // along with the needed size.
        var overflow = pbDest == null;
        // With an nSrcLen of 0 or less the loop is skipped: 0 bytes are reported, and the result
        // is 1 unless pbDest was null.
        if (szSrc < end)
        {
            // A zero byte at the start of a group ends decoding, even before nSrcLen is reached.
            while (*szSrc != 0)
            {
                // Each pass collects up to four valid characters, at most 24 bits, into the low
                // end of accumulator.
                uint accumulator = 0u;
                var bits = 0;
                var count = 0;
                while (szSrc < end)
                {
                    var value = DecodeBase64Char((uint)(*szSrc));
                    szSrc++;
                    if (value == -1)
                    {
                        // Together with the count++ below, an invalid character leaves count
                        // unchanged, so it is skipped without taking up a slot in the group. For
                        // example, "QU=" with length 3 collects 'Q' and 'U' (12 bits) and skips
                        // '='.
                        count--;
                    }
                    else
                    {
                        accumulator = (accumulator << 6) | (uint)value;
                        bits += 6;
                    }

                    count++;
                    if (count >= 4)
                    {
                        break;
                    }
                }

                // The fit check is made once per group, before any of its bytes are written. Once
                // overflow is set it stays set: later groups are still counted but no longer
                // stored.
                if (!overflow && bits / 8 + written > *pnDestLen)
                {
                    overflow = true;
                }

                // Left-aligns the collected bits in a 24-bit field, so bits 16 to 23 hold the next
                // output byte. For example, 3 characters give 18 bits, which are shifted by 6; 18
                // / 8 = 2 bytes come out, and the 2 leftover bits are dropped.
                accumulator <<= 24 - bits;
                var byteCount = bits / 8;
                if (0 < byteCount)
                {
                    written += byteCount;
                    for (var i = 0; i < byteCount; i++)
                    {
                        if (!overflow)
                        {
                            *pbDest = (byte)(accumulator >> 16);
                            pbDest++;
                        }

                        // Shifting by 8 moves the following byte into bits 16 to 23 for the next
                        // iteration.
                        accumulator <<= 8;
                    }
                }

                // Stops when the input length is used up; otherwise the outer loop checks for a
                // zero byte and starts a new group.
                if (szSrc >= end)
                {
                    break;
                }
            }
        }

        *pnDestLen = written;
        // written counts every decoded byte, including those not stored after overflow.
        return overflow ? 0 : 1;
    }

    /// <summary>
    /// Also returns the plain window runtime class, the same result as GetDelayMessageBoxBaseClass.
    /// </summary>
    internal static unsafe CRuntimeClass* GetBaseWindowRuntimeClass()
    {
        return GetWindowRuntimeClass();
    }

    /// <summary>
    /// Creates a reference-counted holder for a copy of s. The 12-byte data block holds the BSTR at
    /// offset 0, a second pointer at offset 4 and the reference count at offset 8. The second
    /// pointer is released through DeleteArray when the count reaches zero. The count starts at 1,
    /// for this handle.
    /// </summary>
    internal static unsafe BstrHandle* BstrConstruct(BstrHandle* __that, char* s)
    {
        // The 12-byte block comes from the native allocator, because ReleaseBstrData frees it with
        // the native delete.
        var data_t = (BstrHandle.Data_t*)@new(12u);
        var constructed = false;
        BstrHandle.Data_t* result = null;
        try
        {
            // A failed allocation skips the setup and leaves result null; that is reported after
            // the finally.
            if (data_t != null)
            {
                *(int*)((nint)data_t + 4) = 0;
                *(int*)((nint)data_t + 8) = 1;
                // SysAllocString makes its own copy, so s is not kept. A null s stores a null BSTR
                // without any error.
                var text = SysAllocString(s);
                *(int*)data_t = (int)text;
                // A null result counts as an allocation failure only when there was text to copy.
                // The error is raised while constructed is still false.
                if (text == null && s != null)
                {
                    _com_issue_error(-2147024882);
                }

                result = data_t;
            }

            constructed = true;
        }
        finally
        {
            // If _com_issue_error throws inside the try, constructed is still false and the partly
            // built block is deleted here. On success the block is kept and handed to the handle.
            if (!constructed)
            {
                delete(data_t);
            }
        }

        *(int*)__that = (int)result;
        // result can be null here only when @new returned null.
        if (result == null)
        {
            _com_issue_error(-2147024882);
        }

        return __that;
    }

    /// <summary>
    /// Copy constructor: both handles share one data block, and the count at offset 8 rises by one
    /// through InterlockedIncrement, so copies made on different threads keep an exact count. A
    /// null source gives a null copy and no count change.
    /// </summary>
    [SpecialName]
    internal static unsafe BstrHandle* BstrConstruct(BstrHandle* __that, BstrHandle* s)
    {
        var num = *(int*)s;
        *(int*)__that = num;
        if (num != 0)
        {
            InterlockedIncrement((int*)(num + 8));
        }

        return __that;
    }

    /// <summary>
    /// Returns the string at offset 8 of the node that rPosition refers to, and moves rPosition on
    /// to that node's next link, read from offset 0. After the last node rPosition holds that
    /// node's next link, which a loop can test as its end condition.
    /// </summary>
    internal static unsafe Interop.RefHandle* GetNextString(CStringList* __that, __POSITION** rPosition)
    {
        var node = (CStringList.CNode*)(*(int*)rPosition);
        if (node == null)
        {
            // A null position throws through AfxThrowInvalidArgException, so a call past the end
            // of the list is an error rather than a null result.
            AfxThrowInvalidArgException();
        }

        *(int*)rPosition = *(int*)node;
        return (Interop.RefHandle*)((nint)node + 8);
    }

    /// <summary>
    /// Maps an HRESULT to an MFC exception: the code tested here becomes a memory exception, and
    /// any other code becomes an OLE exception carrying hr. Base64EncodeGetRequiredLength uses it
    /// when its size calculation would overflow.
    /// </summary>
    internal static void ThrowHResult(int hr)
    {
        if (hr == -2147024882)
        {
            AfxThrowMemoryException();
        }

        AfxThrowOleException(hr);
    }

    /// <summary>
    /// Like the char* overload, except that the text is converted from bytes by ConvertAnsiToBstr.
    /// Only a failed block allocation raises an error here.
    /// </summary>
    internal static unsafe BstrHandle* BstrConstruct(BstrHandle* __that, sbyte* s)
    {
        var data_t = (BstrHandle.Data_t*)@new(12u);
        var constructed = false;
        BstrHandle.Data_t* result = null;
        try
        {
            if (data_t != null)
            {
                *(int*)((nint)data_t + 4) = 0;
                *(int*)((nint)data_t + 8) = 1;
                *(int*)data_t = (int)ConvertAnsiToBstr(s);
                result = data_t;
            }

            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete(data_t);
            }
        }

        *(int*)__that = (int)result;
        // result can be null here only when @new returned null.
        if (result == null)
        {
            _com_issue_error(-2147024882);
        }

        return __that;
    }

    /// <summary>
    /// Assignment: releases this handle's block, then shares the source's block with its count
    /// raised. The self-check matters: without it, assigning a handle to itself could drop the
    /// count to 0 and free the block before it is shared again.
    /// </summary>
    internal static unsafe BstrHandle* BstrAssign(BstrHandle* __that, BstrHandle* s)
    {
        if ((nint)__that != (nint)s)
        {
            var num = *(int*)__that;
            if (num != 0)
            {
                // The old block is released before the new one is taken, and the slot is zeroed in
                // between.
                ReleaseBstrData((BstrHandle.Data_t*)num);
                *(int*)__that = 0;
            }

            var num2 = *(int*)s;
            *(int*)__that = num2;
            if (num2 != 0)
            {
                // Raising the count keeps the block alive while both handles refer to it. Each
                // handle later gives up its reference through BstrDestruct or another assignment.
                InterlockedIncrement((int*)(num2 + 8));
            }
        }

        return __that;
    }

    /// <summary>
    /// Lowers the count at offset 8. When it reaches 0, the BSTR at offset 0, the array at offset 4
    /// and then the block itself are freed. Returns the count after the decrement, where 0 means
    /// the block is gone and must not be touched again. For example, two handles sharing a block
    /// give a count of 2; the first release returns 1 and frees nothing, and the second returns 0
    /// and frees everything.
    /// </summary>
    internal static unsafe uint ReleaseBstrData(BstrHandle.Data_t* __that)
    {
        var num = (uint)InterlockedDecrement((int*)((nint)__that + 8));
        if (num == 0 && __that != null)
        {
            var num2 = *(int*)__that;
            if (num2 != 0)
            {
                // SysFreeString pairs with the SysAllocString or ConvertAnsiToBstr call that
                // filled this slot.
                SysFreeString((char*)num2);
            }

            var num3 = *(int*)((nint)__that + 4);
            if (num3 != 0)
            {
                // The pointer at offset 4 is freed with the array form of delete, so whatever
                // stores it there has to allocate it as a native array.
                DeleteArray((void*)num3);
            }

            // The block goes last, after both fields have been read from it.
            delete(__that);
        }

        return num;
    }

    /// <summary>
    /// Drops this handle's reference and zeroes the slot, so calling it twice on the same handle
    /// releases only once.
    /// </summary>
    internal static unsafe void BstrDestruct(BstrHandle* __that)
    {
        var num = *(int*)__that;
        if (num != 0)
        {
            ReleaseBstrData((BstrHandle.Data_t*)num);
            *(int*)__that = 0;
        }
    }

    /// <summary>
    /// Queues xt on the module exit list through _atexit_m, so it runs together with the other exit
    /// callbacks.
    /// </summary>
    internal static unsafe void RegisterAtExit()
    {
        _atexit_m((delegate*<void>)(&xt));
    }

    /// <summary>
    /// Every wrapper accessor reads the interface pointer from the wrapper's first 32-bit field.
    /// The Get...Interface methods raise an error through _com_issue_error when it is 0, the
    /// Get...Pointer methods return it even when it is 0, and the Has... methods report whether it
    /// is nonzero.
    /// </summary>
    internal static unsafe MSXML.IXMLDOMNode* GetNodeInterface(NodeWrapper* __that)
    {
        var num = *(int*)__that;
        if (num == 0)
        {
            _com_issue_error(-2147467261);
        }

        return (MSXML.IXMLDOMNode*)(nint)num;
    }

    /// <summary>
    /// A caller can test this first to avoid the error path of GetNodeInterface.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool HasNodeInterface(NodeWrapper* __that)
    {
        return *(int*)__that != 0;
    }

    internal static unsafe MSXML.IXMLDOMNodeList* GetNodeListInterface(NodeListWrapper* __that)
    {
        var num = *(int*)__that;
        if (num == 0)
        {
            _com_issue_error(-2147467261);
        }

        return (MSXML.IXMLDOMNodeList*)(nint)num;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool HasNodeListInterface(NodeListWrapper* __that)
    {
        return *(int*)__that != 0;
    }

    /// <summary>
    /// Same check-then-return pattern as GetNodeInterface, applied to the named node map.
    /// </summary>
    internal static unsafe MSXML.IXMLDOMNamedNodeMap* GetNamedNodeMapInterface(NamedNodeMapWrapper* __that)
    {
        var num = *(int*)__that;
        if (num == 0)
        {
            _com_issue_error(-2147467261);
        }

        return (MSXML.IXMLDOMNamedNodeMap*)(nint)num;
    }

    /// <summary>
    /// No check: returns null when the element wrapper is empty, unlike GetElementInterface.
    /// </summary>
    internal static unsafe MSXML.IXMLDOMElement* GetElementPointer(ElementWrapper* __that)
    {
        return (MSXML.IXMLDOMElement*)(nint)(*(int*)__that);
    }

    internal static unsafe MSXML.IXMLDOMElement* GetElementInterface(ElementWrapper* __that)
    {
        var num = *(int*)__that;
        if (num == 0)
        {
            _com_issue_error(-2147467261);
        }

        return (MSXML.IXMLDOMElement*)(nint)num;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool HasElementInterface(ElementWrapper* __that)
    {
        return *(int*)__that != 0;
    }

    internal static unsafe MSXML.IXMLDOMProcessingInstruction* GetInstructionPointer(InstructionWrapper* __that)
    {
        return (MSXML.IXMLDOMProcessingInstruction*)(nint)(*(int*)__that);
    }

    /// <summary>
    /// Starts the wrapper empty, so the Get and Has checks find no interface until one is stored.
    /// </summary>
    internal static unsafe DocumentWrapper* DocumentWrapperConstruct(DocumentWrapper* __that)
    {
        *(int*)__that = 0;
        return __that;
    }

    internal static unsafe MSXML.IXMLDOMDocument2* GetDocumentPointer(DocumentWrapper* __that)
    {
        return (MSXML.IXMLDOMDocument2*)(nint)(*(int*)__that);
    }

    /// <summary>
    /// Raises the error when the wrapper is empty, where GetDocumentPointer would return null.
    /// </summary>
    internal static unsafe MSXML.IXMLDOMDocument2* GetDocumentInterface(DocumentWrapper* __that)
    {
        var num = *(int*)__that;
        if (num == 0)
        {
            _com_issue_error(-2147467261);
        }

        return (MSXML.IXMLDOMDocument2*)(nint)num;
    }

    internal static unsafe IDispatch* GetDispatchPointer(Interop.AtlDispatchHolder* __that)
    {
        return (IDispatch*)(nint)(*(int*)__that);
    }

    /// <summary>
    /// Returns the address of the stored pointer itself, so a call that writes an IDispatch* out
    /// fills this holder directly.
    /// </summary>
    internal static unsafe IDispatch** GetDispatchAddress(Interop.AtlDispatchHolder* __that)
    {
        return (IDispatch**)__that;
    }

    /// <summary>
    /// Starts the holder with a zero first field.
    /// </summary>
    internal static unsafe Interop.AtlVariantHolder* VariantHolderConstruct(Interop.AtlVariantHolder* __that)
    {
        *(int*)__that = 0;
        return __that;
    }

    /// <summary>
    /// VariantInit sets the variant to the empty type, so the VariantClear in VariantDestruct later
    /// has a valid value to clear.
    /// </summary>
    internal static unsafe _variant_t* VariantConstruct(_variant_t* __that)
    {
        VariantInit((tagVARIANT*)__that);
        return __that;
    }

    /// <summary>
    /// Orders two BSTR blocks by UTF-16 code units and then by length. For example, "ab" against
    /// "ad" returns 'b' - 'd' = -2; "ab" against "abc" returns -1 because the shorter one is a
    /// prefix; equal text returns 0. Lengths come from SysStringLen, so a null BSTR counts as
    /// empty.
    /// </summary>
    internal static unsafe int CompareBstrData(BstrHandle.Data_t* s1, BstrHandle.Data_t* str)
    {
        var length1 = SysStringLen((char*)(*(int*)s1));
        var length2 = SysStringLen((char*)(*(int*)str));
        var remaining = length1;
        // Only the shorter length is compared code unit by code unit.
        if (length1 > length2)
        {
            remaining = length2;
        }

        var ptr = (ushort*)(*(int*)s1);
        var ptr2 = (ushort*)(*(int*)str);
        while (remaining > 0)
        {
            remaining--;
            var ush = *ptr;
            var ush2 = *ptr2;
            ptr2++;
            ptr++;
            if (ush != ush2)
            {
                // Returns the raw difference, so only its sign, or a test for 0 as in BstrEquals,
                // carries meaning.
                return ush - ush2;
            }
        }

        // When one string is a prefix of the other, the shorter one sorts first.
        if (length1 < length2)
        {
            return -1;
        }

        return length1 != length2 ? 1 : 0;
    }

    /// <summary>
    /// True when BstrCompare reports 0.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool BstrEquals(BstrHandle* __that, BstrHandle* str)
    {
        return BstrCompare(__that, str) == 0;
    }

    /// <summary>
    /// VariantClear frees what the variant holds, such as the BSTR stored by
    /// VariantConstruct(_variant_t*, sbyte*).
    /// </summary>
    internal static unsafe void VariantDestruct(_variant_t* __that)
    {
        VariantClear((tagVARIANT*)__that);
    }

    /// <summary>
    /// Fills the variant directly: type tag 8, which VARIANT uses for a BSTR, goes at offset 0, and
    /// the converted string goes at offset 8, where VARIANT keeps its value. No other fields are
    /// set.
    /// </summary>
    internal static unsafe _variant_t* VariantConstruct(_variant_t* __that, sbyte* pSrc)
    {
        *(short*)__that = 8;
        *(int*)((nint)__that + 8) = (int)ConvertAnsiToBstr(pSrc);
        return __that;
    }

    /// <summary>
    /// Returns the address where the handle's BSTR is stored, so a COM call can write a new string
    /// into it. If the handle has no block yet, an empty one with a null BSTR and a count of 1 is
    /// made first, so after a successful call the address is always usable.
    /// </summary>
    internal static unsafe char** GetBstrAddress(BstrHandle* __that)
    {
        if (*(int*)__that == 0)
        {
            // Same allocate-and-guard steps as BstrConstruct, except that the BSTR slot starts as
            // null.
            var data_t = (BstrHandle.Data_t*)@new(12u);
            var constructed = false;
            BstrHandle.Data_t* ptr = null;
            try
            {
                if (data_t != null)
                {
                    *(int*)((nint)data_t + 4) = 0;
                    *(int*)((nint)data_t + 8) = 1;
                    *(int*)data_t = 0;
                    ptr = data_t;
                }

                constructed = true;
            }
            finally
            {
                if (!constructed)
                {
                    delete(data_t);
                }
            }

            *(int*)__that = (int)ptr;
            // ptr can be null here only when @new returned null.
            if (ptr == null)
            {
                _com_issue_error(-2147024882);
            }
        }

        // The BSTR is the block's first field, so the block pointer is also the address of that
        // field.
        return (char**)(*(int*)__that);
    }
}
