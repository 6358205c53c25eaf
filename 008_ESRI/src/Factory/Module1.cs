/*
 * Bridges unmanaged records and managed add-in objects. COM-style getters copy wide-character text
 * stored at fixed offsets in a button record into freshly allocated BSTRs. GCHandle roots tie each
 * record to a managed Button, Tool or ComboBox. The rest supplies container plumbing over raw
 * memory: a small-buffer wide string with its length at offset 16 and capacity at offset 20, and
 * three-pointer vectors of 16-byte _GUID values and 24-byte GuidEntry records, with growth,
 * allocation and move helpers. A handle root must be created by InitRefImplRoot or InitButtonRoot
 * before its target is assigned or read, and it must be freed only once.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Security;
using ESRI.ArcGIS.Desktop.AddIns;

namespace Factory
{
    internal partial class Module1
    {
        /// <summary>
        /// Copies the string held at offset 80 of the record into a new BSTR written to *message.
        /// Under the COM out-parameter convention the caller then owns that BSTR. A null out
        /// pointer returns a negative failure code before anything is read; success returns 0.
        /// </summary>
        internal static unsafe int ButtonGetMessage(ev* e, char** message)
        {
            if (message == null)
                return -2147467261;
            std.cd* text = (std.cd*)((byte*)e + 80);
            // When the capacity word at offset 20 is below 8, the characters sit inline at the
            // start of the string object; otherwise the first word points to a separate buffer. An
            // empty string set up by InitEmptyString has capacity 7, so it is read inline.
            char* chars = *(uint*)((byte*)text + 20) < 8u ? (char*)text : *(char**)text;
            *message = SysAllocString(chars);
            return 0;
        }

        /// <summary>
        /// Works the same way as ButtonGetMessage, but reads the string at offset 104 and writes
        /// the BSTR to *tooltip.
        /// </summary>
        internal static unsafe int ButtonGetTooltip(ev* e, char** tooltip)
        {
            if (tooltip == null)
                return -2147467261;
            std.cd* text = (std.cd*)((byte*)e + 104);
            char* chars = *(uint*)((byte*)text + 20) < 8u ? (char*)text : *(char**)text;
            *tooltip = SysAllocString(chars);
            return 0;
        }

        /// <summary>
        /// Works the same way as ButtonGetMessage, but reads the string at offset 32 and writes the
        /// BSTR to *caption.
        /// </summary>
        internal static unsafe int ButtonGetCaption(ev* e, char** caption)
        {
            if (caption == null)
                return -2147467261;
            std.cd* text = (std.cd*)((byte*)e + 32);
            char* chars = *(uint*)((byte*)text + 20) < 8u ? (char*)text : *(char**)text;
            *caption = SysAllocString(chars);
            return 0;
        }

        /// <summary>
        /// Works the same way as ButtonGetMessage, but reads the string at offset 8 and writes the
        /// BSTR to *name.
        /// </summary>
        internal static unsafe int ButtonGetName(ev* e, char** name)
        {
            if (name == null)
                return -2147467261;
            std.cd* text = (std.cd*)((byte*)e + 8);
            char* chars = *(uint*)((byte*)text + 20) < 8u ? (char*)text : *(char**)text;
            *name = SysAllocString(chars);
            return 0;
        }

        /// <summary>
        /// Reports the checked state as a COM boolean: -1 for true and 0 for false. The managed
        /// Button is dereferenced only when bqz returns non-null for the handle slot at offset 296.
        /// Otherwise the result is 0 and no managed object is touched.
        /// </summary>
        internal static unsafe int ButtonGetChecked(ev* e, short* @checked)
        {
            if (@checked == null)
                return -2147467261;
            gs* button = (gs*)((byte*)e + 296);
            *@checked = (short)(bqz(button) != null && GetButton(button).InternalGetChecked() ? -1 : 0);
            return 0;
        }

        /// <summary>
        /// Sets t as the target of the GCHandle whose pointer is stored in the first word of e.
        /// That handle must already exist, created by InitRefImplRoot. Returns e so calls can be
        /// chained.
        /// </summary>
        [DebuggerStepThrough]
        [SecurityCritical]
        internal static unsafe ew* AssignRefImpl(ew* e, RefImplType t)
        {
            GCHandle handle = (GCHandle)new IntPtr(*(void**)e);
            handle.Target = t;
            return e;
        }

        [SecurityCritical]
        [DebuggerStepThrough]
        internal static unsafe void FreeRefImplRoot(ew* e)
        {
            GCHandle handle = (GCHandle)new IntPtr(*(void**)e);
            handle.Free();
            *(void**)e = null;
        }

        [DebuggerStepThrough]
        [SecuritySafeCritical]
        internal static unsafe ew* InitRefImplRoot(ew* e)
        {
            IntPtr handle = (IntPtr)GCHandle.Alloc(null);
            *(void**)e = handle.ToPointer();
            return e;
        }

        /// <summary>
        /// Measures the null-terminated needle by walking to its '\0'. It then searches the
        /// string's characters, using the length at offset 16, starting at _Off via FindInBuffer.
        /// Returns the match index, or uint.MaxValue when there is no match.
        /// </summary>
        internal static unsafe uint FindString(std.cd* e, char* _Ptr, uint _Off)
        {
            char* end = _Ptr;
            while (*end != '\0')
                end++;
            uint length = (uint)(end - _Ptr);
            char* chars = *(uint*)((byte*)e + 20) < 8u ? (char*)e : *(char**)e;
            return FindInBuffer(chars, *(uint*)((byte*)e + 16), _Off, _Ptr, length);
        }

        /// <summary>
        /// Appends by passing the right-hand string's character pointer and its length from offset
        /// 16 to cfv, and returns whatever cfv returns.
        /// </summary>
        internal static unsafe std.cd* AppendString(std.cd* e, std.cd* _Right)
        {
            char* chars = *(uint*)((byte*)_Right + 20) < 8u ? (char*)_Right : *(char**)_Right;
            return cfv(e, chars, *(uint*)((byte*)_Right + 16));
        }

        /// <summary>
        /// Self-assignment is skipped, so brg is never asked to copy from the buffer it is
        /// rewriting. Returns e in both cases.
        /// </summary>
        internal static unsafe std.cd* AssignString(std.cd* e, std.cd* _Right)
        {
            if (e != _Right)
            {
                char* chars = *(uint*)((byte*)_Right + 20) < 8u ? (char*)_Right : *(char**)_Right;
                brg(e, chars, *(uint*)((byte*)_Right + 16));
            }
            return e;
        }

        /// <summary>
        /// Starts the interface pointer slot as null, so it holds no stale value.
        /// </summary>
        internal static unsafe gt* InitComPtr(gt* e)
        {
            *(void**)e = null;
            return e;
        }

        internal static unsafe void DestroyAllocator(std.gk* e)
        {
        }

        internal static unsafe void DestroyStringValue(std.go* e)
        {
        }

        /// <summary>
        /// Reads the managed ComboBox back through the GCHandle whose pointer sits in the first
        /// word of the slot. The cast fails if the handle's target is some other type.
        /// </summary>
        [SecuritySafeCritical]
        internal static unsafe ComboBox GetComboBox(gq* e)
        {
            GCHandle handle = (GCHandle)new IntPtr(*(void**)e);
            return (ComboBox)handle.Target;
        }

        [return: MarshalAs(UnmanagedType.U1)]
        internal static unsafe bool HasComboBox(et* e)
        {
            return bqt((gq*)((byte*)e + 296)) != null;
        }

        internal static unsafe std.qo* GetAllocator(std.ql* e)
        {
            return (std.qo*)e;
        }

        internal static unsafe void DestroyRange(std.ql* e, _GUID* _First, _GUID* _Last)
        {
        }

        /// <summary>
        /// Entries are 24 bytes each, counted from the base pointer in the first word; for example
        /// _Pos 2 gives base + 48. No range check is made, so _Pos must stay below EntryCount.
        /// </summary>
        internal static unsafe qm.GuidEntry* EntryAt(std.qp* e, uint _Pos)
        {
            return (qm.GuidEntry*)(*(byte**)e + _Pos * 24u);
        }

        /// <summary>
        /// Count = (last pointer at offset 4 − first pointer at offset 0) / 24; a 72-byte span
        /// gives 3. After InitVectorStorage both fields are zero, so the count is 0.
        /// </summary>
        internal static unsafe uint EntryCount(std.qp* e)
        {
            return (uint)((*(int*)((byte*)e + 4) - *(int*)e) / 24);
        }

        /// <summary>
        /// Appending is handed off to cgw, which receives the vector and the entry.
        /// </summary>
        internal static unsafe void AddEntry(std.qp* e, qm.GuidEntry* _Val)
        {
            cgw(e, _Val);
        }

        /// <summary>
        /// Clearing is handed off to chw.
        /// </summary>
        internal static unsafe void ClearEntries(std.qp* e)
        {
            chw(e);
        }

        /// <summary>
        /// Uses the same 24-byte layout as the qm overload, here for qn entries.
        /// </summary>
        internal static unsafe qn.GuidEntry* EntryAt(std.qq* e, uint _Pos)
        {
            return (qn.GuidEntry*)(*(byte**)e + _Pos * 24u);
        }

        /// <summary>
        /// Same arithmetic as the qm count: the byte span from offset 0 to offset 4, divided by 24.
        /// </summary>
        internal static unsafe uint EntryCount(std.qq* e)
        {
            return (uint)((*(int*)((byte*)e + 4) - *(int*)e) / 24);
        }

        internal static unsafe void AddEntry(std.qq* e, qn.GuidEntry* _Val)
        {
            chc(e, _Val);
        }

        internal static unsafe void ClearEntries(std.qq* e)
        {
            chz(e);
        }

        /// <summary>
        /// Reads the managed Tool through the GCHandle stored in the slot's first word.
        /// </summary>
        [SecuritySafeCritical]
        internal static unsafe Tool GetTool(gr* e)
        {
            GCHandle handle = (GCHandle)new IntPtr(*(void**)e);
            return (Tool)handle.Target;
        }

        /// <summary>
        /// Returns true only when bqw gives a non-null result for the tool slot at offset 296.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        internal static unsafe bool HasTool(eu* e)
        {
            return bqw((gr*)((byte*)e + 296)) != null;
        }

        /// <summary>
        /// Reads the managed Button through the slot's GCHandle. ButtonGetChecked calls it only
        /// after bqz has returned non-null.
        /// </summary>
        [SecuritySafeCritical]
        internal static unsafe Button GetButton(gs* e)
        {
            GCHandle handle = (GCHandle)new IntPtr(*(void**)e);
            return (Button)handle.Target;
        }

        /// <summary>
        /// Performs the same handle setup as InitRefImplRoot for a button slot, leaving a strong
        /// handle with no target that GetButton later reads through.
        /// </summary>
        [SecuritySafeCritical]
        [DebuggerStepThrough]
        internal static unsafe gs* InitButtonRoot(gs* e)
        {
            IntPtr handle = (IntPtr)GCHandle.Alloc(null);
            *(void**)e = handle.ToPointer();
            return e;
        }

        /// <summary>
        /// Uses the same bqz test on offset 296 that ButtonGetChecked applies before touching the
        /// Button.
        /// </summary>
        [return: MarshalAs(UnmanagedType.U1)]
        internal static unsafe bool HasButton(ev* e)
        {
            return bqz((gs*)((byte*)e + 296)) != null;
        }

        /// <summary>
        /// Resets the string to an empty inline state: length 0 at offset 16, capacity 7 at offset
        /// 20 (below 8, so reads use the inline buffer), and a terminator in the first character.
        /// </summary>
        internal static unsafe void InitEmptyString(std.cd* e)
        {
            *(uint*)((byte*)e + 16) = 0u;
            *(uint*)((byte*)e + 20) = 7u;
            *(char*)e = '\0';
        }

        internal static unsafe std.gu* GetAllocator(std.cd* e, std.gu* h)
        {
            return h;
        }

        /// <summary>
        /// Copies the source's characters and length into e through brg. Unlike AssignString it has
        /// no identity check, so callers must pass a distinct source.
        /// </summary>
        internal static unsafe void CopyString(std.cd* e, std.cd* _Right, std.cn tag)
        {
            char* chars = *(uint*)((byte*)_Right + 20) < 8u ? (char*)_Right : *(char**)_Right;
            brg(e, chars, *(uint*)((byte*)_Right + 16));
        }

        internal static unsafe void DestroyBuffer(std.go._Bxty* e)
        {
        }

        internal static unsafe std.qo* GetAllocator(std.qr* e)
        {
            return (std.qo*)e;
        }

        internal static unsafe void DestroyElements(std.ql* e, _GUID* _First, _GUID* _Last)
        {
        }

        internal static unsafe std.qs* GetAllocator(std.qp* e)
        {
            return (std.qs*)e;
        }

        internal static unsafe void DestroyRange(std.qp* e, qm.GuidEntry* _First, qm.GuidEntry* _Last)
        {
        }

        internal static unsafe std.qt* GetAllocator(std.qq* e)
        {
            return (std.qt*)e;
        }

        internal static unsafe void DestroyRange(std.qq* e, qn.GuidEntry* _First, qn.GuidEntry* _Last)
        {
        }

        internal static unsafe std.qs* GetAllocator(std.qu* e)
        {
            return (std.qs*)e;
        }

        internal static unsafe void DestroyElements(std.qp* e, qm.GuidEntry* _First, qm.GuidEntry* _Last)
        {
        }

        internal static unsafe std.qt* GetAllocator(std.qv* e)
        {
            return (std.qt*)e;
        }

        internal static unsafe void DestroyElements(std.qq* e, qn.GuidEntry* _First, qn.GuidEntry* _Last)
        {
        }

        /// <summary>
        /// Calls cij when _Off is greater than the length at offset 16. An offset equal to the
        /// length passes, because it names the position just past the last character.
        /// </summary>
        internal static unsafe void CheckOffset(std.go* e, uint _Off)
        {
            if (*(uint*)((byte*)e + 16) < _Off)
                cij();
        }

        /// <summary>
        /// Returns its argument unchanged. The Forward, Move and Unfancy overloads below are all
        /// identity functions on raw pointers.
        /// </summary>
        internal static unsafe _GUID* Forward(_GUID* _Arg)
        {
            return _Arg;
        }

        internal static unsafe _GUID* Unfancy(_GUID* _Ptr)
        {
            return _Ptr;
        }

        /// <summary>
        /// Zeroes the first, last and end-of-storage fields, so the vector starts empty with no
        /// buffer; Capacity and EntryCount then both report 0.
        /// </summary>
        internal static unsafe std.qr* InitVectorStorage(std.qr* e, std._Zero_then_variadic_args_t tag)
        {
            *(int*)e = 0;
            *(int*)((byte*)e + 4) = 0;
            *(int*)((byte*)e + 8) = 0;
            return e;
        }

        /// <summary>
        /// Searches for the first full copy of the needle at or after _Start_at. It returns the
        /// index of that copy, _Start_at for an empty needle, or uint.MaxValue when there is no
        /// match. For example, haystack "abcabc" (size 6) with needle "ca" (size 2) from 0 returns
        /// 2.
        /// </summary>
        internal static unsafe uint FindInBuffer(char* _Haystack, uint _Hay_size, uint _Start_at, char* _Needle, uint _Needle_size)
        {
            // Rejects a needle longer than the haystack, and a start past the last index where a
            // full match could begin. The subtraction runs only after the first test passes, so it
            // cannot wrap. For example size 3, needle 0 and start 4 gives 4 > 3, so uint.MaxValue.
            if (_Needle_size > _Hay_size || _Start_at > _Hay_size - _Needle_size)
                return uint.MaxValue;
            if (_Needle_size == 0u)
                return _Start_at;
            // end is one past the last possible match start. With a haystack of 6 and a needle of
            // 2 the candidates are indices 0 to 4, so end = haystack + 5.
            char* end = _Haystack + (_Hay_size - _Needle_size) + 1;
            char* current = _Haystack + _Start_at;
            while (true)
            {
                // FindChar jumps to the next occurrence of the needle's first character, and
                // CompareChars then checks the whole needle. On a mismatch the scan resumes one
                // character later, so overlapping matches are not missed.
                char* match = FindChar(current, (uint)(end - current), _Needle);
                if (match == null)
                    return uint.MaxValue;
                if (CompareChars(match, _Needle, _Needle_size) == 0)
                    return (uint)(match - _Haystack);
                current = match + 1;
            }
        }

        internal static unsafe std.cd* Forward(std.cd* _Val)
        {
            return _Val;
        }

        internal static unsafe qm.GuidEntry* Forward(qm.GuidEntry* _Arg)
        {
            return _Arg;
        }

        internal static unsafe qm.GuidEntry* Move(qm.GuidEntry* _Arg)
        {
            return _Arg;
        }

        internal static unsafe qm.GuidEntry* Unfancy(qm.GuidEntry* _Ptr)
        {
            return _Ptr;
        }

        internal static unsafe qn.GuidEntry* Forward(qn.GuidEntry* _Arg)
        {
            return _Arg;
        }

        internal static unsafe qn.GuidEntry* Move(qn.GuidEntry* _Arg)
        {
            return _Arg;
        }

        internal static unsafe qn.GuidEntry* Unfancy(qn.GuidEntry* _Ptr)
        {
            return _Ptr;
        }

        internal static unsafe void DestroyPointer(char** _Obj)
        {
        }

        internal static unsafe void SwapAllocators(std.gu* _Left, std.gu* _Right)
        {
        }

        internal static unsafe void DestroyRange(_GUID* _First, _GUID* _Last, std.qo* _Al)
        {
        }

        internal static unsafe void DestroyRange(qm.GuidEntry* _First, qm.GuidEntry* _Last, std.qs* _Al)
        {
        }

        internal static unsafe void DestroyRange(qn.GuidEntry* _First, qn.GuidEntry* _Last, std.qt* _Al)
        {
        }

        /// <summary>
        /// Reinterprets the start of the record as its interface pointer slot.
        /// </summary>
        internal static unsafe IMultiItem** GetMultiItem(rf* e)
        {
            return (IMultiItem**)e;
        }

        /// <summary>
        /// Reinterprets the start of the record as its dockable window interface pointer slot.
        /// </summary>
        internal static unsafe IDockableWindowDef** GetDockableWindowDef(rg* e)
        {
            return (IDockableWindowDef**)e;
        }

        /// <summary>
        /// Empties the three pointer fields, as the other InitVectorStorage overloads do.
        /// </summary>
        internal static unsafe std.rh* InitVectorStorage(std.rh* e)
        {
            *(int*)e = 0;
            *(int*)((byte*)e + 4) = 0;
            *(int*)((byte*)e + 8) = 0;
            return e;
        }

        /// <summary>
        /// Capacity counts 16-byte elements: (end of storage − first) &gt;&gt; 4. The proposal is
        /// 1.5 times the current capacity, raised to _Newsize when that is larger. For example
        /// capacity 10 proposes 15, so _Newsize 12 gets 15 and _Newsize 20 gets 20.
        /// </summary>
        internal static unsafe uint CalculateGrowth(std.ql* e, uint _Newsize)
        {
            uint capacity = (uint)(*(int*)((byte*)e + 8) - *(int*)e >> 4);
            uint half = capacity >> 1;
            // Testing capacity > limit − half never computes a sum beyond the limit. For example
            // capacity 200000000 plus its half would pass 268435455, so the exact request is
            // returned instead.
            if (capacity > 268435455u - half)
                return _Newsize;
            uint grown = half + capacity;
            return grown >= _Newsize ? grown : _Newsize;
        }

        internal static unsafe void MoveElements(std.ql* e, _GUID* _First, _GUID* _Last, _GUID* _Dest)
        {
            // memmove tolerates overlapping source and destination. The length passed is the byte
            // span between the two pointers.
            memmove(_Dest, _First, (uint)((byte*)_Last - (byte*)_First));
        }

        internal static unsafe _GUID* MoveElementsTo(std.ql* e, _GUID* _First, _GUID* _Last, _GUID* _Dest)
        {
            int bytes = (int)((byte*)_Last - (byte*)_First);
            memmove(_Dest, _First, (uint)bytes);
            // Returns the destination advanced by the whole number of GUIDs moved: three GUIDs are
            // 48 bytes, so the result is dest + 48.
            return (_GUID*)((byte*)_Dest + (bytes >> 4) * 16);
        }

        internal static unsafe uint MaxSize(std.ql* e)
        {
            return 268435455u;
        }

        internal static unsafe _GUID* Allocate(std.qo* e, uint _Count)
        {
            if (_Count > 268435455u)
                boe();
            uint bytes = _Count * 16u;
            void* memory;
            if (bytes >= 4096u)
                memory = bvt(bytes);
            else if (bytes != 0u)
                memory = @new(bytes);
            else
                memory = null;
            return (_GUID*)memory;
        }

        internal static unsafe std.qo* SelectAllocator(std.qo* e)
        {
            return e;
        }

        /// <summary>
        /// Uses the same 1.5× growth as the GUID version, but for 24-byte entries, where the limit
        /// 178956970 × 24 = 4294967280.
        /// </summary>
        internal static unsafe uint CalculateGrowth(std.qp* e, uint _Newsize)
        {
            uint capacity = (uint)((*(int*)((byte*)e + 8) - *(int*)e) / 24);
            uint half = capacity >> 1;
            if (capacity > 178956970u - half)
                return _Newsize;
            uint grown = half + capacity;
            return grown >= _Newsize ? grown : _Newsize;
        }

        internal static unsafe void MoveElements(std.qp* e, qm.GuidEntry* _First, qm.GuidEntry* _Last, qm.GuidEntry* _Dest)
        {
            // Entry moves are handed to coy, with the vector itself passed as the allocator
            // argument.
            coy(_First, _Last, _Dest, (std.qs*)e);
        }

        internal static unsafe qm.GuidEntry* MoveElementsTo(std.qp* e, qm.GuidEntry* _First, qm.GuidEntry* _Last, qm.GuidEntry* _Dest)
        {
            return coy(_First, _Last, _Dest, (std.qs*)e);
        }

        internal static unsafe uint MaxSize(std.qp* e)
        {
            return 178956970u;
        }

        /// <summary>
        /// Applies the same size check and allocator choice as the GUID Allocate, with 24 bytes per
        /// entry; for example 200 entries are 4800 bytes and take the bvt path.
        /// </summary>
        internal static unsafe qm.GuidEntry* Allocate(std.qs* e, uint _Count)
        {
            if (_Count > 178956970u)
                boe();
            uint bytes = _Count * 24u;
            void* memory;
            if (bytes >= 4096u)
                memory = bvt(bytes);
            else if (bytes != 0u)
                memory = @new(bytes);
            else
                memory = null;
            return (qm.GuidEntry*)memory;
        }

        internal static unsafe uint CalculateGrowth(std.qq* e, uint _Newsize)
        {
            uint capacity = (uint)((*(int*)((byte*)e + 8) - *(int*)e) / 24);
            uint half = capacity >> 1;
            if (capacity > 178956970u - half)
                return _Newsize;
            uint grown = half + capacity;
            return grown >= _Newsize ? grown : _Newsize;
        }

        internal static unsafe void MoveElements(std.qq* e, qn.GuidEntry* _First, qn.GuidEntry* _Last, qn.GuidEntry* _Dest)
        {
            // qn entry moves are handed to cpb, with the vector itself passed as the allocator
            // argument.
            cpb(_First, _Last, _Dest, (std.qt*)e);
        }

        internal static unsafe qn.GuidEntry* MoveElementsTo(std.qq* e, qn.GuidEntry* _First, qn.GuidEntry* _Last, qn.GuidEntry* _Dest)
        {
            return cpb(_First, _Last, _Dest, (std.qt*)e);
        }

        internal static unsafe uint MaxSize(std.qq* e)
        {
            return 178956970u;
        }

        internal static unsafe qn.GuidEntry* Allocate(std.qt* e, uint _Count)
        {
            if (_Count > 178956970u)
                boe();
            uint bytes = _Count * 24u;
            void* memory;
            if (bytes >= 4096u)
                memory = bvt(bytes);
            else if (bytes != 0u)
                memory = @new(bytes);
            else
                memory = null;
            return (qn.GuidEntry*)memory;
        }

        internal static unsafe std.gu* SelectAllocator(std.gu* e)
        {
            return e;
        }

        /// <summary>
        /// Scans at most _Count characters for the value *_Ch and returns the first match. A count
        /// of 0 returns null at once.
        /// </summary>
        internal static unsafe char* FindChar(char* _First, uint _Count, char* _Ch)
        {
            for (uint remaining = _Count; remaining > 0u; remaining--, _First++)
            {
                if (*_First == *_Ch)
                    return _First;
            }
            return null;
        }

        /// <summary>
        /// Compares the characters as unsigned UTF-16 units, and the first difference decides the
        /// sign: "ab" against "ac" gives -1. Equal runs give 0.
        /// </summary>
        internal static unsafe int CompareChars(char* _First1, char* _First2, uint _Count)
        {
            for (; _Count > 0u; _Count--, _First1++, _First2++)
            {
                if (*_First1 != *_First2)
                    return *_First1 < *_First2 ? -1 : 1;
            }
            return 0;
        }

        /// <summary>
        /// Hands the object to the teardown routine for its wrapper type; the other DestroyObject
        /// overloads follow the same pattern.
        /// </summary>
        internal static unsafe void DestroyObject(ATL.qz* e)
        {
            cao((CCWToolPalette*)e);
        }

        internal static unsafe void DestroyObject(ATL.rb* e)
        {
            cmk((CCWMenu*)e);
        }

        internal static unsafe void DestroyObject(ATL.rd* e)
        {
            cml((CCWToolbar*)e);
        }

        internal static unsafe void FinalRelease(ATL.ra* e)
        {
        }

        /// <summary>
        /// Sets up the critical section embedded at offset 332 through bkx. A failure HRESULT is
        /// returned as it is; any success, including a positive code, becomes 0.
        /// </summary>
        internal static unsafe int InitialConstruct(ATL.ra* e)
        {
            ATL.CComSafeDeleteCriticalSection* section = (ATL.CComSafeDeleteCriticalSection*)((byte*)e + 332);
            int hr = bkx((ATL.CComCriticalSection*)section);
            // The byte just after the section, at offset 24, is set only on success, so a failed
            // setup leaves it unset.
            if (hr >= 0)
                *((byte*)section + 24) = 1;
            return hr < 0 ? hr : 0;
        }

        internal static unsafe void FinalRelease(ATL.rc* e)
        {
        }

        internal static unsafe int InitialConstruct(ATL.rc* e)
        {
            ATL.CComSafeDeleteCriticalSection* section = (ATL.CComSafeDeleteCriticalSection*)((byte*)e + 92);
            int hr = bkx((ATL.CComCriticalSection*)section);
            if (hr >= 0)
                *((byte*)section + 24) = 1;
            return hr < 0 ? hr : 0;
        }

        internal static unsafe void FinalRelease(ATL.re* e)
        {
        }

        internal static unsafe int InitialConstruct(ATL.re* e)
        {
            ATL.CComSafeDeleteCriticalSection* section = (ATL.CComSafeDeleteCriticalSection*)((byte*)e + 84);
            int hr = bkx((ATL.CComCriticalSection*)section);
            if (hr >= 0)
                *((byte*)section + 24) = 1;
            return hr < 0 ? hr : 0;
        }

        internal static unsafe void FinalRelease(ATL.ri* e)
        {
        }

        internal static unsafe std.qo* GetAllocatorOf(std.ql* e)
        {
            return (std.qo*)e;
        }

        internal static unsafe void MoveElements(std.ql* e, _GUID* _First, _GUID* _Last, _GUID* _Dest, std.ci tag)
        {
            memmove(_Dest, _First, (uint)((byte*)_Last - (byte*)_First));
        }

        /// <summary>
        /// Counts 16-byte elements between the start of storage and its end, using the same shift
        /// as CalculateGrowth.
        /// </summary>
        internal static unsafe uint Capacity(std.ql* e)
        {
            return (uint)(*(int*)((byte*)e + 8) - *(int*)e >> 4);
        }

        internal static unsafe uint MaxSize(std.qo* allocator)
        {
            return 268435455u;
        }

        internal static unsafe std.qs* GetAllocatorOf(std.qp* e)
        {
            return (std.qs*)e;
        }

        internal static unsafe void MoveElements(std.qp* e, qm.GuidEntry* _First, qm.GuidEntry* _Last, qm.GuidEntry* _Dest, std.ci tag)
        {
            coy(_First, _Last, _Dest, (std.qs*)e);
        }

        internal static unsafe uint Capacity(std.qp* e)
        {
            return (uint)((*(int*)((byte*)e + 8) - *(int*)e) / 24);
        }

        internal static unsafe uint MaxSize(std.qs* allocator)
        {
            return 178956970u;
        }

        internal static unsafe std.qt* GetAllocatorOf(std.qq* e)
        {
            return (std.qt*)e;
        }

        internal static unsafe void MoveElements(std.qq* e, qn.GuidEntry* _First, qn.GuidEntry* _Last, qn.GuidEntry* _Dest, std.ci tag)
        {
            cpb(_First, _Last, _Dest, (std.qt*)e);
        }

        internal static unsafe uint Capacity(std.qq* e)
        {
            return (uint)((*(int*)((byte*)e + 8) - *(int*)e) / 24);
        }

        internal static unsafe uint MaxSize(std.qt* allocator)
        {
            return 178956970u;
        }

        internal static unsafe std.go._Bxty* GetBuffer(std.go._Bxty* e)
        {
            return e;
        }

        /// <summary>
        /// Starts the reference count at zero.
        /// </summary>
        internal static unsafe ATL.ri* InitRefCount(ATL.ri* e)
        {
            *(int*)e = 0;
            return e;
        }

        /// <summary>
        /// Returns 0 immediately, since this type has no embedded section to set up.
        /// </summary>
        internal static unsafe int InitialConstruct(ATL.ri* e)
        {
            return 0;
        }

        internal static unsafe std.qo* GetAllocatorOf(std.qr* e)
        {
            return (std.qo*)e;
        }

        internal static unsafe std.qs* GetAllocatorOf(std.qu* e)
        {
            return (std.qs*)e;
        }

        internal static unsafe std.qt* GetAllocatorOf(std.qv* e)
        {
            return (std.qt*)e;
        }

        /// <summary>
        /// Same setup for the section at offset 4. Unlike InitialConstruct it returns bkx's HRESULT
        /// unchanged, so positive success codes reach the caller.
        /// </summary>
        internal static unsafe int InitCriticalSection(ATL.ei* e)
        {
            ATL.CComSafeDeleteCriticalSection* section = (ATL.CComSafeDeleteCriticalSection*)((byte*)e + 4);
            int hr = bkx((ATL.CComCriticalSection*)section);
            if (hr >= 0)
                *((byte*)section + 24) = 1;
            return hr;
        }

        internal static unsafe std.qp* InitVectorStorage(std.qp* e)
        {
            *(int*)e = 0;
            *(int*)((byte*)e + 4) = 0;
            *(int*)((byte*)e + 8) = 0;
            return e;
        }

        internal static unsafe std.qq* InitVectorStorage(std.qq* e)
        {
            *(int*)e = 0;
            *(int*)((byte*)e + 4) = 0;
            *(int*)((byte*)e + 8) = 0;
            return e;
        }

        internal static unsafe std.gu* Forward(std.gu* _Arg)
        {
            return _Arg;
        }

        /// <summary>
        /// Moves the bytes with memmove and returns the destination advanced by bytes / 16 GUIDs,
        /// as the GUID MoveElementsTo does.
        /// </summary>
        internal static unsafe _GUID* UninitializedMove(_GUID* _First, _GUID* _Last, _GUID* _Dest, std.qo* _Al)
        {
            int bytes = (int)((byte*)_Last - (byte*)_First);
            memmove(_Dest, _First, (uint)bytes);
            return (_GUID*)((byte*)_Dest + (bytes >> 4) * 16);
        }

        internal static unsafe _GUID* Unwrap(_GUID** _It)
        {
            return *_It;
        }

        /// <summary>
        /// Applies the same limit as Allocate, so 268435455 GUIDs yield 4294967280 bytes without
        /// overflow.
        /// </summary>
        internal static uint GetGuidArraySize(uint _Count)
        {
            if (_Count > 268435455u)
                boe();
            return _Count * 16u;
        }

        internal static unsafe qm.GuidEntry* Unwrap(qm.GuidEntry** _It)
        {
            return *_It;
        }

        /// <summary>
        /// The 24-byte counterpart of the size helper: 178956970 entries yield 4294967280 bytes.
        /// </summary>
        internal static uint GetEntryArraySize(uint _Count)
        {
            if (_Count > 178956970u)
                boe();
            return _Count * 24u;
        }

        internal static unsafe qn.GuidEntry* Unwrap(qn.GuidEntry** _It)
        {
            return *_It;
        }

        internal static unsafe std.qu* InitVectorStorage(std.qu* e, std._Zero_then_variadic_args_t tag)
        {
            *(int*)e = 0;
            *(int*)((byte*)e + 4) = 0;
            *(int*)((byte*)e + 8) = 0;
            return e;
        }

        internal static unsafe std.qv* InitVectorStorage(std.qv* e, std._Zero_then_variadic_args_t tag)
        {
            *(int*)e = 0;
            *(int*)((byte*)e + 4) = 0;
            *(int*)((byte*)e + 8) = 0;
            return e;
        }

        /// <summary>
        /// Copies the last pointer into the first, so the guarded range becomes empty, and returns
        /// the end of the entries built so far.
        /// </summary>
        internal static unsafe qn.GuidEntry* ReleaseBackout(std.rj* e)
        {
            qn.GuidEntry* last = *(qn.GuidEntry**)((byte*)e + 4);
            *(qn.GuidEntry**)e = last;
            return last;
        }

        internal static unsafe void DestroyBackout(std.rj* e)
        {
        }

        /// <summary>
        /// Starts with first and last both at _Dest, so nothing is yet guarded; the allocator is
        /// kept at offset 8.
        /// </summary>
        internal static unsafe std.rj* InitBackout(std.rj* e, qn.GuidEntry* _Dest, std.qt* _Al_)
        {
            *(qn.GuidEntry**)e = _Dest;
            *(qn.GuidEntry**)((byte*)e + 4) = _Dest;
            *(std.qt**)((byte*)e + 8) = _Al_;
            return e;
        }

        /// <summary>
        /// Does the same as the qn overload: first takes the value of last, and last is returned.
        /// </summary>
        internal static unsafe qm.GuidEntry* ReleaseBackout(std.rk* e)
        {
            qm.GuidEntry* last = *(qm.GuidEntry**)((byte*)e + 4);
            *(qm.GuidEntry**)e = last;
            return last;
        }

        internal static unsafe void DestroyBackout(std.rk* e)
        {
        }

        internal static unsafe std.rk* InitBackout(std.rk* e, qm.GuidEntry* _Dest, std.qs* _Al_)
        {
            *(qm.GuidEntry**)e = _Dest;
            *(qm.GuidEntry**)((byte*)e + 4) = _Dest;
            *(std.qs**)((byte*)e + 8) = _Al_;
            return e;
        }

        internal static unsafe std.rx* InitVectorStorage(std.rx* e)
        {
            *(int*)e = 0;
            *(int*)((byte*)e + 4) = 0;
            *(int*)((byte*)e + 8) = 0;
            return e;
        }

        internal static unsafe std.qs* SelectAllocator(std.qs* e)
        {
            return e;
        }

        internal static unsafe std.ry* InitVectorStorage(std.ry* e)
        {
            *(int*)e = 0;
            *(int*)((byte*)e + 4) = 0;
            *(int*)((byte*)e + 8) = 0;
            return e;
        }

        internal static unsafe std.qt* SelectAllocator(std.qt* e)
        {
            return e;
        }

        /// <summary>
        /// Hands the object to the teardown routine for its extension wrapper.
        /// </summary>
        internal static unsafe void DestroyObject(ATL.rl* e)
        {
            caf((CCWExtension*)e);
        }

        internal static unsafe void DestroyObject(ATL.rn* e)
        {
            dnn((CCWTool*)e);
        }

        internal static unsafe void DestroyObject(ATL.rp* e)
        {
            ddi((CCWButton*)e);
        }

        internal static unsafe void DestroyObject(ATL.rr* e)
        {
            cbg((CCWMultiItem*)e);
        }

        internal static unsafe void DestroyObject(ATL.rt* e)
        {
            bzs((CCWDockableWindow*)e);
        }

        internal static unsafe void DestroyObject(ATL.rv* e)
        {
            dfd((CCWComboBox*)e);
        }

        internal static unsafe void FinalRelease(ATL.rm* e)
        {
        }

        /// <summary>
        /// Same pattern as the other InitialConstruct overloads, with the section at offset 28.
        /// </summary>
        internal static unsafe int InitialConstruct(ATL.rm* e)
        {
            ATL.CComSafeDeleteCriticalSection* section = (ATL.CComSafeDeleteCriticalSection*)((byte*)e + 28);
            int hr = bkx((ATL.CComCriticalSection*)section);
            if (hr >= 0)
                *((byte*)section + 24) = 1;
            return hr < 0 ? hr : 0;
        }

        internal static unsafe int InitialConstruct(ATL.ro* e)
        {
            ATL.CComSafeDeleteCriticalSection* section = (ATL.CComSafeDeleteCriticalSection*)((byte*)e + 332);
            int hr = bkx((ATL.CComCriticalSection*)section);
            if (hr >= 0)
                *((byte*)section + 24) = 1;
            return hr < 0 ? hr : 0;
        }

        /// <summary>
        /// Same pattern as the other InitialConstruct overloads, with the section at offset 328.
        /// </summary>
        internal static unsafe int InitialConstruct(ATL.rq* e)
        {
            ATL.CComSafeDeleteCriticalSection* section = (ATL.CComSafeDeleteCriticalSection*)((byte*)e + 328);
            int hr = bkx((ATL.CComCriticalSection*)section);
            if (hr >= 0)
                *((byte*)section + 24) = 1;
            return hr < 0 ? hr : 0;
        }

        internal static unsafe void FinalRelease(ATL.rs* e)
        {
        }

        internal static unsafe int InitialConstruct(ATL.rs* e)
        {
            ATL.CComSafeDeleteCriticalSection* section = (ATL.CComSafeDeleteCriticalSection*)((byte*)e + 32);
            int hr = bkx((ATL.CComCriticalSection*)section);
            if (hr >= 0)
                *((byte*)section + 24) = 1;
            return hr < 0 ? hr : 0;
        }

        internal static unsafe void FinalRelease(ATL.ru* e)
        {
        }

        internal static unsafe int InitialConstruct(ATL.ru* e)
        {
            ATL.CComSafeDeleteCriticalSection* section = (ATL.CComSafeDeleteCriticalSection*)((byte*)e + 28);
            int hr = bkx((ATL.CComCriticalSection*)section);
            if (hr >= 0)
                *((byte*)section + 24) = 1;
            return hr < 0 ? hr : 0;
        }

        internal static unsafe void FinalRelease(ATL.rw* e)
        {
        }

        /// <summary>
        /// Same pattern as the other InitialConstruct overloads, with the section at offset 332; a
        /// failure HRESULT is returned as it is.
        /// </summary>
        internal static unsafe int InitialConstruct(ATL.rw* e)
        {
            ATL.CComSafeDeleteCriticalSection* section = (ATL.CComSafeDeleteCriticalSection*)((byte*)e + 332);
            int hr = bkx((ATL.CComCriticalSection*)section);
            if (hr >= 0)
                *((byte*)section + 24) = 1;
            return hr < 0 ? hr : 0;
        }
    }
}
