/*
 * Connects native COM callbacks for ArcGIS add-in components (button, combo box, dockable window,
 * extension, multi-item menu and tool) to managed add-in objects. It also holds small helpers for
 * COM interface-pointer slots, BSTRs, wide strings and a vector of 16-byte XML node records. Each
 * callback gets a raw pointer into a native object and reaches its fields at fixed byte offsets.
 * Managed objects are held through GCHandle values kept in 4-byte slots: the Set helpers retarget
 * a handle and the Get helpers read its target back. Lazily loaded components are created through
 * a Load call, wrapped in an AddInDispatch, and disposed with their slots cleared on shutdown.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Security;
using ESRI.ArcGIS.Desktop.AddIns;

internal unsafe partial class Module1
{
    /// <summary>
    /// Copies the GUID block from _First up to _Last to _Dest with memmove, so overlapping ranges
    /// are handled, and returns the end of the copied block. Moving three 16-byte GUIDs gives a
    /// count of 48, so the result is _Dest plus 48 bytes.
    /// </summary>
    internal static _GUID* MoveGuids(_GUID* _First, _GUID* _Last, _GUID* _Dest)
    {
        // This is a byte distance, not an element count. An empty range gives 0, memmove copies
        // nothing, and _Dest itself is returned.
        uint num = (uint)((long)_Last - (long)_First);
        memmove((void*)_Dest, (void*)_First, (uint)num);
        // Adding the byte count to the destination address gives the position one past the last
        // moved GUID.
        return (_GUID*)(void*)(num + (uint)_Dest);
    }

    /// <summary>
    /// Placement-new helper that returns the given storage unchanged and ignores the size and tag
    /// arguments. The later overloads behave the same way and differ only in their tag type.
    /// </summary>
    internal static void* PlacementNew(uint __unnamed000, void* _Where, m.__clr_placement_new_t __unnamed002)
    {
        return _Where;
    }

    /// <summary>
    /// Forwards to the wide-character Win32 SendMessageW and returns its result unchanged.
    /// </summary>
    internal static int SendMessage(HWND__* hWnd, uint Msg, uint wParam, int lParam)
    {
        return SendMessageW(hWnd, Msg, wParam, lParam);
    }

    /// <summary>
    /// The CComBSTR here is one pointer-sized word, and zeroing it gives an empty BSTR with nothing
    /// to free.
    /// </summary>
    internal static ATL.CComBSTR* InitBstr(ATL.CComBSTR* e)
    {
        *(int*)e = 0;
        return e;
    }

    /// <summary>
    /// Reads the stored BSTR pointer, which is null after InitBstr.
    /// </summary>
    internal static char* GetBstrValue(ATL.CComBSTR* e)
    {
        return (char*)*(int*)(IntPtr)e;
    }

    /// <summary>
    /// Returns the slot itself, so a callee can write a new BSTR into it as an out parameter.
    /// </summary>
    internal static char** GetBstrAddress(ATL.CComBSTR* e)
    {
        return (char**)e;
    }

    /// <summary>
    /// Registers cyg with _atexit_m so that it runs at exit. Each later Register*Cleanup function
    /// does the same with its own routine.
    /// </summary>
    internal static void RegisterModuleCleanup()
    {
        _atexit_m((delegate*<void>)&cyg);
    }

    internal static void AdoptIterator(std._Iterator_base0* e, void* A_0)
    {
    }

    /// <summary>
    /// Zeroes the interface-pointer slot, so GetAddInManager treats it as empty until a pointer is
    /// stored.
    /// </summary>
    internal static ug* InitAddInManagerPtr(ug* A_0)
    {
        *(int*)A_0 = 0;
        return A_0;
    }

    internal static uh* InitAddInFoldersPtr(uh* e)
    {
        *(int*)e = 0;
        return e;
    }

    /// <summary>
    /// Returns the interface pointer held in the slot. A zero slot does not yield a null interface;
    /// it raises a COM error with E_POINTER (-2147467261) through _com_issue_error.
    /// </summary>
    internal static esriDADFSystem.IEnumAddInFolders* GetAddInFolders(
      uh* A_0)
    {
        int num = *(int*)A_0;
        if (num != 0)
        {
            return (esriDADFSystem.IEnumAddInFolders*)num;
        }

        _com_issue_error(-2147467261);
        return (esriDADFSystem.IEnumAddInFolders*)0;
    }

    /// <summary>
    /// Comparison against a literal null. The first argument must be 0, and any other value raises
    /// E_POINTER. The result is true when the slot holds a non-zero pointer.
    /// </summary>
    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool ApplicationAdminNotNull(int @null, ui* _This)
    {
        if (@null != 0)
        {
            _com_issue_error(-2147467261);
        }

        return *(int*)_This != 0;
    }

    internal static IApplicationAdmin* GetApplicationAdmin(ui* e)
    {
        int num = *(int*)e;
        if (num != 0)
        {
            return (IApplicationAdmin*)num;
        }

        _com_issue_error(-2147467261);
        return (IApplicationAdmin*)0;
    }

    /// <summary>
    /// Clears the slot first, so that a failed create leaves it empty, then calls czj with the
    /// class id, outer unknown and context. A negative HRESULT raises a COM error, except
    /// E_NOINTERFACE (-2147467262), which is tolerated; the slot is then returned as czj left it.
    /// </summary>
    internal static ui* CreateApplicationAdmin(
      ui* e,
      _GUID* clsid,
      IUnknown* pOuter,
      uint dwClsContext)
    {
        *(int*)e = 0;
        int num = czj(e, clsid, pOuter, dwClsContext);
        if (num < 0 && num != -2147467262)
        {
            _com_issue_error(num);
        }

        return e;
    }

    /// <summary>
    /// Same contract as GetAddInFolders: a stored pointer is returned, and a zero slot raises
    /// E_POINTER.
    /// </summary>
    internal static esriDADFSystem.IAddInManager* GetAddInManager(
      ug* e)
    {
        int num = *(int*)e;
        if (num != 0)
        {
            return (esriDADFSystem.IAddInManager*)num;
        }

        _com_issue_error(-2147467261);
        return (esriDADFSystem.IAddInManager*)0;
    }

    /// <summary>
    /// A node iterator is a single pointer, and stepping it adds 16 bytes, the size of one CXMLNode
    /// record. An iterator at 0x1000 moves to 0x1010.
    /// </summary>
    internal static std.uj* IncrementNodeIterator(std.uj* A_0)
    {
        *(int*)A_0 = *(int*)(IntPtr)A_0 + 16;
        return A_0;
    }

    internal static DADFCore.CXMLNode* DereferenceNodeIterator(std.uj* e)
    {
        return (DADFCore.CXMLNode*)*(int*)(IntPtr)e;
    }

    internal static DADFCore.CXMLNode* UnfancyNode(
      DADFCore.CXMLNode* _Ptr)
    {
        return _Ptr;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool NodeIteratorsDiffer(
      std.uk* A_0,
      std.uk* _Right)
    {
        // Iterators compare by their pointer word alone.
        return *(int*)(IntPtr)A_0 != *(int*)_Right;
    }

    /// <summary>
    /// The vector's first word is its begin pointer and the word at +4 is its end pointer. This
    /// method writes end into the caller's iterator, and NodeVectorBegin writes begin.
    /// </summary>
    internal static std.uj* NodeVectorEnd(std.ul* e, std.uj* _Darg1)
    {
        *(int*)_Darg1 = *(int*)((IntPtr)e + 4);
        return _Darg1;
    }

    internal static std.uj* NodeVectorBegin(std.ul* e, std.uj* _Darg1)
    {
        *(int*)_Darg1 = *(int*)(IntPtr)e;
        return _Darg1;
    }

    internal static void ReleaseNodeVector(std.ul* A_0)
    {
        czp(A_0);
    }

    /// <summary>
    /// Zeroes the vector's three pointer words, giving an empty vector whose begin equals its end.
    /// </summary>
    internal static std.ul* InitNodeVector(std.ul* A_0)
    {
        *(int*)A_0 = 0;
        *(int*)((IntPtr)A_0 + 4) = 0;
        *(int*)((IntPtr)A_0 + 8) = 0;
        return A_0;
    }

    /// <summary>
    /// Strings at these offsets have a 16-byte inline area at offset 0, a length at +16 and a
    /// capacity at +20. When the capacity is 8 or more, offset 0 holds a pointer to heap
    /// characters; below 8 the characters are inline. The chosen characters and the length are
    /// passed to cfv together with the target.
    /// </summary>
    internal static std.cd* AssignString(std.cd* A_0, std.cd* A_1)
    {
        char* str = (char*)A_1;
        if (8U <= *(uint*)((IntPtr)A_1 + 20))
        {
            str = (char*)*(int*)(IntPtr)A_1;
        }

        return cfv(
          A_0,
          str,
          *(uint*)((IntPtr)A_1 + 16));
    }

    /// <summary>
    /// Stores the node address in the iterator and ignores the container argument.
    /// </summary>
    internal static std.uj* InitNodeIterator(
      std.uj* A_0,
      DADFCore.CXMLNode* _Arg1,
      std._Container_base0* A_2)
    {
        *(int*)A_0 = (int)_Arg1;
        return A_0;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool NodeIteratorsEqual(
      std.uk* A_0,
      std.uk* _Right)
    {
        return *(int*)(IntPtr)A_0 == *(int*)_Right;
    }

    /// <summary>
    /// Const counterpart of IncrementNodeIterator, with the same 16-byte step.
    /// </summary>
    internal static std.uk* IncrementConstNodeIterator(std.uk* A_0)
    {
        *(int*)A_0 = *(int*)(IntPtr)A_0 + 16;
        return A_0;
    }

    internal static DADFCore.CXMLNode* DereferenceConstNodeIterator(std.uk* e)
    {
        return (DADFCore.CXMLNode*)*(int*)(IntPtr)e;
    }

    internal static std.uk* InitConstNodeIterator(
      std.uk* A_0,
      DADFCore.CXMLNode* _Parg,
      std._Container_base0* _Pvector)
    {
        *(int*)A_0 = (int)_Parg;
        return A_0;
    }

    internal static std.gu* CopyNodeAllocator(
      std.gu* A_0,
      std.gu* A_1)
    {
        return A_0;
    }

    internal static void CheckCompatibleIterators(
      std.uk* A_0,
      std.uk* _Right)
    {
    }

    internal static std.um* GetNodeAllocator(std.ul* A_0)
    {
        return (std.um*)A_0;
    }

    /// <summary>
    /// Calls dwb on each 16-byte record from _First up to, but not including, _Last, and does
    /// nothing when the two are equal. A 48-byte span runs dwb three times. _Last must be reachable
    /// from _First in 16-byte steps, or the loop does not stop.
    /// </summary>
    internal static void DestroyNodeRange(
      std.ul* A_0,
      DADFCore.CXMLNode* _First,
      DADFCore.CXMLNode* _Last)
    {
        DADFCore.CXMLNode* _Ptr1 = _First;
        if ((long)_First != (long)_Last)
        {
            do
            {
                dwb(_Ptr1);
                _Ptr1 = (DADFCore.CXMLNode*)((IntPtr)_Ptr1 + 16);
            }
            while ((long)_Ptr1 != (long)_Last);
        }
    }

    internal static std.um* GetPairAllocator(std.uo* A_0)
    {
        return (std.um*)A_0;
    }

    internal static std.up* ForwardNodeValue(std.up* e)
    {
        return e;
    }

    /// <summary>
    /// Zeroes the same three words as InitNodeVector; the tag argument only selects this overload.
    /// </summary>
    internal static std.uo* InitNodePair(
      std.uo* A_0,
      std._Zero_then_variadic_args_t A_1)
    {
        *(int*)A_0 = 0;
        *(int*)((IntPtr)A_0 + 4) = 0;
        *(int*)((IntPtr)A_0 + 8) = 0;
        return A_0;
    }

    /// <summary>
    /// Same walk as DestroyNodeRange, and the allocator argument is not used.
    /// </summary>
    internal static void DestroyNodes(
      DADFCore.CXMLNode* _First,
      DADFCore.CXMLNode* _Last,
      std.um* _Al)
    {
        if ((long)_First != (long)_Last)
        {
            do
            {
                dwb(_First);
                _First = (DADFCore.CXMLNode*)((IntPtr)_First + 16);
            }
            while ((long)_First != (long)_Last);
        }
    }

    internal static std.up* InitNodeVectorValue(std.up* A_0)
    {
        *(int*)A_0 = 0;
        *(int*)((IntPtr)A_0 + 4) = 0;
        *(int*)((IntPtr)A_0 + 8) = 0;
        return A_0;
    }

    internal static std.um* ForwardAllocator(std.um* e)
    {
        return e;
    }

    internal static std.gu* ForwardNodeAllocator(std.gu* _Arg)
    {
        return _Arg;
    }

    internal static DADFCore.CXMLNode* AddressOfNode(
      DADFCore.CXMLNode* _Ptr)
    {
        return _Ptr;
    }

    /// <summary>
    /// Runs dwb on a single record; the allocator is not used.
    /// </summary>
    internal static void DestroyNode(
      std.um* __unnamed000,
      DADFCore.CXMLNode* _Ptr)
    {
        dwb(_Ptr);
    }

    /// <summary>
    /// Runs dwb on the record, then frees its 16 bytes when bit 0 of A_1 is set. With A_1 = 1 the
    /// record is destroyed and freed, with 0 it is only destroyed, and the pointer is returned in
    /// both cases.
    /// </summary>
    internal static void* DeleteNode(DADFCore.CXMLNode* A_0, uint A_1)
    {
        dwb(A_0);
        if ((A_1 & 1U) != 0U)
        {
            delete((void*)A_0, 16U);
        }

        return (void*)A_0;
    }

    internal static void* PlacementNew(
      uint __unnamed000,
      void* _Where,
      n.__clr_placement_new_t __unnamed002)
    {
        return _Where;
    }

    internal static void RegisterXmlCleanup()
    {
        _atexit_m((delegate*<void>)&dbu);
    }

    internal static void* PlacementNew(
      uint __unnamed000,
      void* _Where,
      k.__clr_placement_new_t __unnamed002)
    {
        return _Where;
    }

    internal static void RegisterButtonCleanup()
    {
        _atexit_m((delegate*<void>)&ddg);
    }

    /// <summary>
    /// The pointer 296 bytes past e is passed to bqz, and OnClick is called on chh's result only
    /// when bqz yields non-null. HRESULT 0 is returned whether or not anything handled the click.
    /// </summary>
    internal static int ButtonOnClick(CCWButton* e)
    {
        CCWButton* ccwButtonPtr = (CCWButton*)((IntPtr)e + 296);
        if (bqz((gs*)ccwButtonPtr) != null)
        {
            chh((gs*)ccwButtonPtr).OnClick();
        }

        return 0;
    }

    internal static void* PlacementNew(
      uint __unnamed000,
      void* _Where,
      f.__clr_placement_new_t __unnamed002)
    {
        return _Where;
    }

    internal static void RegisterComboBoxCleanup()
    {
        _atexit_m((delegate*<void>)&dfa);
    }

    /// <summary>
    /// The getters below share one pattern: a null out pointer returns E_POINTER (-2147467261),
    /// otherwise a field at a fixed offset from e is copied out and 0 is returned. Here the field
    /// is the 16-bit value at +36.
    /// </summary>
    internal static int ComboBoxGetEditable(CCWComboBox* e, short* editable)
    {
        if (editable == null)
        {
            return -2147467261;
        }

        *(short*)editable = *(short*)((IntPtr)e + 36);
        return 0;
    }

    /// <summary>
    /// Allocates a new BSTR from the string stored at +40, choosing its characters by the
    /// inline/heap rule described at AssignString. By COM convention the caller owns the returned
    /// BSTR.
    /// </summary>
    internal static int ComboBoxGetWidth(CCWComboBox* e, char** width)
    {
        if (width == null)
        {
            return -2147467261;
        }

        std.cd* A_0 = (std.cd*)((IntPtr)e + 40);
        char* str = (char*)A_0;
        if (8U <= *(uint*)((IntPtr)A_0 + 20))
        {
            str = (char*)*(int*)(IntPtr)A_0;
        }

        *width = SysAllocString(str);
        return 0;
    }

    /// <summary>
    /// Same as ComboBoxGetWidth, but it reads the string at +64.
    /// </summary>
    internal static int ComboBoxGetStringForWidth(CCWComboBox* e, char** stringForWidth)
    {
        if (stringForWidth == null)
        {
            return -2147467261;
        }

        std.cd* A_0 = (std.cd*)((IntPtr)e + 64);
        char* str = (char*)A_0;
        if (8U <= *(uint*)((IntPtr)A_0 + 20))
        {
            str = (char*)*(int*)(IntPtr)A_0;
        }

        *stringForWidth = SysAllocString(str);
        return 0;
    }

    /// <summary>
    /// Copies the 32-bit row count stored at +88.
    /// </summary>
    internal static int ComboBoxGetRowsHigh(CCWComboBox* e, int* rowsHigh)
    {
        if (rowsHigh == null)
        {
            return -2147467261;
        }

        *(int*)rowsHigh = *(int*)((IntPtr)e + 88);
        return 0;
    }

    /// <summary>
    /// The hint text comes from the string at +92.
    /// </summary>
    internal static int ComboBoxGetHintText(CCWComboBox* e, char** hintText)
    {
        if (hintText == null)
        {
            return -2147467261;
        }

        std.cd* A_0 = (std.cd*)((IntPtr)e + 92);
        char* str = (char*)A_0;
        if (8U <= *(uint*)((IntPtr)A_0 + 20))
        {
            str = (char*)*(int*)(IntPtr)A_0;
        }

        *hintText = SysAllocString(str);
        return 0;
    }

    /// <summary>
    /// Copies the 16-bit value stored at +116.
    /// </summary>
    internal static int ComboBoxGetShowCaption(CCWComboBox* e, short* showCaption)
    {
        if (showCaption == null)
        {
            return -2147467261;
        }

        *(short*)showCaption = *(short*)((IntPtr)e + 116);
        return 0;
    }

    /// <summary>
    /// The event callbacks step back 16 bytes from e to reach the pointer that bqt and cgl take.
    /// The event is forwarded only when bqt returns non-null, and 0 is returned either way.
    /// </summary>
    internal static int ComboBoxOnSelChange(CCWComboBox* e, int cookie)
    {
        CCWComboBox* ccwComboBoxPtr = (CCWComboBox*)((IntPtr)e - 16);
        if (bqt((gq*)ccwComboBoxPtr) != null)
        {
            cgl((gq*)ccwComboBoxPtr).OnSelChange(cookie);
        }

        return 0;
    }

    internal static int ComboBoxOnEditChange(CCWComboBox* e, char* editString)
    {
        CCWComboBox* ccwComboBoxPtr = (CCWComboBox*)((IntPtr)e - 16);
        if (bqt((gq*)ccwComboBoxPtr) != null)
        {
            // The native wide string is copied into a managed string up to its terminating zero.
            cgl((gq*)ccwComboBoxPtr).OnEditChange(new string(editString));
        }

        return 0;
    }

    internal static int ComboBoxOnFocus(CCWComboBox* e, short bSet)
    {
        CCWComboBox* ccwComboBoxPtr = (CCWComboBox*)((IntPtr)e - 16);
        if (bqt((gq*)ccwComboBoxPtr) != null)
        {
            // COM booleans use -1 for true (VARIANT_TRUE), so any other value, including 1, is
            // passed on as false.
            bool blnHasFocus = (int)bSet == -1;
            cgl((gq*)ccwComboBoxPtr).OnFocus(blnHasFocus);
        }

        return 0;
    }

    internal static int ComboBoxOnEnter(CCWComboBox* e)
    {
        CCWComboBox* ccwComboBoxPtr = (CCWComboBox*)((IntPtr)e - 16);
        if (bqt((gq*)ccwComboBoxPtr) != null)
        {
            cgl((gq*)ccwComboBoxPtr).OnEnter();
        }

        return 0;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsFlagSet(et* e)
    {
        // Any non-zero byte at +304 counts as set.
        return *(byte*)((IntPtr)e + 304) != 0;
    }

    [DebuggerStepThrough]
    [SecuritySafeCritical]
    internal static gq* InitComboBoxHandle(gq* e)
    {
        // Allocates a GCHandle with no target and stores its integer value in the slot. The Set
        // helpers in this class retarget an existing handle rather than allocate one, so a slot
        // needs a handle like this before any Set or Get call on it.
        IntPtr handle = (IntPtr)GCHandle.Alloc((object)null);
        *(int*)e = (int)handle.ToPointer();
        return e;
    }

    internal static void* PlacementNew(
      uint __unnamed000,
      void* _Where,
      q.__clr_placement_new_t __unnamed002)
    {
        return _Where;
    }

    /// <summary>
    /// Stores the raw integer as the handle value. The HICON overload further down does the same
    /// with an icon pointer, and GetOleHandleValue reads the value back.
    /// </summary>
    internal static ESRI_OLE_HANDLE* InitOleHandle(
      ESRI_OLE_HANDLE* e,
      int h)
    {
        *(int*)e = h;
        return e;
    }

    internal static void RegisterDockableWindowCleanup()
    {
        _atexit_m((delegate*<void>)&dhg);
    }

    /// <summary>
    /// Loads the DockableWindow through brc's result for e+180, passing the hook pointer, and
    /// stores it in the handle slot at e+176. If a window was produced, it is wrapped in an
    /// AddInDispatch kept in the slot at e+184. Any exception from loading or wrapping becomes
    /// E_FAIL (-2147467259) and does not cross the COM boundary.
    /// </summary>
    internal static int DockableWindowInit(
      CCWDockableWindow* e,
      IDispatch* hook)
    {
        try
        {
            DockableWindow obj = brc(
              (ew*)((IntPtr)e + 180)).Load<DockableWindow>((IntPtr)hook);
            CCWDockableWindow* A_1 = (CCWDockableWindow*)((IntPtr)e + 176);
            SetDockableWindow((ej*)A_1, obj);
            if (bto((ej*)A_1) != null)
            {
                SetDispatch(
                  (es*)((IntPtr)e + 184),
                  new AddInDispatch(bto((ej*)A_1)));
            }

            return 0;
        }
        catch (Exception)
        {
            return -2147467259;
        }
    }

    /// <summary>
    /// Disposes the window and its dispatch wrapper only when a window is held. It then clears the
    /// dispatch slot, the e+180 slot (through cfp) and the window slot unconditionally, so a second
    /// shutdown finds nothing to dispose. It always returns 0.
    /// </summary>
    internal static int DockableWindowShutdown(CCWDockableWindow* e)
    {
        CCWDockableWindow* A_1 = (CCWDockableWindow*)((IntPtr)e + 176);
        if (bto((ej*)A_1) != null)
        {
            DockableWindow A_2 = bto((ej*)A_1);
            if (A_2 != null)
            {
                ((IDisposable)A_2).Dispose();
            }

            AddInDispatch A_2_1 = cdu(
              (es*)((IntPtr)e + 184));
            if (A_2_1 != null)
            {
                ((IDisposable)A_2_1).Dispose();
            }
        }

        SetDispatch((es*)((IntPtr)e + 184), (AddInDispatch)null);
        cfp((ew*)((IntPtr)e + 180), null);
        SetDockableWindow((ej*)A_1, (DockableWindow)null);
        return 0;
    }

    /// <summary>
    /// The name comes from the string at +68, while the caption in DockableWindowGetCaption comes
    /// from +44.
    /// </summary>
    internal static int DockableWindowGetName(
      CCWDockableWindow* e,
      char** name)
    {
        if (name == null)
        {
            return -2147467261;
        }

        std.cd* A_0 = (std.cd*)((IntPtr)e + 68);
        char* str = (char*)A_0;
        if (8U <= *(uint*)((IntPtr)A_0 + 20))
        {
            str = (char*)*(int*)(IntPtr)A_0;
        }

        *name = SysAllocString(str);
        return 0;
    }

    internal static int DockableWindowGetCaption(
      CCWDockableWindow* e,
      char** caption)
    {
        if (caption == null)
        {
            return -2147467261;
        }

        std.cd* A_0 = (std.cd*)((IntPtr)e + 44);
        char* str = (char*)A_0;
        if (8U <= *(uint*)((IntPtr)A_0 + 20))
        {
            str = (char*)*(int*)(IntPtr)A_0;
        }

        *caption = SysAllocString(str);
        return 0;
    }

    /// <summary>
    /// The height is the int at +88, and the width in DockableWindowGetWidth is the int at +92.
    /// </summary>
    internal static int DockableWindowGetHeight(
      CCWDockableWindow* e,
      int* height)
    {
        if (height == null)
        {
            return -2147467261;
        }

        *(int*)height = *(int*)((IntPtr)e + 88);
        return 0;
    }

    internal static int DockableWindowGetWidth(
      CCWDockableWindow* e,
      int* width)
    {
        if (width == null)
        {
            return -2147467261;
        }

        *(int*)width = *(int*)((IntPtr)e + 92);
        return 0;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static es* SetDispatch(
      es* A_0,
      AddInDispatch A_1)
    {
        // Retargets the GCHandle whose value is stored at A_0, without allocating or freeing any
        // handle, so the slot must already hold a valid handle. Passing null drops the reference
        // to the previous target.
        IntPtr ptr = new IntPtr(*(int*)(IntPtr)A_0);
        GCHandle handle = (GCHandle)ptr;
        handle.Target = (object)A_1;
        return A_0;
    }

    [SecuritySafeCritical]
    internal static DockableWindow GetDockableWindow(ej* e)
    {
        // Returns the current target of the stored handle, or null when the handle has no target.
        IntPtr ptr = new IntPtr(*(int*)(IntPtr)e);
        return (DockableWindow)((GCHandle)ptr).Target;
    }

    [SecurityCritical]
    [DebuggerStepThrough]
    internal static ej* SetDockableWindow(ej* e, DockableWindow t)
    {
        IntPtr ptr = new IntPtr(*(int*)(IntPtr)e);
        GCHandle handle = (GCHandle)ptr;
        handle.Target = (object)t;
        return e;
    }

    internal static void* PlacementNew(
      uint __unnamed000,
      void* _Where,
      v.__clr_placement_new_t __unnamed002)
    {
        return _Where;
    }

    internal static void RegisterExtensionCleanup()
    {
        _atexit_m((delegate*<void>)&djh);
    }

    /// <summary>
    /// The name comes from the string at +44; the product name further down is at +88 and the
    /// description at +64.
    /// </summary>
    internal static int ExtensionGetName(CCWExtension* e, char** pName)
    {
        if (pName == null)
        {
            return -2147467261;
        }

        std.cd* A_0 = (std.cd*)((IntPtr)e + 44);
        char* str = (char*)A_0;
        if (8U <= *(uint*)((IntPtr)A_0 + 20))
        {
            str = (char*)*(int*)(IntPtr)A_0;
        }

        *pName = SysAllocString(str);
        return 0;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool EnsureExtensionLoaded(CCWExtension* e)
    {
        // Loads the extension without a hook object.
        return EnsureExtensionLoaded(e, (object)null);
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool EnsureExtensionLoaded(CCWExtension* e, object hook)
    {
        // Loads the Extension only when the slot at e+120 is empty, using brc's result for e+124
        // and the given hook. A non-null extension is also wrapped in an AddInDispatch at e+128,
        // and a load exception returns false.
        CCWExtension* A_1 = (CCWExtension*)((IntPtr)e + 120);
        if (btp((eh*)A_1) == null)
        {
            try
            {
                SetExtension(
                  (eh*)A_1,
                  brc((ew*)((IntPtr)e + 124)).Load<Extension>(hook));
                if (btp((eh*)A_1) != null)
                {
                    SetDispatch(
                      (es*)((IntPtr)e + 128),
                      new AddInDispatch(btp((eh*)A_1)));
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        // Reports whether the slot now holds an extension, so a load that returns null also gives
        // false.
        return btp((eh*)((IntPtr)e + 120)) != null;
    }

    internal static int ExtensionStartup(
      CCWExtension* e,
      tagVARIANT* initializationData)
    {
        object obj;
        // Type 13 (VT_UNKNOWN) or 9 (VT_DISPATCH) reads the interface pointer stored at byte 8 of
        // the VARIANT, and any other type is converted as a whole value.
        ushort vt = *(ushort*)initializationData;
        if (vt == (ushort)13 || vt == (ushort)9)
        {
            IntPtr ptr = new IntPtr(*(int*)((IntPtr)initializationData + 8));
            obj = Marshal.GetObjectForIUnknown(ptr);
        }
        else
        {
            IntPtr ptr = new IntPtr((void*)initializationData);
            obj = Marshal.GetObjectForNativeVariant(ptr);
        }

        // The same object serves as the load hook and, below, as the SetHook argument before
        // OnStartup. A failed load returns E_FAIL before any hook is set.
        if (!EnsureExtensionLoaded(e, obj))
        {
            return -2147467259;
        }

        CCWExtension* A_1 = (CCWExtension*)((IntPtr)e + 120);
        GetExtension((eh*)A_1).SetHook(obj);
        GetExtension((eh*)A_1).OnStartup();
        return 0;
    }

    internal static int ExtensionShutdown(CCWExtension* e)
    {
        CCWExtension* A_1 = (CCWExtension*)((IntPtr)e + 120);
        if (btp((eh*)A_1) != null)
        {
            // OnShutdown runs before disposal, while the extension is still alive. All three slots
            // are then cleared even when nothing was loaded.
            GetExtension((eh*)A_1).OnShutdown();
            Extension A_2 = btp((eh*)A_1);
            if (A_2 != null)
            {
                ((IDisposable)A_2).Dispose();
            }

            AddInDispatch A_2_1 = cdu(
              (es*)((IntPtr)e + 128));
            if (A_2_1 != null)
            {
                ((IDisposable)A_2_1).Dispose();
            }
        }

        SetDispatch((es*)((IntPtr)e + 128), (AddInDispatch)null);
        SetExtension((eh*)A_1, (Extension)null);
        cfp(
          (ew*)((IntPtr)e + 124),
          null);
        return 0;
    }

    internal static int ExtensionGetProductName(CCWExtension* e, char** pName)
    {
        if (pName == null)
        {
            return -2147467261;
        }

        std.cd* A_0 = (std.cd*)((IntPtr)e + 88);
        char* str = (char*)A_0;
        if (8U <= *(uint*)((IntPtr)A_0 + 20))
        {
            str = (char*)*(int*)(IntPtr)A_0;
        }

        *pName = SysAllocString(str);
        return 0;
    }

    internal static int ExtensionGetDescription(CCWExtension* e, char** pDesc)
    {
        if (pDesc == null)
        {
            return -2147467261;
        }

        std.cd* A_0 = (std.cd*)((IntPtr)e + 64);
        char* str = (char*)A_0;
        if (8U <= *(uint*)((IntPtr)A_0 + 20))
        {
            str = (char*)*(int*)(IntPtr)A_0;
        }

        *pDesc = SysAllocString(str);
        return 0;
    }

    internal static int ExtensionGetState(
      CCWExtension* e,
      esriExtensionState* pState)
    {
        if (pState == null)
        {
            return -2147467261;
        }

        // In this callback e points 4 bytes into the object: e-4 is the base passed to
        // EnsureExtensionLoaded, and e+116 equals base+120, the extension slot. For example, a
        // base of 0x2000 gives e = 0x2004 and a slot at 0x2078.
        CCWExtension* A_1 = (CCWExtension*)((IntPtr)e - 4);
        CCWExtension* A_2 = (CCWExtension*)((IntPtr)e + 116);
        if (!EnsureExtensionLoaded(A_1))
        {
            return -2147467259;
        }

        *(int*)pState = (int)GetExtension((eh*)A_2).OnGetState();
        return 0;
    }

    internal static int ExtensionSetState(
      CCWExtension* e,
      esriExtensionState state)
    {
        // Same base and slot adjustment as in ExtensionGetState.
        CCWExtension* A_1 = (CCWExtension*)((IntPtr)e - 4);
        CCWExtension* A_2 = (CCWExtension*)((IntPtr)e + 116);
        if (!EnsureExtensionLoaded(A_1))
        {
            return -2147467259;
        }

        // Enabled, disabled and unavailable pass through unchanged, and any other value is
        // replaced with disabled before OnSetState. A false result becomes E_FAIL, and true
        // becomes 0.
        switch (state)
        {
            case esriExtensionState.esriESEnabled:
            case esriExtensionState.esriESDisabled:
            case esriExtensionState.esriESUnavailable:
                return !GetExtension((eh*)A_2).OnSetState(state) ? -2147467259
                  : 0;
            default:
                state = esriExtensionState.esriESDisabled;
                return !GetExtension((eh*)A_2).OnSetState(state) ? -2147467259
                  : 0;
        }
    }

    internal static int ExtensionIsDirty(CCWExtension* e)
    {
        return 0;
    }

    internal static int ExtensionGetSizeMax(
      CCWExtension* e,
      _ULARGE_INTEGER* pcbSize)
    {
        *(long*)pcbSize = 0L;
        return -2147467263;
    }

    [return: MarshalAs(UnmanagedType.U1)]
    internal static bool IsNullPointer(int @null, ex* _This)
    {
        if (@null != 0)
        {
            _com_issue_error(-2147467261);
        }

        return *(int*)_This == 0;
    }

    [SecuritySafeCritical]
    internal static Extension GetExtension(eh* e)
    {
        IntPtr ptr = new IntPtr(*(int*)(IntPtr)e);
        return (Extension)((GCHandle)ptr).Target;
    }

    [DebuggerStepThrough]
    [SecurityCritical]
    internal static eh* SetExtension(eh* e, Extension t)
    {
        IntPtr ptr = new IntPtr(*(int*)(IntPtr)e);
        GCHandle handle = (GCHandle)ptr;
        handle.Target = (object)t;
        return e;
    }

    internal static void* PlacementNew(
      uint __unnamed000,
      void* _Where,
      aa.__clr_placement_new_t __unnamed002)
    {
        return _Where;
    }

    internal static void RegisterMultiItemCleanup()
    {
        _atexit_m((delegate*<void>)&dlj);
    }

    internal static int MultiItemOnPopup(
      CCWMultiItem* e,
      IDispatch* pHook,
      int* pItemCount)
    {
        if (pItemCount == null)
        {
            return -2147467261;
        }

        *pItemCount = 0;
        CCWMultiItem* A_1 = (CCWMultiItem*)((IntPtr)e + 272);
        CCWMultiItem* A_2 = (CCWMultiItem*)((IntPtr)e + 276);
        // A load is tried only when the slot at e+272 has no item and brc's result for e+276
        // reports no earlier load attempt. The loaded item is stored through ccl, and an exception
        // gives E_FAIL.
        if (TryGetMultiItem((qk*)A_1) == null)
        {
            if (!brc((ew*)A_2).IsLoadAttempted)
            {
                try
                {
                    ccl(
                      (qk*)A_1,
                      brc((ew*)A_2).Load<MultiItem>((IntPtr)pHook));
                }
                catch (Exception)
                {
                    return -2147467259;
                }
            }
        }

        if (TryGetMultiItem((qk*)A_1) != null)
        {
            *(int*)pItemCount = GetMultiItem((qk*)A_1).InternalOnPopup();
        }

        return 0;
    }

    internal static int MultiItemOnItemClick(CCWMultiItem* e, int index)
    {
        GetMultiItem((qk*)((IntPtr)e + 272)).InternalOnItemClick(index);
        return 0;
    }

    internal static int MultiItemGetChecked(
      CCWMultiItem* e,
      int index,
      short* pChecked)
    {
        if (pChecked == null)
        {
            return -2147467261;
        }

        // Builds a 16-bit COM boolean starting from -1. True keeps -1, while false turns it into
        // ~(-1) = 0, so the caller receives -1 or 0.
        int num = -1;
        if (!GetMultiItem((qk*)((IntPtr)e + 272)).InternalGetItemChecked(
          index))
        {
            num = ~num;
        }

        short num2 = (short)num;
        *(short*)pChecked = num2;
        return 0;
    }

    internal static int MultiItemGetEnabled(
      CCWMultiItem* e,
      int index,
      short* pEnabled)
    {
        if (pEnabled == null)
        {
            return -2147467261;
        }

        // Same -1/0 mapping, applied to the enabled state.
        int num = -1;
        if (!GetMultiItem((qk*)((IntPtr)e + 272)).InternalGetItemEnabled(
          index))
        {
            num = ~num;
        }

        short num2 = (short)num;
        *(short*)pEnabled = num2;
        return 0;
    }

    /// <summary>
    /// Parses the help id string at +224 with _wtol. "42" gives 42, and text with no leading number
    /// gives 0.
    /// </summary>
    internal static int MultiItemGetHelpID(
      CCWMultiItem* e,
      int* helpID)
    {
        if (helpID == null)
        {
            return -2147467261;
        }

        std.cd* A_0 = (std.cd*)((IntPtr)e + 224);
        char* str = (char*)A_0;
        if (8U <= *(uint*)((IntPtr)A_0 + 20))
        {
            str = (char*)*(int*)(IntPtr)A_0;
        }

        *helpID = _wtol(str);
        return 0;
    }

    internal static int MultiItemGetBeginGroup(
      CCWMultiItem* e,
      int index,
      short* pBeginGroup)
    {
        if (pBeginGroup == null)
        {
            return -2147467261;
        }

        // Same -1/0 mapping, driven by InternalGetItemSeparator.
        int num = -1;
        if (!GetMultiItem((qk*)((IntPtr)e + 264)).InternalGetItemSeparator(
          index))
        {
            num = ~num;
        }

        short num2 = (short)num;
        *(short*)pBeginGroup = num2;
        return 0;
    }

    [SecuritySafeCritical]
    internal static MultiItem GetMultiItem(qk* e)
    {
        // Reads the managed item from the GCHandle whose value is stored in the slot.
        IntPtr ptr = new IntPtr(*(int*)(IntPtr)e);
        return (MultiItem)((GCHandle)ptr).Target;
    }

    [SecuritySafeCritical]
    internal static MultiItem TryGetMultiItem(qk* e)
    {
        IntPtr ptr = new IntPtr(*(int*)(IntPtr)e);
        return (MultiItem)((GCHandle)ptr).Target;
    }

    internal static void* PlacementNew(
      uint __unnamed000,
      void* _Where,
      d.__clr_placement_new_t __unnamed002)
    {
        return _Where;
    }

    internal static ESRI_OLE_HANDLE* InitOleHandle(
      ESRI_OLE_HANDLE* e,
      HICON__* h)
    {
        *(int*)e = (int)h;
        return e;
    }

    internal static int GetOleHandleValue(ESRI_OLE_HANDLE* e)
    {
        return *(int*)(IntPtr)e;
    }

    internal static void RegisterToolCleanup()
    {
        _atexit_m((delegate*<void>)&dnk);
    }

    /// <summary>
    /// Activation uses the pointer 296 bytes after e, while the other tool callbacks use the one 16
    /// bytes before it. Each callback forwards only when bqw returns non-null, and each returns 0.
    /// </summary>
    internal static int ToolOnActivate(CCWTool* e)
    {
        CCWTool* ccwToolPtr = (CCWTool*)((IntPtr)e + 296);
        if (bqw((gr*)ccwToolPtr) != null)
        {
            chf((gr*)ccwToolPtr).OnActivate();
        }

        return 0;
    }

    internal static int ToolOnMouseDown(
      CCWTool* e,
      int button,
      int shift,
      int x,
      int y)
    {
        // The three mouse callbacks share InternalMouseEvent, and its first argument selects the
        // kind: 0 for down here, 1 for move and 2 for up.
        if (bqw((gr*)((IntPtr)e - 16)) != null)
        {
            chf((gr*)((IntPtr)e - 16)).InternalMouseEvent(
              0,
              button,
              shift,
              x,
              y);
        }

        return 0;
    }

    internal static int ToolOnMouseMove(
      CCWTool* e,
      int button,
      int shift,
      int x,
      int y)
    {
        if (bqw((gr*)((IntPtr)e - 16)) != null)
        {
            chf((gr*)((IntPtr)e - 16)).InternalMouseEvent(
              1,
              button,
              shift,
              x,
              y);
        }

        return 0;
    }

    internal static int ToolOnMouseUp(
      CCWTool* e,
      int button,
      int shift,
      int x,
      int y)
    {
        if (bqw((gr*)((IntPtr)e - 16)) != null)
        {
            chf((gr*)((IntPtr)e - 16)).InternalMouseEvent(
              2,
              button,
              shift,
              x,
              y);
        }

        return 0;
    }

    internal static int ToolOnKeyDown(CCWTool* e, int keyCode, int shift)
    {
        CCWTool* ccwToolPtr = (CCWTool*)((IntPtr)e - 16);
        if (bqw((gr*)ccwToolPtr) != null)
        {
            // The key callbacks share InternalKeyEvent, with true marking key down here and false
            // marking key up in ToolOnKeyUp.
            chf((gr*)ccwToolPtr).InternalKeyEvent(
              true,
              keyCode,
              shift);
        }

        return 0;
    }

    internal static int ToolOnKeyUp(CCWTool* e, int keyCode, int shift)
    {
        CCWTool* ccwToolPtr = (CCWTool*)((IntPtr)e - 16);
        if (bqw((gr*)ccwToolPtr) != null)
        {
            chf((gr*)ccwToolPtr).InternalKeyEvent(
              false,
              keyCode,
              shift);
        }

        return 0;
    }

    internal static int ToolOnDoubleClick(CCWTool* e)
    {
        CCWTool* ccwToolPtr = (CCWTool*)((IntPtr)e - 16);
        if (bqw((gr*)ccwToolPtr) != null)
        {
            chf((gr*)ccwToolPtr).OnDoubleClick();
        }

        return 0;
    }

    internal static int ToolDeactivate(CCWTool* e, short* complete)
    {
        if (complete == null)
        {
            return -2147467261;
        }

        CCWTool* ccwToolPtr = (CCWTool*)((IntPtr)e - 16);
        // Writes -1 (VARIANT_TRUE) only when a tool is present and OnDeactivate returns true. A
        // missing tool or a false result writes 0.
        short num = bqw((gr*)ccwToolPtr) == null
          || !chf((gr*)ccwToolPtr).OnDeactivate() ? (short)0
          : (short)-1;
        *(short*)complete = num;
        return 0;
    }
}
