/*
 * Declares the managed view of an existing COM interface so .NET code can call the component's
 * methods through interop. Each get_/set_ pair sharing one DispId forms a single indexed property,
 * read or written at index n. Strings cross the boundary as BSTRs, and ref or out parameters hand
 * back extra values beside the int result.
 */
namespace SKCLLib
{


	using System;
	using System.Runtime.InteropServices;

	/// <summary>
	/// ComImport leaves the implementation to the COM object, and the Guid must match its interface
	/// ID or the cast fails. Early-bound calls go through vtable slots, so the members must stay in
	/// this declared order.
	/// </summary>
	[ComImport, Guid("F83FB968-D981-11D2-A80A-00104BF191A4"), TypeLibType((short)0x1040)]
	public interface ILFile {
		/// <summary>
		/// Both accessors share DispId 83, so late-bound callers see one indexed property; in the
		/// setter, pVal is the value written at index n.
		/// </summary>
		[DispId(83)]
		int get_UserNumber([In] int n);
		[DispId(83)]
		void set_UserNumber([In] int n, [In] int pVal);
		[DispId(84)]
		bool get_UserOption([In] int n);
		[DispId(84)]
		void set_UserOption([In] int n, [In] bool pVal);
		[DispId(85)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string get_UserDate([In] int n);
		[DispId(85)]
		void set_UserDate([In] int n, [In, MarshalAs(UnmanagedType.BStr)] string pVal);
		[DispId(62)]
		int get_LicensedComputer([In] int n);
		[DispId(62)]
		void set_LicensedComputer([In] int n, [In] int pVal);
		[DispId(500)]
		int UpdateLastUsedInfo();
		[DispId(501)]
		int ResetLastUsedInfo();
		[DispId(502)]
		[return: MarshalAs(UnmanagedType.BStr)]
		string NextPaymentDate([In, MarshalAs(UnmanagedType.BStr)] string date, [In] int dop);
		[DispId(503)]
		int LFLock();
		[DispId(504)]
		int LFUnlock();
		/// <summary>
		/// newesthandle is passed both ways: the caller's value goes in, and the component may
		/// overwrite it on return.
		/// </summary>
		[DispId(505)]
		int LFAlias([In, MarshalAs(UnmanagedType.BStr)] string filename, [In] int flags, [In] tagSKLFTYPES LFType, [In, MarshalAs(UnmanagedType.BStr)] string password, [In, Out] ref int newesthandle);
		[DispId(506)]
		int LFCopy([In, MarshalAs(UnmanagedType.BStr)] string filename, [In] tagSKLFTYPES LFType);
		[DispId(507)]
		int LFDelete([In, MarshalAs(UnmanagedType.BStr)] string filename, [In] int flags, [In] tagSKLFTYPES LFType, [In, MarshalAs(UnmanagedType.BStr)] string password);
		[DispId(508)]
		int ShowTriggerDlg([In] int hwnd, [In] int flags, [In, MarshalAs(UnmanagedType.BStr)] string labels, out int tcvalue, out int tcdata);
		[DispId(509)]
		int TCode([In] int regkey1, [In] int regkey2, [In] int session, [In] int compno, out int tcdata);
		[DispId(510)]
		int ShowEZTriggerDlg([In] int hwnd, [In, Out] ref int errorcode);
		[DispId(511)]
		int LibTest([In] int testnum);
		[DispId(512)]
		int NDecrypt([In] int number, [In] int seed);
		[DispId(513)]
		int NEncrypt([In] int number, [In] int seed);
		[DispId(514)]
		int password([In, MarshalAs(UnmanagedType.BStr)] string buffer);
		[DispId(515)]
		bool Redir([In, MarshalAs(UnmanagedType.BStr)] string drive);
		[DispId(516)]
		int SemOpen();
		[DispId(517)]
		int SemClose();
		[DispId(518)]
		int CPCheck([In] int action);
		[DispId(519)]
		int CPDelete([In] int id);
		[DispId(520)]
		int CPAdd([In] int flags, [In] int id);
		[DispId(521)]
		int Transfer([In] int step, [In, MarshalAs(UnmanagedType.BStr)] string filename);
		[DispId(522)]
		int ReOpen();
		[DispId(523)]
		void ClearPendingStatusChange();
		[DispId(524)]
		void ForceStatusChanged();
		[DispId(525)]
		int SemTest();
	}
}
