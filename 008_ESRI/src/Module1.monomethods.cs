/*
 * Low-level helpers for COM-style native structures. They read fields at fixed byte offsets of raw
 * structures, copy stored wide strings into newly allocated BSTRs for out parameters, and manage
 * slots that hold a GCHandle as an IntPtr to tie managed objects to native memory. They also
 * compare and collect 16-byte GUIDs. The getters check their out pointer, write the value and
 * return 0, or return a failure code when that pointer is null. Handle slots follow an order:
 * InitRoot allocates a handle with a null target, SetTarget fills it, GetTarget or GetDispatch
 * read it, and FreeRoot releases it and zeroes the slot.
 */
#pragma warning disable 1591

using System;
using System.Runtime.InteropServices;
using System.Security;

internal partial class Module1
{
    /// <summary>
    /// Reads the GCHandle stored as an IntPtr in root's first slot and casts its target; a target
    /// of another type makes the cast throw, and a null target comes back as null.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe RefImplType GetTarget(ew* root)
    {
        GCHandle handle = GCHandle.FromIntPtr(*(IntPtr*)root);
        return (RefImplType)handle.Target;
    }

    /// <summary>
    /// Reinterprets the slot itself as the address of an interface pointer, so a callee can write
    /// an IDispatch pointer straight into it.
    /// </summary>
    internal static unsafe IDispatch** GetDispatchAddress(gt* dispatch)
    {
        return (IDispatch**)dispatch;
    }

    /// <summary>
    /// True when the first pointer-sized field is non-null; the pointer it holds is not followed.
    /// </summary>
    internal static unsafe bool HasDispatch(gt* dispatch)
    {
        return *(void**)dispatch != null;
    }

    /// <summary>
    /// Returns its argument unchanged, as ForwardArgument below also does.
    /// </summary>
    internal static unsafe char** ForwardValue(char** value)
    {
        return value;
    }

    internal static unsafe char** ForwardArgument(char** argument)
    {
        return argument;
    }

    internal static unsafe void* AllocateAligned(uint bytes)
    {
        // The 35 extra bytes cover up to 31 bytes of padding plus the stored pointer; if the
        // addition wraps past uint.MaxValue the sum is no larger than bytes and boe is called.
        uint blockSize = bytes + 35u;
        if (blockSize <= bytes)
            boe();
        void* block = @new(blockSize);
        if (block != null)
        {
            // Rounds up to a 32-byte boundary at least 4 bytes past block: block 4096 gives (4096
            // + 35) & ~31 = 4128, and block 4100 also gives 4128, leaving 28 bytes in front.
            void* aligned = (void*)(((long)block + 35) & ~31L);
            ((void**)aligned)[-1] = block;
            return aligned;
        }
        // Reached only when @new returned null.
        _invalid_parameter_noinfo_noreturn();
        return null;
    }

    /// <summary>
    /// Gives target a new handle of its own to source's object, so each slot must be freed
    /// separately; target's earlier contents are overwritten, so it should not hold a live handle.
    /// </summary>
    internal static unsafe gq* CopyRoot(gq* target, gq* source)
    {
        GCHandle sourceHandle = GCHandle.FromIntPtr(*(IntPtr*)source);
        *(IntPtr*)target = GCHandle.ToIntPtr(GCHandle.Alloc(sourceHandle.Target));
        return target;
    }

    /// <summary>
    /// Same as the gq overload, for gr slots.
    /// </summary>
    internal static unsafe gr* CopyRoot(gr* target, gr* source)
    {
        GCHandle sourceHandle = GCHandle.FromIntPtr(*(IntPtr*)source);
        *(IntPtr*)target = GCHandle.ToIntPtr(GCHandle.Alloc(sourceHandle.Target));
        return target;
    }

    /// <summary>
    /// Same as the gq overload, for gs slots.
    /// </summary>
    internal static unsafe gs* CopyRoot(gs* target, gs* source)
    {
        GCHandle sourceHandle = GCHandle.FromIntPtr(*(IntPtr*)source);
        *(IntPtr*)target = GCHandle.ToIntPtr(GCHandle.Alloc(sourceHandle.Target));
        return target;
    }

    /// <summary>
    /// Ignores size and the placement tag and returns where, so construction happens in memory the
    /// caller already owns.
    /// </summary>
    internal static unsafe void* @new(uint size, void* where, z.__clr_placement_new_t placement)
    {
        return where;
    }

    /// <summary>
    /// Compares the two GUIDs as four 32-bit words and returns 1 when all four match, otherwise 0.
    /// </summary>
    internal static unsafe int InlineIsEqualGUID(_GUID* rguid1, _GUID* rguid2)
    {
        int* first = (int*)rguid1;
        int* second = (int*)rguid2;
        return first[0] == second[0] && first[1] == second[1] && first[2] == second[2] && first[3] == second[3] ? 1 : 0;
    }

    /// <summary>
    /// Walks the 16 bytes and stops at the first difference; the 1 or 0 result matches
    /// InlineIsEqualGUID.
    /// </summary>
    internal static unsafe int IsEqualGUID(_GUID* rguid1, _GUID* rguid2)
    {
        byte* first = (byte*)rguid1;
        byte* second = (byte*)rguid2;
        for (int i = 0; i < 16; i++)
        {
            if (first[i] != second[i])
                return 0;
        }
        return 1;
    }

    /// <summary>
    /// Turns the 1 or 0 from IsEqualGUID into a bool.
    /// </summary>
    internal static unsafe bool GuidsEqual(_GUID* guidOne, _GUID* guidOther)
    {
        return IsEqualGUID(guidOne, guidOther) != 0;
    }

    /// <summary>
    /// Stores bitmap in the handle's first field and returns the handle for chaining.
    /// </summary>
    internal static unsafe ESRI_OLE_HANDLE* InitOleHandle(ESRI_OLE_HANDLE* handle, HBITMAP__* bitmap)
    {
        *(HBITMAP__**)handle = bitmap;
        return handle;
    }

    /// <summary>
    /// Creates the inner data block on first use and returns the address of its first field, the
    /// wide-string pointer that BstrLength reads.
    /// </summary>
    internal static unsafe char** GetBstrAddress(_bstr_t* bstr)
    {
        if (*(_bstr_t.Data_t**)bstr == null)
        {
            _bstr_t.Data_t* data = null;
            // Asks for a 12-byte block for the inner data.
            _bstr_t.Data_t* memory = (_bstr_t.Data_t*)@new(12u);
            bool constructed = false;
            try
            {
                if (memory != null)
                    data = bkg(memory, null, false);
                constructed = true;
            }
            finally
            {
                // If bkg throws, constructed stays false and the block is freed before the
                // exception leaves; on the normal path the block belongs to data.
                if (!constructed)
                    delete(memory, 12u);
            }
            *(_bstr_t.Data_t**)bstr = data;
            // A null result, from failed allocation or construction, raises a COM error with the
            // given code; otherwise the stored pointer lets later calls skip creation.
            if (data == null)
                _com_issue_error(-2147024882);
        }
        // Views the stored data pointer as char**, so the caller gets the address of the data's
        // first field.
        return *(char***)bstr;
    }

    /// <summary>
    /// Reads the string pointer in the data's first field and reports its SysStringLen length, or 0
    /// when no string is attached.
    /// </summary>
    internal static unsafe uint BstrLength(_bstr_t.Data_t* data)
    {
        char* text = *(char**)data;
        return text != null ? SysStringLen(text) : 0u;
    }

    /// <summary>
    /// Scans at most _N characters and returns a pointer to the first equal to _C; returns null
    /// when none matches or _N is 0.
    /// </summary>
    internal static unsafe char* wmemchr(char* _S, char _C, uint _N)
    {
        for (; _N > 0u; _N--, _S++)
        {
            if (*_S == _C)
                return _S;
        }
        return null;
    }

    /// <summary>
    /// Compares the characters as unsigned 16-bit values and returns -1 or 1 at the first
    /// difference; returns 0 when all _N match or _N is 0.
    /// </summary>
    internal static unsafe int wmemcmp(char* _S1, char* _S2, uint _N)
    {
        for (; _N > 0u; _N--, _S1++, _S2++)
        {
            if (*_S1 != *_S2)
                return *_S1 < *_S2 ? -1 : 1;
        }
        return 0;
    }

    /// <summary>
    /// Calls bkx and sets the byte at offset 24 to 1 only when bkx returns a non-negative result;
    /// that result is passed back unchanged.
    /// </summary>
    internal static unsafe int InitCriticalSection(ATL.CComSafeDeleteCriticalSection* section)
    {
        int result = bkx((ATL.CComCriticalSection*)section);
        if (result >= 0)
            *((byte*)section + 24) = 1;
        return result;
    }

    /// <summary>
    /// The fake section needs no setup and always reports 0.
    /// </summary>
    internal static unsafe int InitCriticalSection(ATL.CComFakeCriticalSection* section)
    {
        return 0;
    }

    /// <summary>
    /// Returns 1 only when the four 32-bit words equal the fixed constants 0, 0, 0xC0 and
    /// 0x46000000, otherwise 0.
    /// </summary>
    internal static unsafe int IsUnknownGuid(_GUID* rguid1)
    {
        int* guid = (int*)rguid1;
        return guid[0] == 0 && guid[1] == 0 && guid[2] == 0xC0 && guid[3] == 0x46000000 ? 1 : 0;
    }

    /// <summary>
    /// Passes a function pointer to byd to _atexit_m, so byd runs when the exit handlers run.
    /// </summary>
    internal static unsafe void RegisterExitHandler()
    {
        _atexit_m((delegate*<void>)&byd);
    }

    /// <summary>
    /// Returns the interface pointer unchanged.
    /// </summary>
    internal static unsafe IUnknown* AsUnknown(IUnknown* unknown)
    {
        return unknown;
    }

    /// <summary>
    /// Zeroes the root's first 32-bit field and returns the root.
    /// </summary>
    internal static unsafe ATL.CComObjectRootBase* InitObjectRoot(ATL.CComObjectRootBase* root)
    {
        *(int*)root = 0;
        return root;
    }

    /// <summary>
    /// This hook and InternalFinalConstructRelease, SetVoid, FinalRelease and Terminate below have
    /// empty bodies; FinalConstruct and InitialConstruct only return 0.
    /// </summary>
    internal static unsafe void InternalFinalConstructAddRef(ATL.CComObjectRootBase* root)
    {
    }

    internal static unsafe int FinalConstruct(ATL.CComObjectRootBase* root)
    {
        return 0;
    }

    internal static unsafe int InitialConstruct(ATL.CComObjectRootBase* root)
    {
        return 0;
    }

    internal static unsafe void InternalFinalConstructRelease(ATL.CComObjectRootBase* root)
    {
    }

    /// <summary>
    /// Forwards all four arguments to byh and returns its result unchanged.
    /// </summary>
    internal static unsafe int InternalQueryInterface(void* pThis, ATL._ATL_INTMAP_ENTRY* pEntries, _GUID* iid, void** ppvObject)
    {
        return byh(pThis, pEntries, iid, ppvObject);
    }

    internal static unsafe void SetVoid(ATL.CComObjectRootBase* root, void* value)
    {
    }

    internal static unsafe void FinalRelease(ATL.CComObjectRootBase* root)
    {
    }

    internal static unsafe void Terminate(ATL.CComObjectRootBase* root)
    {
    }

    /// <summary>
    /// The proxy helpers do nothing; InitFakeProxy only returns proxy.
    /// </summary>
    internal static unsafe void AllocateProxy(std._Container_base0* container, std._Fake_allocator* allocator)
    {
    }

    internal static unsafe std._Fake_proxy_ptr_impl* InitFakeProxy(std._Fake_proxy_ptr_impl* proxy, std._Fake_allocator* allocator, std._Container_base0* container)
    {
        return proxy;
    }

    internal static unsafe void ReleaseProxy(std._Fake_proxy_ptr_impl* proxy)
    {
    }

    /// <summary>
    /// Reports success with 0; no setup is done for buttons or tools.
    /// </summary>
    internal static unsafe int FinalConstruct(CCWButton* button)
    {
        return 0;
    }

    internal static unsafe int FinalConstruct(CCWTool* tool)
    {
        return 0;
    }

    /// <summary>
    /// Zeroes the first 32-bit field, leaving an empty interface pointer; the other InitComPtr
    /// overloads do the same.
    /// </summary>
    internal static unsafe ek* InitComPtr(ek* pointer)
    {
        *(int*)pointer = 0;
        return pointer;
    }

    internal static unsafe el* InitComPtr(el* pointer)
    {
        *(int*)pointer = 0;
        return pointer;
    }

    /// <summary>
    /// Returns the pointer unchanged, as AsPersist does.
    /// </summary>
    internal static unsafe IPersistStream* AsPersistStream(IPersistStream* stream)
    {
        return stream;
    }

    internal static unsafe IPersist* AsPersist(IPersist* persist)
    {
        return persist;
    }

    /// <summary>
    /// Returns a failure code for a null out pointer; otherwise copies the 32-bit field at offset
    /// 36.
    /// </summary>
    internal static unsafe int GetColumns(CCWToolPalette* palette, int* columns)
    {
        if (columns == null)
            return -2147467261;
        *columns = *(int*)((byte*)palette + 36);
        return 0;
    }

    /// <summary>
    /// Turns the byte at offset 40 into a COM boolean: -1 when non-zero, else 0.
    /// </summary>
    internal static unsafe int GetIsMenu(CCWToolPalette* palette, short* isMenu)
    {
        if (isMenu == null)
            return -2147467261;
        *isMenu = (short)(*((byte*)palette + 40) != 0 ? -1 : 0);
        return 0;
    }

    /// <summary>
    /// Same conversion as GetIsMenu, using the byte at offset 41.
    /// </summary>
    internal static unsafe int GetTearOff(CCWToolPalette* palette, short* tearOff)
    {
        if (tearOff == null)
            return -2147467261;
        *tearOff = (short)(*((byte*)palette + 41) != 0 ? -1 : 0);
        return 0;
    }

    /// <summary>
    /// The begin and end addresses sit at offsets 44 and 48; their difference shifted right by 4
    /// counts 16-byte elements, so begin 1000 and end 1048 give 3, and an empty range gives 0.
    /// </summary>
    internal static unsafe int GetItemCount(CCWToolPalette* palette, int* count)
    {
        if (count == null)
            return -2147467261;
        int* items = (int*)((byte*)palette + 44);
        *count = (items[1] - items[0]) >> 4;
        return 0;
    }

    /// <summary>
    /// Always reports not dirty.
    /// </summary>
    internal static unsafe bool IsDirty(CCWToolPalette* palette)
    {
        return false;
    }

    internal static unsafe int FinalConstruct(CCWToolPalette* palette)
    {
        return 0;
    }

    internal static unsafe qg* InitComPtr(qg* pointer)
    {
        *(int*)pointer = 0;
        return pointer;
    }

    internal static unsafe int FinalConstruct(CCWComboBox* comboBox)
    {
        return 0;
    }

    internal static unsafe bool IsDirty(CCWComboBox* comboBox)
    {
        return false;
    }

    /// <summary>
    /// The 32-bit word at offset 20 of the stored string decides where its characters live: 8 or
    /// more means the first field points to them, otherwise they sit inline at its start;
    /// SysAllocString returns a new copy, which the caller owns.
    /// </summary>
    internal static unsafe int GetCaption(CCWMultiItem* item, char** caption)
    {
        if (caption == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)item + 128);
        *caption = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// Same pattern with the string at offset 152.
    /// </summary>
    internal static unsafe int GetMessage(CCWMultiItem* item, char** message)
    {
        if (message == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)item + 152);
        *message = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// Same pattern with the string at offset 104.
    /// </summary>
    internal static unsafe int GetName(CCWMultiItem* item, char** name)
    {
        if (name == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)item + 104);
        *name = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// Same pattern with the string at offset 44.
    /// </summary>
    internal static unsafe int GetHeading(CCWMultiItem* item, char** heading)
    {
        if (heading == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)item + 44);
        *heading = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// Same pattern with the string at offset 68.
    /// </summary>
    internal static unsafe int GetTip(CCWMultiItem* item, char** tip)
    {
        if (tip == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)item + 68);
        *tip = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe ex* InitComPtr(ex* pointer)
    {
        *(int*)pointer = 0;
        return pointer;
    }

    /// <summary>
    /// Each of these three helpers views its slot as the address of one interface pointer type, so
    /// a callee can write into it.
    /// </summary>
    internal static unsafe IToolPalette** GetToolPaletteAddress(qh* pointer)
    {
        return (IToolPalette**)pointer;
    }

    internal static unsafe IMenuDef** GetMenuDefAddress(qi* pointer)
    {
        return (IMenuDef**)pointer;
    }

    internal static unsafe IToolBarDef** GetToolBarDefAddress(qj* pointer)
    {
        return (IToolBarDef**)pointer;
    }

    /// <summary>
    /// Changes the target of the handle already in root; the IntPtr in the slot stays the same, so
    /// copies of it see the new item.
    /// </summary>
    [SecurityCritical]
    [System.Diagnostics.DebuggerStepThrough]
    internal static unsafe qk* SetTarget(qk* root, ESRI.ArcGIS.Desktop.AddIns.MultiItem item)
    {
        GCHandle handle = GCHandle.FromIntPtr(*(IntPtr*)root);
        handle.Target = item;
        return root;
    }

    /// <summary>
    /// Releases the handle and zeroes the slot; GCHandle.FromIntPtr throws on a zero value, so a
    /// second call on the same slot fails.
    /// </summary>
    [SecurityCritical]
    [System.Diagnostics.DebuggerStepThrough]
    internal static unsafe void FreeRoot(qk* root)
    {
        GCHandle handle = GCHandle.FromIntPtr(*(IntPtr*)root);
        handle.Free();
        *(IntPtr*)root = IntPtr.Zero;
    }

    /// <summary>
    /// Allocates a handle with a null target and stores it in root; it must later be released with
    /// FreeRoot.
    /// </summary>
    [System.Diagnostics.DebuggerStepThrough]
    [SecuritySafeCritical]
    internal static unsafe qk* InitRoot(qk* root)
    {
        *(IntPtr*)root = GCHandle.ToIntPtr(GCHandle.Alloc(null));
        return root;
    }

    /// <summary>
    /// Does nothing.
    /// </summary>
    internal static unsafe void Destroy(et* command)
    {
    }

    /// <summary>
    /// The et getters copy strings at fixed offsets: tip 164, heading 140, category 56, message 80,
    /// tooltip 104, caption 32 and name 8.
    /// </summary>
    internal static unsafe int GetTip(et* command, char** tip)
    {
        if (tip == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 164);
        *tip = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetHeading(et* command, char** heading)
    {
        if (heading == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 140);
        *heading = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetCategoryName(et* command, char** categoryName)
    {
        if (categoryName == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 56);
        *categoryName = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// Parses the string at offset 240 with _wtol, so text without leading digits yields 0.
    /// </summary>
    internal static unsafe int GetHelpId(et* command, int* helpID)
    {
        if (helpID == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 240);
        *helpID = _wtol(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetMessage(et* command, char** message)
    {
        if (message == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 80);
        *message = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetTooltip(et* command, char** tooltip)
    {
        if (tooltip == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 104);
        *tooltip = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetCaption(et* command, char** caption)
    {
        if (caption == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 32);
        *caption = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetName(et* command, char** name)
    {
        if (name == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 8);
        *name = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// Reports -1 only when the handle slot at offset 296 yields a non-null target via bqt and that
    /// object's InternalGetChecked is true; otherwise 0.
    /// </summary>
    internal static unsafe int GetChecked(et* command, short* @checked)
    {
        if (@checked == null)
            return -2147467261;
        gq* target = (gq*)((byte*)command + 296);
        *@checked = (short)(bqt(target) != null && cgl(target).InternalGetChecked() ? -1 : 0);
        return 0;
    }

    /// <summary>
    /// Returns the stored node pointer, or raises a COM error with the given code when it is null.
    /// </summary>
    internal static unsafe esriDADFSystem.IEnumNode* GetEnumNode(qg* pointer)
    {
        esriDADFSystem.IEnumNode* node = *(esriDADFSystem.IEnumNode**)pointer;
        if (node != null)
            return node;
        _com_issue_error(-2147467261);
        return null;
    }

    /// <summary>
    /// Reads the begin pointer and steps position GUIDs from it with no range check, so position
    /// must stay below GuidCount.
    /// </summary>
    internal static unsafe _GUID* GuidAt(std.ql* guids, uint position)
    {
        return *(_GUID**)guids + position;
    }

    /// <summary>
    /// Counts 16-byte GUIDs from the begin and end words: 48 bytes apart gives 3.
    /// </summary>
    internal static unsafe uint GuidCount(std.ql* guids)
    {
        int* bounds = (int*)guids;
        return (uint)((bounds[1] - bounds[0]) >> 4);
    }

    /// <summary>
    /// Adds by forwarding to cdj.
    /// </summary>
    internal static unsafe void AddGuid(std.ql* guids, _GUID* guid)
    {
        cdj(guids, guid);
    }

    /// <summary>
    /// Tears down by forwarding to cgq.
    /// </summary>
    internal static unsafe void DestroyGuids(std.ql* guids)
    {
        cgq(guids);
    }

    /// <summary>
    /// Zeroes three 32-bit words so the list starts empty and GuidCount returns 0.
    /// </summary>
    internal static unsafe std.ql* InitGuids(std.ql* guids)
    {
        int* bounds = (int*)guids;
        bounds[0] = 0;
        bounds[1] = 0;
        bounds[2] = 0;
        return guids;
    }

    /// <summary>
    /// Same as the qk InitRoot, for eh slots.
    /// </summary>
    [System.Diagnostics.DebuggerStepThrough]
    [SecuritySafeCritical]
    internal static unsafe eh* InitRoot(eh* root)
    {
        *(IntPtr*)root = GCHandle.ToIntPtr(GCHandle.Alloc(null));
        return root;
    }

    /// <summary>
    /// Like GetEnumNode: returns the stored XML node, or raises a COM error when it is null.
    /// </summary>
    internal static unsafe esriDADFSystem.IXMLNode* GetXmlNode(el* pointer)
    {
        esriDADFSystem.IXMLNode* node = *(esriDADFSystem.IXMLNode**)pointer;
        if (node != null)
            return node;
        _com_issue_error(-2147467261);
        return null;
    }

    /// <summary>
    /// Returns the stored stream pointer with no null check, so callers may get null.
    /// </summary>
    internal static unsafe IStream* GetStream(ek* pointer)
    {
        return *(IStream**)pointer;
    }

    /// <summary>
    /// Same lookup as GetTarget; ToDispatch below does exactly the same.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe ESRI.ArcGIS.Desktop.AddIns.AddInDispatch GetDispatch(es* root)
    {
        GCHandle handle = GCHandle.FromIntPtr(*(IntPtr*)root);
        return (ESRI.ArcGIS.Desktop.AddIns.AddInDispatch)handle.Target;
    }

    [SecuritySafeCritical]
    internal static unsafe ESRI.ArcGIS.Desktop.AddIns.AddInDispatch ToDispatch(es* root)
    {
        GCHandle handle = GCHandle.FromIntPtr(*(IntPtr*)root);
        return (ESRI.ArcGIS.Desktop.AddIns.AddInDispatch)handle.Target;
    }

    /// <summary>
    /// Same as the qk FreeRoot, for es slots.
    /// </summary>
    [System.Diagnostics.DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void FreeRoot(es* root)
    {
        GCHandle handle = GCHandle.FromIntPtr(*(IntPtr*)root);
        handle.Free();
        *(IntPtr*)root = IntPtr.Zero;
    }

    /// <summary>
    /// Allocates a null-target handle for an es slot; it must be paired with FreeRoot.
    /// </summary>
    [SecuritySafeCritical]
    [System.Diagnostics.DebuggerStepThrough]
    internal static unsafe es* InitRoot(es* root)
    {
        *(IntPtr*)root = GCHandle.ToIntPtr(GCHandle.Alloc(null));
        return root;
    }

    /// <summary>
    /// Same as the other InitRoot overloads, for ej slots.
    /// </summary>
    [System.Diagnostics.DebuggerStepThrough]
    [SecuritySafeCritical]
    internal static unsafe ej* InitRoot(ej* root)
    {
        *(IntPtr*)root = GCHandle.ToIntPtr(GCHandle.Alloc(null));
        return root;
    }

    /// <summary>
    /// Copies the string at offset 28, using the same inline-or-pointer choice as the other string
    /// getters.
    /// </summary>
    internal static unsafe int GetName(qm* definition, char** pName)
    {
        if (pName == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)definition + 28);
        *pName = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// Copies the string at offset 4.
    /// </summary>
    internal static unsafe int GetCaption(qm* definition, char** pCaption)
    {
        if (pCaption == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)definition + 4);
        *pCaption = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// The begin and end words at offsets 52 and 56 are divided by 24 to count 24-byte entries, so
    /// 72 bytes apart gives 3.
    /// </summary>
    internal static unsafe int GetItemCount(qm* definition, int* pNumItems)
    {
        if (pNumItems == null)
            return -2147467261;
        int* items = (int*)((byte*)definition + 52);
        *pNumItems = (items[1] - items[0]) / 24;
        return 0;
    }

    /// <summary>
    /// The qn getters use the same offsets as the qm ones: name 28, caption 4, items 52.
    /// </summary>
    internal static unsafe int GetName(qn* definition, char** pName)
    {
        if (pName == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)definition + 28);
        *pName = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetCaption(qn* definition, char** pCaption)
    {
        if (pCaption == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)definition + 4);
        *pCaption = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetItemCount(qn* definition, int* pNumItems)
    {
        if (pNumItems == null)
            return -2147467261;
        int* items = (int*)((byte*)definition + 52);
        *pNumItems = (items[1] - items[0]) / 24;
        return 0;
    }

    /// <summary>
    /// Enabled when the byte at offset 304 is non-zero.
    /// </summary>
    internal static unsafe bool IsEnabled(eu* command)
    {
        return *((byte*)command + 304) != 0;
    }

    /// <summary>
    /// The eu getters use the same string offsets as the et ones.
    /// </summary>
    internal static unsafe int GetTip(eu* command, char** tip)
    {
        if (tip == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 164);
        *tip = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetHeading(eu* command, char** heading)
    {
        if (heading == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 140);
        *heading = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetCategoryName(eu* command, char** categoryName)
    {
        if (categoryName == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 56);
        *categoryName = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// Like the et version, parses the text at offset 240 and yields 0 for non-numeric text.
    /// </summary>
    internal static unsafe int GetHelpId(eu* command, int* helpID)
    {
        if (helpID == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 240);
        *helpID = _wtol(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetMessage(eu* command, char** message)
    {
        if (message == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 80);
        *message = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetTooltip(eu* command, char** tooltip)
    {
        if (tooltip == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 104);
        *tooltip = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetCaption(eu* command, char** caption)
    {
        if (caption == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 32);
        *caption = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetName(eu* command, char** name)
    {
        if (name == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 8);
        *name = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// Same rule as the et GetChecked, but the slot at 296 is a gr slot read through bqw and chf.
    /// </summary>
    internal static unsafe int GetChecked(eu* command, short* @checked)
    {
        if (@checked == null)
            return -2147467261;
        gr* target = (gr*)((byte*)command + 296);
        *@checked = (short)(bqw(target) != null && chf(target).InternalGetChecked() ? -1 : 0);
        return 0;
    }

    /// <summary>
    /// Does nothing.
    /// </summary>
    internal static unsafe void Destroy(ev* command)
    {
    }

    /// <summary>
    /// Same byte at offset 304 as the eu check.
    /// </summary>
    internal static unsafe bool IsEnabled(ev* command)
    {
        return *((byte*)command + 304) != 0;
    }

    /// <summary>
    /// The ev getters again use the et offsets.
    /// </summary>
    internal static unsafe int GetTip(ev* command, char** tip)
    {
        if (tip == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 164);
        *tip = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetHeading(ev* command, char** heading)
    {
        if (heading == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 140);
        *heading = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    internal static unsafe int GetCategoryName(ev* command, char** categoryName)
    {
        if (categoryName == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 56);
        *categoryName = SysAllocString(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }

    /// <summary>
    /// Parses the string at offset 240 into the help id with _wtol.
    /// </summary>
    internal static unsafe int GetHelpId(ev* command, int* helpID)
    {
        if (helpID == null)
            return -2147467261;
        std.cd* text = (std.cd*)((byte*)command + 240);
        *helpID = _wtol(*(uint*)((byte*)text + 20) >= 8u ? *(char**)text : (char*)text);
        return 0;
    }
}
