/*
 * Declares the managed COM interop surface of the SKCLLib type library: a creatable class
 * LFileClass whose methods are all extern InternalCall stubs that the runtime forwards to the
 * underlying COM object, the LFile coclass interface, the _ILFileEvents dispatch source interface
 * with its delegates and event declarations, and two enums. A managed call is converted according
 * to the MarshalAs rule on each parameter (I4 for 32-bit ints, BStr for strings, VariantBool for
 * booleans), passed to the COM object, and its results are converted back the same way. Events go
 * the other way: the COM object invokes a DispId on _ILFileEvents, and the runtime delivers it to
 * the managed event of the same name. No managed state is kept here. GUIDs, DispIds and parameter
 * order must match what the COM object expects, or calls and events reach the wrong member.
 */
namespace SKCLLib
{
    /// <summary>
    /// ComImport makes LFileClass a runtime-callable wrapper, so constructing it creates the COM
    /// object registered under this GUID. That GUID differs from the LFile interface GUID and from
    /// the events GUID. ClassInterface(0) is ClassInterfaceType.None, so no class interface is
    /// generated and members are reached through the implemented interfaces. TypeLibType(2) is the
    /// FCanCreate flag. ComSourceInterfaces takes a null-separated list of names ending in a double
    /// null, and here it names the single source _ILFileEvents.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.ComSourceInterfacesAttribute("SKCLLib._ILFileEvents\0\0")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(2)))]
    [System.Runtime.InteropServices.GuidAttribute("F83FB969-D981-11D2-A80A-00104BF191A4")]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(((short)(0)))]
    public class LFileClass : ILFile, LFile, _ILFileEvents_Event
    {
        /// <summary>
        /// Getter half of an indexed property: DispId 83 is shared with set_UserNumber, and
        /// SpecialName marks both as accessors, not ordinary methods. The index n and the result
        /// both marshal as 32-bit signed integers. No PreserveSig is applied, so a failure reported
        /// by the COM object is raised as an exception and not returned. The int here is therefore
        /// the property value itself.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(83)]
        [System.Runtime.CompilerServices.SpecialName()]
        public virtual extern int get_UserNumber([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int n);
        /// <summary>
        /// Setter half of DispId 83. As in a COM property put, the index n comes first and the new
        /// value pVal comes last, so swapping the two arguments writes to the wrong slot. Example:
        /// set_UserNumber(2, 40) stores 40 under index 2, and get_UserNumber(2) later reads index
        /// 2.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(83)]
        [System.Runtime.CompilerServices.SpecialName()]
        public virtual extern void set_UserNumber([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int n, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int pVal);
        /// <summary>
        /// The result crosses as a VARIANT_BOOL, where the COM side's -1 becomes true and 0 becomes
        /// false. This getter shares DispId 84 with set_UserOption.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
        [System.Runtime.InteropServices.DispIdAttribute(84)]
        [System.Runtime.CompilerServices.SpecialName()]
        public virtual extern bool get_UserOption([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int n);
        /// <summary>
        /// pVal is sent as a VARIANT_BOOL: true goes out as -1 and false as 0, not as the 1/0 of a
        /// C-style BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(84)]
        [System.Runtime.CompilerServices.SpecialName()]
        public virtual extern void set_UserOption([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int n, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)] bool pVal);
        /// <summary>
        /// The result arrives as a BSTR, which the marshaler copies into a new managed string and
        /// then frees, so the caller is left holding no unmanaged memory. The text format of the
        /// date is decided by the COM object, not by this declaration.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispIdAttribute(85)]
        [System.Runtime.CompilerServices.SpecialName()]
        public virtual extern string get_UserDate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int n);
        /// <summary>
        /// A managed null passed as pVal is marshaled as a null BSTR pointer. The index n still
        /// comes first, as with the other setters.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(85)]
        [System.Runtime.CompilerServices.SpecialName()]
        public virtual extern void set_UserDate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int n, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string pVal);
        /// <summary>
        /// Indexed getter with DispId 62, outside the 83–85 and 500–525 ranges used by the other
        /// members. DispIds are fixed by the type library, and dispatch binds by number, so
        /// renumbering one breaks the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(62)]
        [System.Runtime.CompilerServices.SpecialName()]
        public virtual extern int get_LicensedComputer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int n);
        /// <summary>
        /// Paired with get_LicensedComputer through the shared DispId 62. Both the index n and pVal
        /// are plain I4 values passed by value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(62)]
        [System.Runtime.CompilerServices.SpecialName()]
        public virtual extern void set_LicensedComputer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int n, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int pVal);
        /// <summary>
        /// From here to SemTest the DispIds run consecutively from 500 to 525, one per method in
        /// declaration order. This one takes no arguments and returns an I4 code whose meaning is
        /// set by the COM object.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(500)]
        public virtual extern int UpdateLastUsedInfo();
        /// <summary>
        /// Same shape as UpdateLastUsedInfo, with no parameters and an I4 result, under DispId 501.
        /// Nothing in these declarations links one call to the other.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(501)]
        public virtual extern int ResetLastUsedInfo();
        /// <summary>
        /// Takes a BSTR and an I4 and returns a BSTR. Strings are marshaled as copies, so the
        /// returned string is a separate managed instance even when the COM side echoes the input
        /// date back.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispIdAttribute(502)]
        public virtual extern string NextPaymentDate([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string date, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int dop);
        /// <summary>
        /// No arguments and an I4 result. LFUnlock at DispId 504 has exactly the same shape.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(503)]
        public virtual extern int LFLock();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(504)]
        public virtual extern int LFUnlock();
        /// <summary>
        /// newesthandle is ref with both In and Out: the caller's current value is sent to the COM
        /// object, and whatever it writes back replaces that value. For this reason the variable
        /// must be assigned before the call. LFType has no MarshalAs, so it crosses as its
        /// underlying 32-bit integer; for example, skLF_REGISTRY is sent as 2. filename and
        /// password are BSTR inputs.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(505)]
        public virtual extern int LFAlias([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string filename, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int flags, [System.Runtime.InteropServices.InAttribute()] SKCLLib.tagSKLFTYPES LFType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string password, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] ref int newesthandle);
        /// <summary>
        /// A tagSKLFTYPES value outside 1–5 still compiles and is sent as that integer, because the
        /// enum gives no range check. This includes default(tagSKLFTYPES), which is 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(506)]
        public virtual extern int LFCopy([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string filename, [System.Runtime.InteropServices.InAttribute()] SKCLLib.tagSKLFTYPES LFType);
        /// <summary>
        /// Takes the same filename, flags, LFType and password arguments as LFAlias, in the same
        /// order, but has no ref handle. flags is an untyped I4, so any bit pattern passes through
        /// unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(507)]
        public virtual extern int LFDelete([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string filename, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int flags, [System.Runtime.InteropServices.InAttribute()] SKCLLib.tagSKLFTYPES LFType, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string password);
        /// <summary>
        /// tcvalue and tcdata are out parameters, so their incoming values are not sent; the
        /// marshaler assigns what the COM object returns in them. labels is a single BSTR. hwnd is
        /// declared I4, so a handle held as an IntPtr must be narrowed, for example with ToInt32(),
        /// which throws OverflowException when the value does not fit in 32 bits.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(508)]
        public virtual extern int ShowTriggerDlg([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int hwnd, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int flags, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string labels, [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] out int tcvalue, [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] out int tcdata);
        /// <summary>
        /// Four I4 inputs are passed by value. The I4 result and the out value tcdata come back as
        /// two separate channels.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(509)]
        public virtual extern int TCode([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int regkey1, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int regkey2, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int session, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int compno, [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] out int tcdata);
        /// <summary>
        /// errorcode is ref with In and Out. It must be initialized before the call, its value is
        /// sent in, and the COM object's value replaces it afterwards. Compare the out-only tcdata
        /// of TCode, whose incoming value is never sent.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(510)]
        public virtual extern int ShowEZTriggerDlg([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int hwnd, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.OutAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] ref int errorcode);
        /// <summary>
        /// testnum is a plain I4 passed by value, and the result is an I4.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(511)]
        public virtual extern int LibTest([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int testnum);
        /// <summary>
        /// number and seed are both I4 values passed by value. NEncrypt at DispId 513 takes the
        /// same parameters in the same order, but these declarations do not relate the two calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(512)]
        public virtual extern int NDecrypt([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int number, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int seed);
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(513)]
        public virtual extern int NEncrypt([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int number, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int seed);
        /// <summary>
        /// buffer is marked In only, so the managed string is never updated, even if the COM object
        /// writes into the BSTR it receives.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(514)]
        public virtual extern int password([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string buffer);
        /// <summary>
        /// The drive argument is a BSTR. The VARIANT_BOOL result becomes bool, with -1 mapping to
        /// true and 0 to false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)]
        [System.Runtime.InteropServices.DispIdAttribute(515)]
        public virtual extern bool Redir([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string drive);
        /// <summary>
        /// SemOpen, SemClose and SemTest (DispIds 516, 517 and 525) all take no arguments and
        /// return I4 codes. These declarations impose no order among them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(516)]
        public virtual extern int SemOpen();
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(517)]
        public virtual extern int SemClose();
        /// <summary>
        /// action is an I4 passed by value. The source interface also has a CPCheckFailed event,
        /// which reaches code only through a registered handler and is separate from this return
        /// value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(518)]
        public virtual extern int CPCheck([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int action);
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(519)]
        public virtual extern int CPDelete([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int id);
        /// <summary>
        /// The argument order is flags, then id, while CPDelete takes id alone. Both are I4 values
        /// passed by value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(520)]
        public virtual extern int CPAdd([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int flags, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int id);
        /// <summary>
        /// step is an I4 and filename is a BSTR; both are inputs only.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(521)]
        public virtual extern int Transfer([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int step, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)] string filename);
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(522)]
        public virtual extern int ReOpen();
        /// <summary>
        /// Returns void, so there is no code to inspect. Any failure the COM object reports comes
        /// back as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(523)]
        public virtual extern void ClearPendingStatusChange();
        /// <summary>
        /// A void call with no arguments under DispId 524. It runs synchronously through the
        /// wrapper and returns nothing.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(524)]
        public virtual extern void ForceStatusChanged();
        /// <summary>
        /// Last of the consecutive DispIds at 525, with no arguments and an I4 result.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)]
        [System.Runtime.InteropServices.DispIdAttribute(525)]
        public virtual extern int SemTest();
        /// <summary>
        /// These extern events have no managed body. Adding a handler makes the runtime use the
        /// event provider named on _ILFileEvents_Event to receive calls from the COM object through
        /// its _ILFileEvents connection point, which is the source listed in ComSourceInterfaces.
        /// </summary>
        public virtual extern event _ILFileEvents_StatusChangedEventHandler StatusChanged;
        public virtual extern event _ILFileEvents_ExpiredEventHandler Expired;
        public virtual extern event _ILFileEvents_ClockTurnedBackEventHandler ClockTurnedBack;
        public virtual extern event _ILFileEvents_TimerExpiredEventHandler TimerExpired;
        /// <summary>
        /// The handler receives two I4 values, event_num then event_data, passed straight through
        /// from the COM call.
        /// </summary>
        public virtual extern event _ILFileEvents_TriggerEventHandler Trigger;
        public virtual extern event _ILFileEvents_ErrorEventHandler Error;
        /// <summary>
        /// Takes no arguments, like Expired, ClockTurnedBack, TimerExpired and Error; only
        /// StatusChanged and Trigger carry data.
        /// </summary>
        public virtual extern event _ILFileEvents_CPCheckFailedEventHandler CPCheckFailed;
    }

    /// <summary>
    /// The coclass interface: `new LFile()` in a caller creates `LFileClass`, with the methods of
    /// `ILFile` and the events of `_ILFileEvents_Event`.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.GuidAttribute("F83FB968-D981-11D2-A80A-00104BF191A4")]
    [System.Runtime.InteropServices.CoClassAttribute(typeof(LFileClass))]
    public interface LFile : ILFile, _ILFileEvents_Event
    {
    }

    /// <summary>
    /// The events of the `_ILFileEvents` source interface. `ComEventInterface` names the provider
    /// that the runtime creates to attach a handler through the object's connection point.
    /// </summary>
    [System.Runtime.InteropServices.ComEventInterfaceAttribute(typeof(_ILFileEvents), typeof(_ILFileEvents_EventProvider))]
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(16)))]
    public interface _ILFileEvents_Event
    {
        /// <summary>
        /// Each event here shares its name with a method of _ILFileEvents and uses the delegate
        /// whose parameters match that method. LFileClass declares these same seven events.
        /// </summary>
        event _ILFileEvents_StatusChangedEventHandler StatusChanged;
        event _ILFileEvents_ExpiredEventHandler Expired;
        event _ILFileEvents_ClockTurnedBackEventHandler ClockTurnedBack;
        event _ILFileEvents_TimerExpiredEventHandler TimerExpired;
        event _ILFileEvents_TriggerEventHandler Trigger;
        event _ILFileEvents_ErrorEventHandler Error;
        event _ILFileEvents_CPCheckFailedEventHandler CPCheckFailed;
    }
    
    /// <summary>
    /// InterfaceType(2) is ComInterfaceType.InterfaceIsIDispatch, so the COM object fires each
    /// event through IDispatch::Invoke with the DispId shown below, and the sink matches it by
    /// DispId, not by name. TypeLibType(4096) is the FDispatchable flag. This GUID identifies the
    /// connection point that handlers are attached to.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.InterfaceTypeAttribute(((short)(2)))]
    [System.Runtime.InteropServices.GuidAttribute("F83FB96A-D981-11D2-A80A-00104BF191A4")]
    [System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(4096)))]
    public interface _ILFileEvents
    {
        /// <summary>
        /// startup arrives as a VARIANT_BOOL, where -1 becomes true and 0 becomes false. Example: a
        /// fired DispId 1 with startup -1 reaches each StatusChanged handler as
        /// StatusChanged(true).
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(1)]
        void StatusChanged([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)] bool startup);
        
        /// <summary>
        /// DispIds 1 through 7 are fixed by the source interface. Changing one here would send an
        /// incoming event to the wrong handler or to none.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        void Expired();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        void ClockTurnedBack();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(4)]
        void TimerExpired();
        
        /// <summary>
        /// Both arguments arrive as I4 in the declared order. For example, Invoke on DispId 5 with
        /// 3 and 10 reaches the handler as event_num 3 and event_data 10.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(5)]
        void Trigger([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int event_num, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int event_data);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        void Error();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        void CPCheckFailed();
    }

    /// <summary>
    /// `ComVisible(false)` keeps this delegate out of any exported type library. Its empty
    /// signature must match `TimerExpired`.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ILFileEvents_TimerExpiredEventHandler();
    /// <summary>
    /// The delegate repeats the VariantBool setting of _ILFileEvents.StatusChanged, so startup is
    /// converted from VARIANT_BOOL in the same way.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ILFileEvents_StatusChangedEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.VariantBool)] bool startup);
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ILFileEvents_ExpiredEventHandler();
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ILFileEvents_ErrorEventHandler();
    /// <summary>
    /// The parameter order and I4 marshaling must match _ILFileEvents.Trigger exactly, or event_num
    /// and event_data are swapped or misread.
    /// </summary>
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ILFileEvents_TriggerEventHandler([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int event_num, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.I4)] int event_data);
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ILFileEvents_CPCheckFailedEventHandler();
    [System.Runtime.InteropServices.ComVisibleAttribute(false)]
    public delegate void _ILFileEvents_ClockTurnedBackEventHandler();
    /// <summary>
    /// Values 0 and 1. Like any plain enum, it crosses as its underlying 32-bit integer wherever it
    /// is passed.
    /// </summary>
    public enum tagSKSEMTYPES
    {
        
        skSEM_FILE = 0,
        
        skSEM_TCPIP = 1,
    }
    
    /// <summary>
    /// Members start at 1, so default(tagSKLFTYPES), the value of any unassigned field of this
    /// type, is 0 and matches no member. It is still sent as 0 if passed to LFAlias, LFCopy or
    /// LFDelete.
    /// </summary>
    public enum tagSKLFTYPES
    {
        
        skLF_FILE = 1,
        
        skLF_REGISTRY = 2,
        
        skLF_CRYPTO_BOX_VERSA = 3,
        
        skLF_CRYPTO_BOX_560 = 4,
        
        skLF_INTERNET = 5,
    }
}
