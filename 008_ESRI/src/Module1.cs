/*
 * Low-level helpers that work on native COM, ATL and standard-library objects stored as raw 32-bit
 * memory. Each field is read or written by byte offset, and every pointer is kept as a 32-bit int.
 * The helpers construct, copy, move, detach and release BSTR wrappers, VARIANTs, registry keys,
 * handles, wide-string buffers and COM interface pointers. Other helpers turn stored GCHandle
 * values back into managed add-in objects. A failing HRESULT is raised through _com_issue_error or
 * bku rather than returned, except in the methods that return the HRESULT itself. Most release
 * routines zero the field they free, so a second release does nothing.
 */
using System;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Security;

internal partial class Module1
{
    /// <summary>
    /// Placement form: no memory is allocated, and the caller's address comes back unchanged so a
    /// constructor can run on storage it already owns.
    /// </summary>
    internal static unsafe void* @new(
      uint __unnamed000,
      void* _Where,
      u.__clr_placement_new_t __unnamed002)
    {
      return _Where;
    }

    /// <summary>
    /// Maps a Win32 error code to a negative HRESULT by keeping the low 16 bits and OR-ing in the
    /// failure and facility bits.
    /// </summary>
    internal static int HRESULT_FROM_WIN32(uint x)
    {
      // Zero and any value whose top bit is already set come back unchanged. For example, x = 5
      // gives 5 & 0xFFFF | 0x80070000, which is 0x80070005.
      return (int) x <= 0 ? (int) x : (int) (x & (uint) ushort.MaxValue | 2147942400U);
    }

    internal static unsafe void* @new(uint _Size, void* _Where) => _Where;

    /// <summary>
    /// Turns any negative HRESULT into a raised COM error and ignores success codes, including
    /// positive ones.
    /// </summary>
    internal static void bjy(int hr)
    {
      if (hr >= 0)
        return;
      _com_issue_error(hr);
    }

    /// <summary>
    /// Starts the wrapper empty: its only field is the pointer to the shared 12-byte data block.
    /// </summary>
    internal static unsafe _bstr_t* bjz(_bstr_t* e)
    {
      *(int*) e = 0;
      return e;
    }

    /// <summary>
    /// Releases the data block through bki and then zeroes the pointer, so calling this again on
    /// the same wrapper does nothing.
    /// </summary>
    internal static unsafe void bka(_bstr_t* e)
    {
      uint pBuff = (uint) *(int*) e;
      if (pBuff == 0U)
        return;
      Module1.bki(pBuff);
      *(int*) e = 0;
    }

    /// <summary>
    /// Drops the current contents and installs a fresh block with a null string. It then returns
    /// the block's address as a char** slot: offset 0 of the block is the wide-string field, so a
    /// callee can write a new BSTR straight into it.
    /// </summary>
    internal static unsafe char** bkc(_bstr_t* e)
    {
      Module1.bkd(e, (char*) 0);
      return (char**) (*(int*) e);
    }

    /// <summary>
    /// Replaces the wrapper's contents with a new 12-byte block that takes ownership of s without
    /// copying it (fCopy is false).
    /// </summary>
    internal static unsafe void bkd(_bstr_t* e, char* s)
    {
      uint pBuff = (uint) *(int*) e;
      if (pBuff != 0U)
      {
        Module1.bki(pBuff);
        *(int*) e = 0;
      }
      _bstr_t.Data_t* pBuff1 = (_bstr_t.Data_t*) Module1.@new(12U);
      // flag is set only after bkg returns, so the finally block frees the raw 12 bytes only when
      // construction threw partway.
      bool flag = false;
      _bstr_t.Data_t* data_tPtr;
      try
      {
        if ((IntPtr) pBuff1 != IntPtr.Zero)
        {
          data_tPtr = (_bstr_t.Data_t*) Module1.bkg(pBuff1, s, false);
          flag = true;
        }
        else
        {
          data_tPtr = (_bstr_t.Data_t*) null;
          flag = true;
        }
      }
      finally
      {
        if (!flag)
          Module1.delete((void*) pBuff1, 12U);
      }
      *(int*) e = (int) data_tPtr;
      // A null block here means the 12-byte allocation failed. The wrapper is already zeroed, so
      // raising leaves it in a consistent empty state.
      if (data_tPtr == null)
        _com_issue_error(-2147024882);
      return;
    }

    /// <summary>
    /// Same release steps as bka: release through bki, then zero the pointer so a repeat call does
    /// nothing.
    /// </summary>
    internal static unsafe void bkf(_bstr_t* e)
    {
      uint pBuff = (uint) *(int*) e;
      if (pBuff == 0U)
        return;
      Module1.bki(pBuff);
      *(int*) e = 0;
    }

    /// <summary>
    /// Fills a 12-byte block. Offset 0 holds the wide string, offset 4 holds a second buffer
    /// pointer (cleared here), and offset 8 is set to 1.
    /// </summary>
    internal static unsafe _bstr_t.Data_t* bkg(
      _bstr_t.Data_t* e,
      char* bstr,
      [MarshalAs(UnmanagedType.U1)] bool fCopy)
    {
      *(int*) ((IntPtr) e + 4) = 0;
      *(int*) ((IntPtr) e + 8) = 1;
      // Copying goes by byte length rather than by terminator, so embedded zero characters and odd
      // byte counts survive the duplicate.
      if (fCopy && (IntPtr) bstr != IntPtr.Zero)
      {
        char* versus = SysAllocStringByteLen((sbyte*) bstr, SysStringByteLen(bstr));
        *(int*) e = (int) versus;
        if ((IntPtr) versus == IntPtr.Zero)
          _com_issue_error(-2147024882);
        return e;
      }
      *(int*) e = (int) bstr;
      return e;
    }

    internal static unsafe char** bkj(_bstr_t.Data_t* e) => (char**) e;

    internal static unsafe void* bkk(uint sz) => Module1.@new(sz);

    internal static unsafe void bkl(_bstr_t.Data_t* e) => Module1.bkm(e);

    /// <summary>
    /// Frees both buffers the block may own: the wide string through SysFreeString and the offset-4
    /// buffer through dvy. Each field is zeroed after it is freed. The 12-byte block itself is left
    /// allocated.
    /// </summary>
    internal static unsafe void bkm(_bstr_t.Data_t* e)
    {
      uint bstr = (uint) *(int*) e;
      if (bstr != 0U)
      {
        SysFreeString(bstr);
        *(int*) e = 0;
      }
      uint dataA = (uint) *(int*) ((IntPtr) e + 4);
      if (dataA == 0U)
        return;
      Module1.dvy(dataA);
      *(int*) ((IntPtr) e + 4) = 0;
    }

    /// <summary>
    /// Copy-constructs a VARIANT. It is initialised first so VariantCopy sees a valid empty
    /// destination, and a negative result is raised instead of returned.
    /// </summary>
    [SpecialName]
    internal static unsafe _variant_t* bkn(_variant_t* e, _variant_t* varSrc)
    {
      VariantInit((tagVARIANT*) e);
      int num = VariantCopy((tagVARIANT*) e, (tagVARIANT*) varSrc);
      if (num < 0)
        _com_issue_error(num);
      return e;
    }

    /// <summary>
    /// Cleans the block's buffers, then frees the 12 bytes only when bit 0 of A_0 is set. With A_0
    /// = 0 the memory stays valid for the caller to reuse.
    /// </summary>
    internal static unsafe void* bkq(_bstr_t.Data_t* e, uint A_0)
    {
      Module1.bkm(e);
      if (((uint) A_0 & 1U) > 0U)
        Module1.delete((void*) e, 12U);
      return (void*) e;
    }

    /// <summary>
    /// _N counts wide characters, so the byte length passed to memmove is _N * 2.
    /// </summary>
    internal static unsafe char* wmemmove(char* _S1, char* _S2, uint _N) => (char*) memmove((void*) _S1, (void*) _S2, (UIntPtr) (_N * 2U));

    /// <summary>
    /// Raises a structured exception with the given code and flags and no arguments.
    /// </summary>
    internal static unsafe void bks(uint dwExceptionCode, uint dwExceptionFlags) => RaiseException(dwExceptionCode, dwExceptionFlags, 0U, (uint*) null);

    /// <summary>
    /// Stores the HRESULT in the first field and returns the same object.
    /// </summary>
    internal static unsafe ATL.CAtlException* bkt(ATL.CAtlException* e, int hr)
    {
      *(int*) e = hr;
      return e;
    }

    internal static unsafe void bkw(ATL.CComCriticalSection* e)
    {
    }

    /// <summary>
    /// A zero result from dvt counts as failure and is mapped through GetLastError to an HRESULT.
    /// Any nonzero result yields 0.
    /// </summary>
    internal static unsafe int bkx(ATL.CComCriticalSection* e) => Module1.dvt((_RTL_CRITICAL_SECTION*) e, 0U, 0U) != 0 ? 0 : Module1.HRESULT_FROM_WIN32(GetLastError());

    /// <summary>
    /// Deletes the critical section and always reports success.
    /// </summary>
    internal static unsafe int bky(ATL.CComCriticalSection* e)
    {
      DeleteCriticalSection((_RTL_CRITICAL_SECTION*) e);
      return 0;
    }

    /// <summary>
    /// The module instance handle lives at offset 4 of the base module object.
    /// </summary>
    internal static unsafe HINSTANCE__* bkz(ATL.CAtlBaseModule* e) => *(HINSTANCE__**) ((IntPtr) e + 4);

    /// <summary>
    /// Copy-constructs a BSTR wrapper by duplicating the source string.
    /// </summary>
    [SpecialName]
    internal static unsafe ATL.CComBSTR* bld(ATL.CComBSTR* e, ATL.CComBSTR* src)
    {
      char* versus = Module1.ble(src);
      *(int*) e = (int) versus;
      // A null source yields a null copy without error. Only a non-null source whose duplicate
      // came back null is raised as a failure.
      if (*(int*) src != 0 && (IntPtr) versus == IntPtr.Zero)
        Module1.bku(-2147024882);
      return e;
    }

    /// <summary>
    /// Returns a fresh duplicate of the wrapped string, copied by byte length, or null when the
    /// wrapper is empty.
    /// </summary>
    internal static unsafe char* ble(ATL.CComBSTR* e)
    {
      uint bstr = (uint) *(int*) e;
      int num = bstr == 0U ? 1 : 0;
      if (num != 0)
        return (char*) (IntPtr) 0;
      if (num == 0)
        return SysAllocStringByteLen((sbyte*) *(int*) e, SysStringByteLen(bstr));
      return SysAllocStringByteLen(0, 0U);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool blf(ATL.CComBSTR* e) => *(int*) e == 0;

    /// <summary>
    /// Frees the stored BSTR but leaves the field unchanged, so the wrapper must not be used or
    /// freed again afterwards.
    /// </summary>
    internal static unsafe void blg(ATL.CComBSTR* e) => SysFreeString((uint) *(int*) e);

    internal static unsafe void bmo(ATL.CComVariant* e) => VariantClear((tagVARIANT*) e);

    /// <summary>
    /// Copy-constructs a VARIANT. The type field at offset 0 is set to 0 (empty) first so
    /// VariantCopy does not try to clear garbage.
    /// </summary>
    [SpecialName]
    internal static unsafe ATL.CComVariant* bmn(ATL.CComVariant* e, ATL.CComVariant* varSrc)
    {
      *(short*) e = (short) 0;
      int num = VariantCopy((tagVARIANT*) e, (tagVARIANT*) varSrc);
      // On failure the destination becomes an error variant: type 10 with the failing HRESULT
      // stored at offset 8, before bku raises.
      if (num < 0)
      {
        *(short*) e = (short) 10;
        *(int*) ((IntPtr) e + 8) = num;
        Module1.bku(num);
      }
      return e;
    }

    /// <summary>
    /// Builds a VARIANT from a wide string. The type field is zeroed first so that bmp's
    /// VariantClear sees an empty variant.
    /// </summary>
    internal static unsafe ATL.CComVariant* bmn(ATL.CComVariant* e, char* lpszSrc)
    {
      *(short*) e = (short) 0;
      Module1.bmp(e, lpszSrc);
      return e;
    }

    /// <summary>
    /// Assigns a string to a VARIANT as a BSTR (type 8).
    /// </summary>
    internal static unsafe ATL.CComVariant* bmp(ATL.CComVariant* e, char* lpszSrc)
    {
      // The shortcut compares pointers, not text. It is taken only when the variant already holds
      // exactly this pointer; an equal string at another address is still reallocated.
      if ((int) *(short*) e != 8 || (int) lpszSrc != *(int*) ((IntPtr) e + 8))
      {
        int num = VariantClear((tagVARIANT*) e);
        if (num < 0)
          Module1.bku(num);
        *(short*) e = (short) 8;
        char* bstr = SysAllocString(lpszSrc);
        *(int*) ((IntPtr) e + 8) = (int) bstr;
        // A null lpszSrc is allowed and leaves a BSTR variant with a null pointer. A null result
        // for a non-null source turns the variant into an error variant before raising.
        if ((IntPtr) bstr == IntPtr.Zero && lpszSrc != (char*) null)
        {
          *(short*) e = (short) 10;
          *(int*) ((IntPtr) e + 8) = -2147024882;
          Module1.bku(-2147024882);
        }
      }
      return e;
    }

    /// <summary>
    /// Unlike bms, this returns the HRESULT from VariantClear instead of raising it.
    /// </summary>
    internal static unsafe int bmq(ATL.CComVariant* e) => VariantClear((tagVARIANT*) e);

    internal static unsafe int bmr(ATL.CComVariant* e, tagVARIANT* pSrc) => VariantCopy((tagVARIANT*) e, pSrc);

    /// <summary>
    /// Clears the variant and raises on a negative result.
    /// </summary>
    internal static unsafe void bms(ATL.CComVariant* e)
    {
      int num = VariantClear((tagVARIANT*) e);
      if (num >= 0)
        return;
      Module1.bku(num);
    }

    /// <summary>
    /// On a failed copy the destination is left as an error variant holding the HRESULT, as in bmn.
    /// </summary>
    internal static unsafe void bmt(ATL.CComVariant* e, tagVARIANT* pSrc)
    {
      int num = VariantCopy((tagVARIANT*) e, pSrc);
      if (num >= 0)
        return;
      *(short*) e = (short) 10;
      *(int*) ((IntPtr) e + 8) = num;
      Module1.bku(num);
    }

    /// <summary>
    /// Move-constructs a handle wrapper: the source is zeroed so only the destination will close
    /// the handle.
    /// </summary>
    [SpecialName]
    internal static unsafe ATL.CHandle* bmu(ATL.CHandle* e, ATL.CHandle* h)
    {
      void* voidPtr = (void*) *(int*) h;
      *(int*) h = 0;
      *(int*) e = (int) voidPtr;
      return e;
    }

    /// <summary>
    /// Stores the handle without closing whatever the wrapper held before.
    /// </summary>
    internal static unsafe void bmv(ATL.CHandle* e, void* h) => *(int*) e = (int) h;

    /// <summary>
    /// Detaches the handle: ownership passes to the caller and the wrapper becomes empty.
    /// </summary>
    internal static unsafe void* bmw(ATL.CHandle* e)
    {
      int voidPtr = *(int*) e;
      *(int*) e = 0;
      return (void*) voidPtr;
    }

    internal static unsafe ATL.CAtlReleaseManagedClassFactories* bng(
      ATL.CAtlReleaseManagedClassFactories* e)
    {
      return e;
    }

    /// <summary>
    /// Registers bnj to run at module exit through _atexit_m.
    /// </summary>
    internal static unsafe void bni() => _atexit_m((__atexit_m_dtor*) &Module1.bnj);

    /// <summary>
    /// Moves all three registry-key fields (key handle, offset-4 value, transaction manager
    /// pointer) and zeroes the source, so only the destination owns the key.
    /// </summary>
    [SpecialName]
    internal static unsafe ATL.CRegKey* bnk(ATL.CRegKey* e, ATL.CRegKey* key)
    {
      uint num = (uint) *(int*) ((IntPtr) key + 4);
      ATL.CAtlTransactionManager* pManager = (ATL.CAtlTransactionManager*) *(int*) ((IntPtr) key + 8);
      HKEY__* phKey = *(HKEY__**) key;
      *(int*) key = 0;
      *(int*) ((IntPtr) key + 4) = 0;
      *(int*) ((IntPtr) key + 8) = 0;
      *(int*) e = (int) phKey;
      *(int*) ((IntPtr) e + 4) = (int) num;
      *(int*) ((IntPtr) e + 8) = (int) pManager;
      return e;
    }

    /// <summary>
    /// Detaches the key handle and clears the other two fields as well, so the wrapper no longer
    /// refers to the transaction manager.
    /// </summary>
    internal static unsafe HKEY__* bnl(ATL.CRegKey* e)
    {
      HKEY__* hkeyPtr = *(HKEY__**) e;
      *(int*) e = 0;
      *(int*) ((IntPtr) e + 4) = 0;
      *(int*) ((IntPtr) e + 8) = 0;
      return hkeyPtr;
    }

    /// <summary>
    /// Attaches a raw key and resets the other two fields to zero.
    /// </summary>
    internal static unsafe void bnm(ATL.CRegKey* e, HKEY__* hKey)
    {
      *(int*) e = (int) hKey;
      *(int*) ((IntPtr) e + 4) = 0;
      *(int*) ((IntPtr) e + 8) = 0;
    }

    /// <summary>
    /// Initialises a module structure. Its first field must equal 44, otherwise an error code is
    /// returned before anything is touched.
    /// </summary>
    internal static unsafe int bno(ATL._ATL_WIN_MODULE70* pWinModule)
    {
      if ((IntPtr) pWinModule == IntPtr.Zero || *(int*) pWinModule != 44)
        return -2147024809;
      *(int*) ((IntPtr) pWinModule + 28) = 0;
      // Offset 28 is cleared and the critical section at offset 4 is initialised; its HRESULT
      // becomes the result.
      return Module1.bkx((ATL.CComCriticalSection*) ((IntPtr) pWinModule + 4));
    }

    /// <summary>
    /// Frees the BSTR held in the first field without zeroing it.
    /// </summary>
    internal static unsafe void bnq(ATL.CComTypeInfoHolder.stringdispid* e) => SysFreeString((uint) *(int*) e);

    internal static int bnr() => int.MaxValue;

    internal static unsafe void boc(std.exception_ptr* e) => __ExceptionPtrDestroy((void*) e);

    [SpecialName]
    internal static unsafe std.exception_ptr* bod(
      std.exception_ptr* e,
      std.exception_ptr* _Rhs)
    {
      // Copies the exception pointer into e, which must already be valid storage for one.
      __ExceptionPtrCopy((void*) e, (void*) _Rhs);
      return e;
    }

    internal static unsafe void* bof(uint _Bytes) => Module1.@new(_Bytes);

    internal static uint boh(uint _Len) => _Len;

    internal static unsafe void boi(std._Container_base0* e)
    {
    }

    /// <summary>
    /// Points the iterator at the parent's first field, or at 0 when there is no parent.
    /// </summary>
    internal static unsafe void bol(std._Iterator_base12* e, std._Container_base12* _Parent)
    {
      if (_Parent != null)
        *(int*) e = *(int*) _Parent;
      else
        *(int*) e = 0;
    }

    /// <summary>
    /// Reads the hook pointer at offset 36 of the global awg block, or yields null when awg has not
    /// been set.
    /// </summary>
    internal static unsafe esriDADFSystem.IFactoryHook* bon() => Module1.awg != (void*) (IntPtr) 0 ? *(esriDADFSystem.IFactoryHook**) ((IntPtr) Module1.awg + 36) : (esriDADFSystem.IFactoryHook*) (IntPtr) 0;

    internal static unsafe em* boq(em* e)
    {
      *(int*) e = 0;
      return e;
    }

    internal static unsafe en* bor(en* e)
    {
      *(int*) e = 0;
      return e;
    }

    internal static unsafe eo* bos(eo* e)
    {
      *(int*) e = 0;
      return e;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool bot(ep* e) => *(int*) e != 0;

    /// <summary>
    /// Dereference-style accessor: a null stored pointer raises a COM error instead of being
    /// returned. The return after the raise only satisfies the compiler's path analysis.
    /// </summary>
    internal static unsafe IDockableWindowManager* bou(ep* e)
    {
      IDockableWindowManager* o = (IDockableWindowManager*) *(int*) e;
      if (o != null)
        return o;
      _com_issue_error(-2147467261);
      return (IDockableWindowManager*) null;
    }

    internal static unsafe IUID* bow(eq* e)
    {
      IUID* o = (IUID*) *(int*) e;
      if (o != null)
        return o;
      _com_issue_error(-2147467261);
      return (IUID*) null;
    }

    /// <summary>
    /// Returns the raw stored pointer, null included, without the check done by bow.
    /// </summary>
    internal static unsafe IUID* box(eq* e) => (IUID*) *(int*) e;

    /// <summary>
    /// Starts empty and asks bqn to create the object. Every negative HRESULT except -2147467262 is
    /// raised; that one code is tolerated and the result is left as bqn set it.
    /// </summary>
    internal static unsafe eq* boz(
      eq* e,
      _GUID* clsid,
      IUnknown* pOuter,
      uint dwClsContext)
    {
      *(int*) e = 0;
      int hr = Module1.bqn(e, clsid, pOuter, dwClsContext);
      if (hr < 0 && hr != -2147467262)
        _com_issue_error(hr);
      return e;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool bpa(er* e) => *(int*) e != 0;

    internal static unsafe IApplication* bpb(er* e)
    {
      IApplication* o = (IApplication*) *(int*) e;
      if (o != null)
        return o;
      _com_issue_error(-2147467261);
      return (IApplication*) null;
    }

    /// <summary>
    /// Raw read with no null check, unlike bpb.
    /// </summary>
    internal static unsafe IApplication* bpc(er* e) => (IApplication*) *(int*) e;

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool bpe(eo* e) => *(int*) e != 0;

    internal static unsafe IDockableWindow* bpg(eo* e) => (IDockableWindow*) *(int*) e;

    internal static unsafe IExtension** bpi(en* e) => (IExtension**) e;

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool bpj(en* e) => *(int*) e != 0;

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool bpm(em* e) => *(int*) e != 0;

    internal static unsafe IUnknown* bpo(em* e) => (IUnknown*) *(int*) e;

    /// <summary>
    /// Frees the GCHandle whose value is kept in the first field and zeroes the field, so the
    /// managed target becomes collectable.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void bpq(ej* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      gcHandle.Free();
      *(int*) e = 0;
    }

    /// <summary>
    /// Copy-constructs by allocating a new normal GCHandle to the same target. Each wrapper then
    /// owns and frees its own handle.
    /// </summary>
    [SpecialName]
    internal static unsafe ej* bpr(ej* e, ej* r)
    {
      IntPtr intPtr1 = new IntPtr(*(int*) r);
      GCHandle gcHandle1 = (GCHandle) intPtr1;
      GCHandle gcHandle2 = GCHandle.Alloc(gcHandle1.Target);
      IntPtr intPtr2 = (IntPtr) gcHandle2;
      *(int*) e = (int) intPtr2.ToPointer();
      return e;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void bps(eh* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      gcHandle.Free();
      *(int*) e = 0;
    }

    /// <summary>
    /// Same independent-handle copy as bpr, for the eh wrapper.
    /// </summary>
    [SpecialName]
    internal static unsafe eh* bpt(eh* e, eh* r)
    {
      IntPtr intPtr1 = new IntPtr(*(int*) r);
      GCHandle gcHandle1 = (GCHandle) intPtr1;
      GCHandle gcHandle2 = GCHandle.Alloc(gcHandle1.Target);
      IntPtr intPtr2 = (IntPtr) gcHandle2;
      *(int*) e = (int) intPtr2.ToPointer();
      return e;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool bpu(ex* e) => *(int*) e != 0;

    internal static unsafe esriDADFSystem.IFactoryHook* bpv(ex* e)
    {
      esriDADFSystem.IFactoryHook* o = (esriDADFSystem.IFactoryHook*) *(int*) e;
      if (o != null)
        return o;
      _com_issue_error(-2147467261);
      return (esriDADFSystem.IFactoryHook*) null;
    }

    /// <summary>
    /// Raw read with no null check, unlike bpv.
    /// </summary>
    internal static unsafe esriDADFSystem.IFactoryHook* bpw(ex* e) => (esriDADFSystem.IFactoryHook*) *(int*) e;

    /// <summary>
    /// Returns the character data of a wide string with a small-buffer layout. When the capacity at
    /// offset 20 is at least 8, the text sits on the heap behind the pointer at offset 0; otherwise
    /// it sits inline at the object's start. For example, capacity 7 uses the inline buffer and
    /// capacity 15 uses the heap pointer.
    /// </summary>
    internal static unsafe char* bpz(std.cd* e)
    {
      char* chPtr = (char*) e;
      int num = 8U > (uint) *(int*) ((IntPtr) e + 20) ? 0 : 1;
      if (num != 0)
        chPtr = *(char**) e;
      return chPtr;
    }

    /// <summary>
    /// Bounds-checked element address: the index must lie in [0, count), with count at offset 4.
    /// Each element is 2 bytes past the base at offset 0. With count 3, index 2 gives base + 4, and
    /// index 3 raises a structured exception.
    /// </summary>
    internal static unsafe ushort* bqd(ATL.ga* e, int nIndex)
    {
      if (nIndex >= 0 && nIndex < *(int*) ((IntPtr) e + 4))
        return (ushort*) (nIndex * 2 + *(int*) e);
      Module1.bks(3221225612U, 1U);
      return (ushort*) null;
    }

    /// <summary>
    /// Frees the buffer and resets count and capacity, leaving an empty array that can be reused.
    /// </summary>
    internal static unsafe void bqe(ATL.ga* e)
    {
      uint uint32 = (uint) *(int*) e;
      if (uint32 != 0U)
      {
        Module1.free(uint32);
        *(int*) e = 0;
      }
      *(int*) ((IntPtr) e + 4) = 0;
      *(int*) ((IntPtr) e + 8) = 0;
    }

    internal static unsafe int bqf(ATL.ga* e) => *(int*) ((IntPtr) e + 4);

    internal static unsafe ATL.ga* bqg(ATL.ga* e)
    {
      *(int*) e = 0;
      *(int*) ((IntPtr) e + 4) = 0;
      *(int*) ((IntPtr) e + 8) = 0;
      return e;
    }

    /// <summary>
    /// Turns the stored GCHandle value back into the managed object it keeps alive. The cast throws
    /// if the target has a different type.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe ESRI.ArcGIS.Desktop.AddIns.ComboBox bqt(gq* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      return (ESRI.ArcGIS.Desktop.AddIns.ComboBox) gcHandle.Target;
    }

    /// <summary>
    /// Retargets the existing handle in place. No new handle is allocated, so the field value stays
    /// the same.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe gq* bqu(gq* e, ESRI.ArcGIS.Desktop.AddIns.ComboBox t)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      gcHandle.Target = (object) t;
      return e;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void bqv(gq* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      gcHandle.Free();
      *(int*) e = 0;
    }

    [SecuritySafeCritical]
    internal static unsafe ESRI.ArcGIS.Desktop.AddIns.Tool bqw(gr* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      return (ESRI.ArcGIS.Desktop.AddIns.Tool) gcHandle.Target;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe gr* bqx(gr* e, ESRI.ArcGIS.Desktop.AddIns.Tool t)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      gcHandle.Target = (object) t;
      return e;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void bqy(gr* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      gcHandle.Free();
      *(int*) e = 0;
    }

    [SecuritySafeCritical]
    internal static unsafe ESRI.ArcGIS.Desktop.AddIns.Button bqz(gs* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      return (ESRI.ArcGIS.Desktop.AddIns.Button) gcHandle.Target;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe gs* bra(gs* e, ESRI.ArcGIS.Desktop.AddIns.Button t)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      gcHandle.Target = (object) t;
      return e;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void brb(gs* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      gcHandle.Free();
      *(int*) e = 0;
    }

    [SecuritySafeCritical]
    internal static unsafe RefImplType brc(ew* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      return (RefImplType) gcHandle.Target;
    }

    internal static unsafe std.gu* brf(std.cd* e) => (std.gu*) e;

    /// <summary>
    /// Identical to bpz: the capacity at offset 20 decides between inline and heap storage.
    /// </summary>
    internal static unsafe char* bri(std.go* e)
    {
      char* chPtr = (char*) e;
      int num = 8U > (uint) *(int*) ((IntPtr) e + 20) ? 0 : 1;
      if (num != 0)
        chPtr = *(char**) e;
      return chPtr;
    }

    internal static unsafe char* dxu(std.go* e)
    {
      char* chPtr = (char*) e;
      int num = 8U > (uint) *(int*) ((IntPtr) e + 20) ? 0 : 1;
      if (num != 0)
        chPtr = *(char**) e;
      return chPtr;
    }

    /// <summary>
    /// Returns the pointer to the larger value. When the values are equal, _Left is returned.
    /// </summary>
    internal static unsafe uint* brm(uint* _Left, uint* _Right) => *_Left < *_Right ? _Right : _Left;

    internal static unsafe std.gu* brn(std.gk* e) => (std.gu*) e;

    /// <summary>
    /// True once the capacity reaches 8, meaning the text is stored on the heap rather than inline.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool bro(std.go* e) => 8U <= (uint) *(int*) ((IntPtr) e + 20);

    internal static unsafe void brq(char* _Left, char* _Right) => *(short*) _Left = *(short*) _Right;

    internal static unsafe char* brr(char* _First1, char* _First2, uint _Count) => (char*) memmove((void*) _First1, (void*) _First2, (UIntPtr) (_Count * 2U));

    /// <summary>
    /// Counts wide characters up to the terminating zero. An empty string gives 0 and "ab" gives 2,
    /// because the pointer difference is measured in characters.
    /// </summary>
    internal static unsafe uint brt(char* _First)
    {
      char* chPtr = _First;
      if ((int) *(short*) _First != 0)
      {
        do
        {
          chPtr = (char*) ((IntPtr) chPtr + 2);
        }
        while ((int) *(short*) chPtr != 0);
      }
      return (uint) (chPtr - _First);
    }

    internal static unsafe std.gu* dxt(std.cd* e) => (std.gu*) e;

    internal static unsafe std.gu* dxv(std.gk* e) => (std.gu*) e;

    /// <summary>
    /// These category-name constructors keep no state: the name is ignored and the object comes
    /// back untouched.
    /// </summary>
    internal static unsafe ATL.hd* brv(ATL.hd* e, char* pszCategoryName) => e;

    internal static unsafe ATL.hf* brw(ATL.hf* e, char* pszCategoryName) => e;

    internal static unsafe ATL.hh* brx(ATL.hh* e, char* pszCategoryName) => e;

    internal static unsafe ATL.hj* bry(ATL.hj* e, char* pszCategoryName) => e;

    internal static unsafe ATL.hl* brz(ATL.hl* e, char* pszCategoryName) => e;

    internal static unsafe ATL.hn* bsa(ATL.hn* e, char* pszCategoryName) => e;

    internal static unsafe ATL.hp* bsb(ATL.hp* e, char* pszCategoryName) => e;

    internal static unsafe ATL.hs* bsc(ATL.hs* e, char* pszCategoryName) => e;

    internal static unsafe ATL.hu* bsd(ATL.hu* e, char* pszCategoryName) => e;

    internal static unsafe ATL.hw* bse(ATL.hw* e, char* pszCategoryName) => e;

    internal static unsafe ATL.hy* bsf(ATL.hy* e, char* pszCategoryName) => e;

    internal static unsafe ATL.ia* bsg(ATL.ia* e, char* pszCategoryName) => e;

    internal static unsafe ATL.ic* bsh(ATL.ic* e, char* pszCategoryName) => e;

    internal static unsafe ATL.ig* bsi(ATL.ig* e, char* pszCategoryName) => e;

    internal static unsafe ATL.ii* bsj(ATL.ii* e, char* pszCategoryName) => e;

    internal static unsafe ATL.ik* bsk(ATL.ik* e, char* pszCategoryName) => e;

    internal static unsafe ATL.im* bsl(ATL.im* e, char* pszCategoryName) => e;

    internal static unsafe ATL.ip* bsm(ATL.ip* e, char* pszCategoryName) => e;

    internal static unsafe ATL.ir* bsn(ATL.ir* e, char* pszCategoryName) => e;

    internal static unsafe ATL.iu* bso(ATL.iu* e, char* pszCategoryName) => e;

    internal static unsafe ATL.iw* bsp(ATL.iw* e, char* pszCategoryName) => e;

    internal static unsafe ATL.iy* bsq(ATL.iy* e, char* pszCategoryName) => e;

    internal static unsafe ATL.ja* bsr(ATL.ja* e, char* pszCategoryName) => e;

    internal static unsafe void bss(ATL.ga* e) => Module1.bqe(e);

    /// <summary>
    /// Same pattern as boz: the pointer starts empty, buc queries p, and only -2147467262 among
    /// negative results is tolerated.
    /// </summary>
    internal static unsafe en* bst(en* e, IUnknown* p)
    {
      *(int*) e = 0;
      int num = Module1.buc(e, p);
      if (num < 0 && num != -2147467262)
        _com_issue_error(num);
      return e;
    }

    internal static unsafe eo* bsu(eo* e, IUnknown* p)
    {
      *(int*) e = 0;
      int num = Module1.bud(e, p);
      if (num < 0 && num != -2147467262)
        _com_issue_error(num);
      return e;
    }

    internal static unsafe char* bsy(char* _Ptr) => _Ptr;

    internal static unsafe jf* bta(jf* e)
    {
      *(int*) e = 0;
      return e;
    }

    internal static unsafe jg* btb(jg* e)
    {
      *(int*) e = 0;
      return e;
    }

    internal static unsafe jh* btc(jh* e)
    {
      *(int*) e = 0;
      return e;
    }

    /// <summary>
    /// Null-checked accessors: an empty pointer raises a COM error instead of being returned.
    /// </summary>
    internal static unsafe ICommandBars* btd(jg* e)
    {
      ICommandBars* o = (ICommandBars*) *(int*) e;
      if (o != null)
        return o;
      _com_issue_error(-2147467261);
      return (ICommandBars*) null;
    }

    internal static unsafe IDocument* btg(jf* e)
    {
      IDocument* o = (IDocument*) *(int*) e;
      if (o != null)
        return o;
      _com_issue_error(-2147467261);
      return (IDocument*) null;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static unsafe bool btj(jh* e) => *(int*) e != 0;

    internal static unsafe ICommandItem* btl(jh* e) => (ICommandItem*) *(int*) e;

    /// <summary>
    /// Moves the interface pointer without reference-count calls: the source is zeroed so only the
    /// destination will release it.
    /// </summary>
    internal static unsafe er* dxw(er* e, er* cp)
    {
      *(int*) e = *(int*) cp;
      *(int*) cp = 0;
      return e;
    }

    internal static unsafe em* dxx(em* e, em* cp)
    {
      *(int*) e = *(int*) cp;
      *(int*) cp = 0;
      return e;
    }

    [SecuritySafeCritical]
    internal static unsafe ESRI.ArcGIS.Desktop.AddIns.DockableWindow bto(ej* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      return (ESRI.ArcGIS.Desktop.AddIns.DockableWindow) gcHandle.Target;
    }

    [SecuritySafeCritical]
    internal static unsafe ESRI.ArcGIS.Desktop.AddIns.Extension btp(eh* e)
    {
      IntPtr intPtr = new IntPtr(*(int*) e);
      GCHandle gcHandle = (GCHandle) intPtr;
      return (ESRI.ArcGIS.Desktop.AddIns.Extension) gcHandle.Target;
    }

    /// <summary>
    /// Fixed maximum character count reported for this string type.
    /// </summary>
    internal static unsafe uint btr(std.cd* e) => 2147483646;

    internal static unsafe char* bts(std.gu* e, uint _Count)
    {
      if (_Count > 2147483647U)
        Module1.boe();
      uint _Bytes = _Count * 2U;
      return (char*) (_Bytes >= 4096U ? Module1.bvt(_Bytes) : (_Bytes == 0U ? (void*) (IntPtr) 0 : Module1.@new(_Bytes)));
    }

    internal static unsafe uint btx(std.gu* A_0) => int.MaxValue;

    internal static unsafe jh* bub(jh* e, IUnknown* p)
    {
      *(int*) e = 0;
      int num = Module1.bvq(e, p);
      if (num < 0 && num != -2147467262)
        _com_issue_error(num);
      return e;
    }

    internal static unsafe void bug(char** _Obj, char** e) => *(int*) _Obj = *(int*) e;

    /// <summary>
    /// Returns the pointer to the smaller value. When the values are equal, _Left is returned.
    /// </summary>
    internal static unsafe uint* buh(uint* _Left, uint* _Right) => *_Right < *_Left ? _Right : _Left;

    internal static unsafe void* bui(uint _Bytes) => _Bytes >= 4096U ? Module1.bvt(_Bytes) : (_Bytes == 0U ? (void*) (IntPtr) 0 : Module1.@new(_Bytes));

    /// <summary>
    /// Converts a character count to bytes with the same overflow guard as bts, so 5 gives 10.
    /// </summary>
    internal static uint buj(uint _Count)
    {
      if (_Count > 2147483647U)
        Module1.boe();
      return _Count * 2U;
    }

    internal static unsafe jm* buk(jm* e)
    {
      *(int*) e = 0;
      return e;
    }

    /// <summary>
    /// Exposes the field itself so a callee can write an interface pointer straight into the
    /// wrapper.
    /// </summary>
    internal static unsafe ICommand** bul(jm* e) => (ICommand**) e;

    /// <summary>
    /// Null-checked accessor: an empty pointer raises a COM error instead of being returned.
    /// </summary>
    internal static unsafe IUnknown* bvb(em* e)
    {
      IUnknown* o = (IUnknown*) *(int*) e;
      if (o != null)
        return o;
      _com_issue_error(-2147467261);
      return (IUnknown*) null;
    }
}
