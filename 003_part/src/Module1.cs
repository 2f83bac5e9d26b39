internal partial class Module1
{
    /// <summary>
    /// Placement form of allocation: size is ignored and the caller's buffer _Where is handed back
    /// unchanged, so no memory is allocated here.
    /// </summary>
    internal static unsafe void* @new(uint size, void* _Where)
    {
        return _Where;
    }

    /// <summary>
    /// Matching release for the placement form above; it does nothing because that form never
    /// allocates.
    /// </summary>
    internal static unsafe void delete(void* p, void* s)
    {
    }

    /// <summary>
    /// Forwards to the ANSI DeleteFileA, so lpFileName is read as a byte string in the system code
    /// page.
    /// </summary>
    internal static unsafe int DeleteFile(sbyte* lpFileName)
    {
        return DeleteFileA(lpFileName);
    }

    internal static unsafe int SendMessage(HWND__* hWnd, uint Msg, uint wParam, int lParam)
    {
        return SendMessageA(hWnd, Msg, wParam, lParam);
    }

    /// <summary>
    /// Maps a CRT errno value onto an MFC exception. 0 and 80 (STRUNCATE) count as success and come
    /// back unchanged. 12 (ENOMEM) raises the memory exception, 22 (EINVAL) and 34 (ERANGE) raise
    /// the invalid-argument exception, and any other code raises the invalid-argument exception
    /// too.
    /// </summary>
    internal static int AfxCrtErrorCheck(int error)
    {
        switch (error)
        {
            case 0:
            case 80:
                return error;
            case 12:
                AfxThrowMemoryException();
                AfxThrowInvalidArgException();
                return error;
            case 22:
            case 34:
                AfxThrowInvalidArgException();
                return error;
            default:
                AfxThrowInvalidArgException();
                return 0;
        }
    }

    /// <summary>
    /// Returns 0 (S_OK) and stores the product only when it fits in a signed 32-bit int. Otherwise
    /// it returns E_INVALIDARG and leaves *piResult untouched.
    /// </summary>
    internal static unsafe int CheckedMultiply(int* piResult, int iLeft, int iRight)
    {
        long product = (long)iLeft * (long)iRight;
        // Adding 2^31 shifts the valid range [-2^31, 2^31-1] onto [0, 2^32-1], so one unsigned
        // compare checks both ends. For example, 65536 * 32768 = 2^31 becomes 2^32 after the
        // shift, which fails the test.
        if ((ulong)(product + 2147483648L) <= 4294967295ul)
        {
            *piResult = (int)product;
            return 0;
        }

        return -2147024809;
    }

    /// <summary>
    /// Unsigned variant: the 64-bit product is rejected with E_INVALIDARG if it exceeds 2^32-1,
    /// e.g. 65536 * 65536. On failure the output is not written.
    /// </summary>
    internal static unsafe int CheckedMultiply(uint* piResult, uint iLeft, uint iRight)
    {
        ulong product = (ulong)iLeft * (ulong)iRight;
        if (product > 4294967295ul)
        {
            return -2147024809;
        }

        *piResult = (uint)product;
        return 0;
    }

    internal static unsafe void* AllocateMemory(uint nBytes)
    {
        return malloc(nBytes);
    }

    internal static unsafe void FreeMemory(void* memory)
    {
        free(memory);
    }

    /// <summary>
    /// Pointers are narrowed to int for InterlockedExchange, so this only holds for 32-bit
    /// addresses. It returns the previous pointer.
    /// </summary>
    internal static unsafe void* InterlockedExchangePointer(void** pp, void* pNew)
    {
        return (void*)InterlockedExchange((int*)pp, (int)pNew);
    }

    /// <summary>
    /// E_OUTOFMEMORY is routed to the MFC memory exception. Every other HRESULT becomes an OLE
    /// exception carrying hr.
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
    /// Converts GetLastError into an HRESULT in the HRESULT_FROM_WIN32 manner and throws it through
    /// ThrowHResult.
    /// </summary>
    internal static void ThrowLastWin32Error()
    {
        uint lastError = GetLastError();
        uint hr;
        // Values that are zero or negative as signed ints are used as-is. A positive code keeps
        // its low 16 bits under the Win32 facility, e.g. error 5 becomes 0x80070005.
        if ((int)lastError <= 0)
            hr = lastError;
        else
            hr = lastError & 0xFFFFu | 0x80070000u;
        ThrowHResult((int)hr);
    }

    /// <summary>
    /// Copies _S2 into the buffer of _S1max wide characters with wcscpy_s and turns a nonzero errno
    /// into an exception, with the same table as AfxCrtErrorCheck. STRUNCATE (80) returns quietly.
    /// </summary>
    internal static unsafe void CopyWideString(char* _S1, uint _S1max, char* _S2)
    {
        switch (wcscpy_s(_S1, _S1max, _S2))
        {
            case 0:
            case 80:
                return;
            case 12:
                AfxThrowMemoryException();
                AfxThrowInvalidArgException();
                AfxThrowInvalidArgException();
                return;
            case 22:
            case 34:
                AfxThrowInvalidArgException();
                AfxThrowInvalidArgException();
                return;
            default:
                AfxThrowInvalidArgException();
                return;
        }
    }

    /// <summary>
    /// Copy-constructs a CComBSTR. The BSTR pointer is the first 32-bit word of each object.
    /// </summary>
    internal static unsafe ATL.CComBSTR* CopyComBstr(ATL.CComBSTR* self, ATL.CComBSTR* src)
    {
        char* copy;
        uint source = (uint)(*(int*)src);
        if (source == 0u)
        {
            copy = null;
        }
        else
        {
            // SysAllocStringByteLen is given the source's byte length, so the copy keeps the exact
            // length, including embedded nulls.
            copy = SysAllocStringByteLen((sbyte*)*(int*)src, SysStringByteLen((char*)source));
        }

        *(int*)self = (int)copy;
        // self is written before this check, so if the allocation fails the exception leaves self
        // holding null. A null source is a valid empty copy and does not throw.
        if (*(int*)src != 0 && copy == null)
        {
            ThrowHResult(-2147024882);
        }

        return self;
    }

    /// <summary>
    /// Returns a fresh BSTR that the caller owns, or null when the wrapped BSTR is null.
    /// </summary>
    internal static unsafe char* CopyBstr(ATL.CComBSTR* self)
    {
        uint source = (uint)(*(int*)self);
        if (source == 0u)
        {
            return null;
        }

        return SysAllocStringByteLen((sbyte*)*(int*)self, SysStringByteLen((char*)source));
    }

    /// <summary>
    /// True only for a null BSTR pointer. An allocated zero-length BSTR counts as not empty.
    /// </summary>
    internal static unsafe bool IsBstrEmpty(ATL.CComBSTR* self)
    {
        return *(int*)self == 0;
    }

    /// <summary>
    /// Copy-constructs a CComVariant. The type tag is the first 16-bit field of the VARIANT.
    /// </summary>
    internal static unsafe ATL.CComVariant* CopyComVariant(ATL.CComVariant* self, ATL.CComVariant* varSrc)
    {
        *(short*)self = 0;
        // The tag was set to VT_EMPTY (0) first because VariantCopy clears the destination before
        // copying, and clearing uninitialized memory would read garbage.
        int hr = VariantCopy((tagVARIANT*)self, (tagVARIANT*)varSrc);
        // On failure the destination becomes VT_ERROR (10) with the HRESULT in the scode field at
        // offset 8, and then the error is thrown.
        if (hr < 0)
        {
            *(short*)self = 10;
            *(int*)((nint)self + 8) = hr;
            ThrowHResult(hr);
        }

        return self;
    }

    /// <summary>
    /// Unlike CopyComVariant, this does not reset the destination, so self must already hold a
    /// valid VARIANT. The HRESULT is returned rather than thrown.
    /// </summary>
    internal static unsafe int CopyVariant(ATL.CComVariant* self, tagVARIANT* pSrc)
    {
        return VariantCopy((tagVARIANT*)self, pSrc);
    }

    /// <summary>
    /// Same copy as CopyVariant, but a failure stores VT_ERROR and the code in self and then
    /// throws.
    /// </summary>
    internal static unsafe void CopyVariantOrThrow(ATL.CComVariant* self, tagVARIANT* pSrc)
    {
        int hr = VariantCopy((tagVARIANT*)self, pSrc);
        if (hr < 0)
        {
            *(short*)self = 10;
            *(int*)((nint)self + 8) = hr;
            ThrowHResult(hr);
        }
    }

    /// <summary>
    /// Chooses between two function pointers by platform and stores the choice atomically in
    /// *ppThunk.
    /// </summary>
    internal static unsafe void SelectPlatformThunk(void** ppThunk, void* pfnWin9x, void* pfnNT)
    {
        // Bit 0 of StaticInitFlags marks that IsWin9x has been set. If GetVersion throws, the
        // finally block clears the bit so the next call tries again.
        if ((StaticInitFlags & 1u) == 0u)
        {
            StaticInitFlags = StaticInitFlags | 1u;
            bool initialized = false;
            try
            {
                // GetVersion sets its top bit on Win9x-family systems, so shifting right by 31
                // leaves 1 there and 0 on NT.
                IsWin9x = (byte)(GetVersion() >> 31) != 0;
                initialized = true;
            }
            finally
            {
                if (!initialized)
                {
                    StaticInitFlags = StaticInitFlags & 0xFFFFFFFEu;
                }
            }
        }

        void* function;
        if (IsWin9x)
        {
            function = pfnWin9x;
        }
        else
        {
            function = pfnNT;
        }

        // The exchange writes the chosen pointer as one atomic 32-bit store, so a thread reading
        // *ppThunk sees either the old pointer or the new one.
        InterlockedExchange((int*)ppThunk, (int)function);
    }

    internal static unsafe void CleanupExceptionLink(AFX_EXCEPTION_LINK* self)
    {
        AfxTryCleanup();
    }

    /// <summary>
    /// Stores the current time from _time64 as a 64-bit count of seconds since the Unix epoch.
    /// </summary>
    internal static unsafe ATL.CTime* InitCurrentTime(ATL.CTime* self)
    {
        *(long*)self = _time64(null);
        return self;
    }

    internal static unsafe ATL.CTime* InitTime(ATL.CTime* self, long time)
    {
        *(long*)self = time;
        return self;
    }

    internal static unsafe ATL.CFileTimeSpan* CopyFileTimeSpan(ATL.CFileTimeSpan* self, ATL.CFileTimeSpan* span)
    {
        *(long*)self = *(long*)span;
        return self;
    }

    internal static unsafe CPoint* InitPoint(CPoint* self)
    {
        return self;
    }

    /// <summary>
    /// The element count is kept at offset 8 of the array object. GetStringArraySize reads the same
    /// offset.
    /// </summary>
    internal static unsafe int GetWordArraySize(CWordArray* self)
    {
        return *(int*)((nint)self + 8);
    }

    internal static unsafe int GetStringArraySize(CStringArray* self)
    {
        return *(int*)((nint)self + 8);
    }

    /// <summary>
    /// Sets the size to 0. The -1 is passed through as the second size argument to
    /// SetStringArraySize.
    /// </summary>
    internal static unsafe void ClearStringArray(CStringArray* self)
    {
        SetStringArraySize(self, 0, -1);
    }

    /// <summary>
    /// Bounds-checked element access: index 0..size-1 returns the address of the slot in the data
    /// block at offset 4. Elements are 4 bytes, so index 3 lies at data+12. Any other index throws
    /// the invalid-argument exception.
    /// </summary>
    internal static unsafe ATL.CStringT* GetStringArrayElement(CStringArray* self, int nIndex)
    {
        if (nIndex >= 0 && nIndex < *(int*)((nint)self + 8))
        {
            return (ATL.CStringT*)(nIndex * 4 + *(int*)((nint)self + 4));
        }

        AfxThrowInvalidArgException();
        return null;
    }

    /// <summary>
    /// Appends by writing at index == current size through SetStringArrayAtGrow, which makes room
    /// for it. Returns the index used, e.g. 5 for an array that held 5 items.
    /// </summary>
    internal static unsafe int AddToStringArray(CStringArray* self, sbyte* newElement)
    {
        int index = *(int*)((nint)self + 8);
        SetStringArrayAtGrow(self, index, newElement);
        return index;
    }

    internal static unsafe int AddToStringArray(CStringArray* self, ATL.CStringT* newElement)
    {
        int index = *(int*)((nint)self + 8);
        SetStringArrayAtGrow(self, index, newElement);
        return index;
    }

    /// <summary>
    /// The head position is the pointer stored at offset 4 of the list.
    /// </summary>
    internal static unsafe __POSITION* GetListHeadPosition(CObList* self)
    {
        return (__POSITION*)*(int*)((nint)self + 4);
    }

    internal static int _AfxInitManaged()
    {
        return 0;
    }

    internal static unsafe CObject* InitObject(CObject* self)
    {
        return self;
    }

    internal static unsafe void DestroyObject(CObject* self)
    {
    }

    internal static unsafe void SerializeObject(CObject* self, CArchive* ar)
    {
    }

    /// <summary>
    /// Calls the single-argument delete, not the no-op placement form defined above.
    /// </summary>
    internal static unsafe void DeleteObjectMemory(void* memory)
    {
        delete(memory);
    }

    internal static unsafe void* AllocateObjectMemory(uint nSize)
    {
        return @new(nSize);
    }

    internal static unsafe void AssertObjectValid(CObject* self)
    {
    }

    internal static unsafe void DumpObject(CObject* self, CDumpContext* dc)
    {
    }

    internal static unsafe void DestroyException(CException* self)
    {
    }

    /// <summary>
    /// Only empties the string at offset 20 of self. No other state is copied from arSrc.
    /// </summary>
    internal static unsafe CArchive* AssignArchive(CArchive* self, CArchive* arSrc)
    {
        EmptyString((ATL.CStringT*)((nint)self + 20));
        return self;
    }

    internal static unsafe CDumpContext* CopyDumpContext(CDumpContext* self, CDumpContext* dcSrc)
    {
        return self;
    }

    /// <summary>
    /// The application object is the pointer stored at offset 4 of the current module state.
    /// </summary>
    internal static unsafe CWinApp* AfxGetApp()
    {
        return (CWinApp*)*(int*)((nint)AfxGetModuleState() + 4);
    }

    /// <summary>
    /// Null-safe: a null object yields a null handle. Otherwise it reads the handle stored at
    /// offset 4.
    /// </summary>
    internal static unsafe void* GetGdiHandle(CGdiObject* self)
    {
        int handle;
        if (self == null)
        {
            handle = 0;
        }
        else
        {
            handle = *(int*)((nint)self + 4);
        }

        return (void*)handle;
    }

    internal static unsafe HMENU__* GetMenuHandle(CMenu* self)
    {
        int handle;
        if (self == null)
        {
            handle = 0;
        }
        else
        {
            handle = *(int*)((nint)self + 4);
        }

        return (HMENU__*)handle;
    }

    /// <summary>
    /// The window handle lives at offset 32 of a window object. Every window, control and dialog
    /// helper below reads it from there. A null object yields null here, but the other helpers
    /// dereference without checking.
    /// </summary>
    internal static unsafe HWND__* GetWindowHandle(CWnd* self)
    {
        int handle;
        if (self == null)
        {
            handle = 0;
        }
        else
        {
            handle = *(int*)((nint)self + 32);
        }

        return (HWND__*)handle;
    }

    /// <summary>
    /// Not null-safe, unlike GetWindowHandle: self must point to a valid window object.
    /// SendMessageToWindow below does the same thing.
    /// </summary>
    internal static unsafe int SendWindowMessage(CWnd* self, uint message, uint wParam, int lParam)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), message, wParam, lParam);
    }

    internal static unsafe int SendMessageToWindow(CWnd* self, uint message, uint wParam, int lParam)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), message, wParam, lParam);
    }

    /// <summary>
    /// Wraps the native menu handle in a menu object through MenuFromHandle.
    /// </summary>
    internal static unsafe CMenu* GetWindowMenu(CWnd* self)
    {
        return MenuFromHandle(GetMenu((HWND__*)*(int*)((nint)self + 32)));
    }

    /// <summary>
    /// A null region argument means no region. Otherwise it uses the region handle at offset 4 of
    /// the region object.
    /// </summary>
    internal static unsafe int RedrawWnd(CWnd* self, tagRECT* lpRectUpdate, CRgn* prgnUpdate, uint flags)
    {
        void* region;
        if (prgnUpdate == null)
        {
            region = null;
        }
        else
        {
            region = (void*)*(int*)((nint)prgnUpdate + 4);
        }

        return RedrawWindow((HWND__*)*(int*)((nint)self + 32), lpRectUpdate, (HRGN__*)region, flags);
    }

    internal static unsafe int KillWindowTimer(CWnd* self, uint nIDEvent)
    {
        return KillTimer((HWND__*)*(int*)((nint)self + 32), nIDEvent);
    }

    internal static unsafe CWnd* GetFocusWindow()
    {
        return WindowFromHandle(GetFocus());
    }

    /// <summary>
    /// A null pWnd is passed to IsChild as a null handle, not dereferenced.
    /// </summary>
    internal static unsafe int IsChildWindow(CWnd* self, CWnd* pWnd)
    {
        HWND__* childHandle;
        if (pWnd == null)
        {
            childHandle = null;
        }
        else
        {
            childHandle = (HWND__*)*(int*)((nint)pWnd + 32);
        }

        return IsChild((HWND__*)*(int*)((nint)self + 32), childHandle);
    }

    internal static unsafe CWnd* GetParentWindow(CWnd* self)
    {
        return WindowFromHandle(GetParent((HWND__*)*(int*)((nint)self + 32)));
    }

    internal static unsafe int ShowMessageBox(CWnd* self, sbyte* lpszText, sbyte* lpszCaption, uint nType)
    {
        return WindowMessageBox(self, lpszText, lpszCaption, nType);
    }

    /// <summary>
    /// Sets the byte at offset 36 of the window object to 1.
    /// </summary>
    internal static unsafe void SetWindowFlag(CWnd* self)
    {
        *(sbyte*)((nint)self + 36) = 1;
    }

    /// <summary>
    /// These On...Default handlers ignore their arguments and defer to CallWindowDefault. The void
    /// ones discard its result.
    /// </summary>
    internal static unsafe int OnCreateDefault(CWnd* self, tagCREATESTRUCTA* lpCreateStruct)
    {
        return CallWindowDefault(self);
    }

    internal static unsafe int OnMenuCharDefault(CWnd* self, uint nChar, uint nFlags, CMenu* pMenu)
    {
        return CallWindowDefault(self);
    }

    internal static unsafe int OnHitTestDefault(CWnd* self, CPoint point)
    {
        return CallWindowDefault(self);
    }

    internal static unsafe void OnTimerDefault(CWnd* self, uint nIDEvent)
    {
        CallWindowDefault(self);
    }

    internal static unsafe void OnInitMenuPopupDefault(CWnd* self, CMenu* pPopupMenu, uint nIndex, int bSysMenu)
    {
        CallWindowDefault(self);
    }

    internal static unsafe void OnEnterMenuLoopDefault(CWnd* self, int bIsTrackPopupMenu)
    {
        CallWindowDefault(self);
    }

    internal static unsafe void OnExitMenuLoopDefault(CWnd* self, int bIsTrackPopupMenu)
    {
        CallWindowDefault(self);
    }

    internal static unsafe void DoDataExchangeDefault(CWnd* self, CDataExchange* pDX)
    {
    }

    /// <summary>
    /// Disables the window so it takes no input. EndModalState re-enables it, so the two calls must
    /// be paired.
    /// </summary>
    internal static unsafe void BeginModalState(CWnd* self)
    {
        EnableWindow((HWND__*)*(int*)((nint)self + 32), 0);
    }

    internal static unsafe void EndModalState(CWnd* self)
    {
        EnableWindow((HWND__*)*(int*)((nint)self + 32), 1);
    }

    /// <summary>
    /// The integer template ID is packed into a pointer-sized value in the MAKEINTRESOURCE style,
    /// so ID 101 is passed as the address 101.
    /// </summary>
    internal static unsafe int CreateDialog(CDialog* self, uint nIDTemplate, CWnd* pParentWnd)
    {
        return CreateDialogFromTemplate(self, (sbyte*)(ushort)nIDTemplate, pParentWnd);
    }

    /// <summary>
    /// BM_GETCHECK (0xF0): returns the button's check state. SetButtonCheck uses BM_SETCHECK (0xF1)
    /// with the state in wParam.
    /// </summary>
    internal static unsafe int GetButtonCheck(CButton* self)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0xF0u, 0u, 0);
    }

    internal static unsafe void SetButtonCheck(CButton* self, int nCheck)
    {
        SendMessageA((HWND__*)*(int*)((nint)self + 32), 0xF1u, (uint)nCheck, 0);
    }

    /// <summary>
    /// The list box wrappers each send one LB_ message, e.g. 0x18B LB_GETCOUNT, 0x188 LB_GETCURSEL
    /// and 0x186 LB_SETCURSEL, and return the control's reply unchanged.
    /// </summary>
    internal static unsafe int GetListBoxCount(CListBox* self)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x18Bu, 0u, 0);
    }

    internal static unsafe int GetListBoxCurSel(CListBox* self)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x188u, 0u, 0);
    }

    internal static unsafe int SetListBoxCurSel(CListBox* self, int nSelect)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x186u, (uint)nSelect, 0);
    }

    /// <summary>
    /// LB_GETITEMDATA returns the 32-bit value stored with the item. LB_SETITEMDATA below stores
    /// one.
    /// </summary>
    internal static unsafe uint GetListBoxItemData(CListBox* self, int nIndex)
    {
        return (uint)SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x199u, (uint)nIndex, 0);
    }

    internal static unsafe int SetListBoxItemData(CListBox* self, int nIndex, uint dwItemData)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x19Au, (uint)nIndex, (int)dwItemData);
    }

    /// <summary>
    /// LB_FINDSTRINGEXACT searches for a whole-string match starting after nIndexStart.
    /// FindListBoxString uses LB_FINDSTRING, which matches by prefix.
    /// </summary>
    internal static unsafe int FindListBoxStringExact(CListBox* self, int nIndexStart, sbyte* lpszFind)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x1A2u, (uint)nIndexStart, (int)lpszFind);
    }

    /// <summary>
    /// LB_ADDSTRING adds at the end, or at the sorted position for a sorted list.
    /// InsertListBoxString uses LB_INSERTSTRING at the given index.
    /// </summary>
    internal static unsafe int AddListBoxString(CListBox* self, sbyte* lpszItem)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x180u, 0u, (int)lpszItem);
    }

    internal static unsafe int DeleteListBoxString(CListBox* self, uint nIndex)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x182u, nIndex, 0);
    }

    internal static unsafe int InsertListBoxString(CListBox* self, int nIndex, sbyte* lpszItem)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x181u, (uint)nIndex, (int)lpszItem);
    }

    /// <summary>
    /// LB_RESETCONTENT removes every item.
    /// </summary>
    internal static unsafe void ResetListBoxContent(CListBox* self)
    {
        SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x184u, 0u, 0);
    }

    internal static unsafe int FindListBoxString(CListBox* self, int nStartAfter, sbyte* lpszItem)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x18Fu, (uint)nStartAfter, (int)lpszItem);
    }

    internal static unsafe void DestroyCheckListBox(CCheckListBox* self)
    {
        DestroyListBox((CListBox*)self);
    }

    /// <summary>
    /// Returns the address of the string embedded at offset 32 of the document, not a copy. Edits
    /// through it change the document.
    /// </summary>
    internal static unsafe ATL.CStringT* GetDocumentPathName(CDocument* self)
    {
        return (ATL.CStringT*)((nint)self + 32);
    }

    /// <summary>
    /// The resource ID is packed as an integer resource name. AfxFindResourceHandle looks up the
    /// module holding a resource of type 12 (RT_GROUP_CURSOR), and the cursor is then loaded from
    /// that module.
    /// </summary>
    internal static unsafe HICON__* LoadAppCursor(CWinApp* self, uint nIDResource)
    {
        ushort resourceId = (ushort)nIDResource;
        return LoadCursorA(AfxFindResourceHandle((sbyte*)resourceId, (sbyte*)12), (sbyte*)resourceId);
    }

    /// <summary>
    /// The plex's data begins right after a 4-byte header.
    /// </summary>
    internal static unsafe void* GetPlexData(CPlex* self)
    {
        return (void*)((nint)self + 4);
    }

    internal static unsafe void DestroyDispatchDriver(COleDispatchDriver* self)
    {
        ReleaseDispatchDriver(self);
    }

    /// <summary>
    /// List view messages: 0x1004 LVM_GETITEMCOUNT, 0x1009 LVM_DELETEALLITEMS, 0x101B
    /// LVM_INSERTCOLUMNA and 0x101E LVM_SETCOLUMNWIDTH.
    /// </summary>
    internal static unsafe int GetListItemCount(CListCtrl* self)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x1004u, 0u, 0);
    }

    internal static unsafe int InsertListItem(CListCtrl* self, int nItem, sbyte* lpszItem)
    {
        // Mask 1 (LVIF_TEXT): only the item text is set, and the other fields are zero.
        return InsertListItemWithMask(self, 1u, nItem, lpszItem, 0u, 0u, 0, 0);
    }

    internal static unsafe int DeleteAllListItems(CListCtrl* self)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x1009u, 0u, 0);
    }

    internal static unsafe int InsertListColumn(CListCtrl* self, int nCol, tagLVCOLUMNA* pColumn)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x101Bu, (uint)nCol, (int)pColumn);
    }

    internal static unsafe int SetListColumnWidth(CListCtrl* self, int nCol, int cx)
    {
        // Only the low 16 bits of cx are sent, so -2 arrives as 65534.
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x101Eu, (uint)nCol, (ushort)cx);
    }

    internal static unsafe void SetProgressRange(CProgressCtrl* self, short nLower, short nUpper)
    {
        // Packs both limits into lParam, lower in the low word and upper in the high word. For
        // 0..100 this gives 100 << 16 = 0x00640000. The message is PBM_SETRANGE (0x401).
        SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x401u, 0u, (int)((ushort)nUpper << 16 | (ushort)nLower));
    }

    /// <summary>
    /// PBM_SETSTEP (0x404) and, below, PBM_SETPOS (0x402) return the previous step and position.
    /// </summary>
    internal static unsafe int SetProgressStep(CProgressCtrl* self, int nStep)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x404u, (uint)nStep, 0);
    }

    /// <summary>
    /// LVM_SETEXTENDEDLISTVIEWSTYLE (0x1036). A wParam of 0 applies dwNewStyle to all style bits,
    /// and the previous style is returned.
    /// </summary>
    internal static unsafe uint SetListExtendedStyle(CListCtrl* self, uint dwNewStyle)
    {
        return (uint)SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x1036u, 0u, (int)dwNewStyle);
    }

    internal static unsafe int SetProgressPos(CProgressCtrl* self, int nPos)
    {
        return SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x402u, (uint)nPos, 0);
    }

    /// <summary>
    /// Any failure HRESULT (negative) goes to _com_issue_error, and success codes return quietly.
    /// </summary>
    internal static void CheckComError(int hr)
    {
        if (hr < 0)
        {
            _com_issue_error(hr);
        }
    }

    /// <summary>
    /// Copies a _bstr_t by sharing its data block and bumping the reference count at offset 8 of
    /// that block atomically. A null data pointer is copied without counting.
    /// </summary>
    internal static unsafe _bstr_t* CopyBstrT(_bstr_t* self, _bstr_t* source)
    {
        int data = *(int*)source;
        *(int*)self = data;
        if (data != 0)
        {
            InterlockedIncrement((int*)(data + 8));
        }

        return self;
    }

    internal static unsafe void AddRefBstrT(_bstr_t* self)
    {
        uint data = (uint)(*(int*)self);
        if (data != 0u)
        {
            InterlockedIncrement((int*)(data + 8u));
        }
    }

    /// <summary>
    /// Returns the count read from the counter after the atomic increment.
    /// </summary>
    internal static unsafe uint AddRefBstrData(_bstr_t.Data_t* self)
    {
        int* refCount = (int*)((nint)self + 8);
        InterlockedIncrement(refCount);
        return (uint)*refCount;
    }

    internal static unsafe _variant_t* CopyVariantT(_variant_t* self, _variant_t* varSrc)
    {
        // VariantInit makes the destination VT_EMPTY, so VariantCopy has nothing stale to clear. A
        // failure is raised through _com_issue_error.
        VariantInit((tagVARIANT*)self);
        int hr = VariantCopy((tagVARIANT*)self, (tagVARIANT*)varSrc);
        if (hr < 0)
        {
            _com_issue_error(hr);
        }

        return self;
    }

    /// <summary>
    /// The message text is the string object at offset 12 of the exception. The runtime_error
    /// version reads the same offset.
    /// </summary>
    internal static unsafe sbyte* GetLogicErrorMessage(std.logic_error* self)
    {
        return GetBasicStringText((std.basic_string*)((nint)self + 12));
    }

    internal static unsafe sbyte* GetRuntimeErrorMessage(std.runtime_error* self)
    {
        return GetBasicStringText((std.basic_string*)((nint)self + 12));
    }

    /// <summary>
    /// The view's document pointer is stored at offset 84.
    /// </summary>
    internal static unsafe CProjectSpecDoc* GetViewDocument(CProjectSpecView* self)
    {
        return (CProjectSpecDoc*)*(int*)((nint)self + 84);
    }

    /// <summary>
    /// Each of the dispatch wrapper copies delegates to CopyDispatchDriver, treating both objects
    /// as COleDispatchDriver, and returns self.
    /// </summary>
    internal static unsafe _Application* CopyApplication(_Application* self, _Application* dispatchSrc)
    {
        CopyDispatchDriver((COleDispatchDriver*)self, (COleDispatchDriver*)dispatchSrc);
        return self;
    }

    internal static unsafe _Worksheet* CopyWorksheet(_Worksheet* self, _Worksheet* dispatchSrc)
    {
        CopyDispatchDriver((COleDispatchDriver*)self, (COleDispatchDriver*)dispatchSrc);
        return self;
    }

    internal static unsafe _Workbook* CopyWorkbook(_Workbook* self, _Workbook* dispatchSrc)
    {
        CopyDispatchDriver((COleDispatchDriver*)self, (COleDispatchDriver*)dispatchSrc);
        return self;
    }

    internal static unsafe Workbooks* CopyWorkbooks(Workbooks* self, Workbooks* dispatchSrc)
    {
        CopyDispatchDriver((COleDispatchDriver*)self, (COleDispatchDriver*)dispatchSrc);
        return self;
    }

    internal static unsafe Worksheets* CopyWorksheets(Worksheets* self, Worksheets* dispatchSrc)
    {
        CopyDispatchDriver((COleDispatchDriver*)self, (COleDispatchDriver*)dispatchSrc);
        return self;
    }

    internal static unsafe Range* CopyRange(Range* self, Range* dispatchSrc)
    {
        CopyDispatchDriver((COleDispatchDriver*)self, (COleDispatchDriver*)dispatchSrc);
        return self;
    }

    internal static unsafe void RegisterExitHandler()
    {
        // ModuleExitHandler is registered to run when the managed module shuts down.
        _atexit_m((delegate*<void>)(&ModuleExitHandler));
    }

    /// <summary>
    /// Binds each dialog control ID to the control object embedded at the given offset of self. The
    /// same dialog-data exchange also moves control 1609's text into the string at offset 3192 and
    /// control 1633's check state into the int at offset 3196.
    /// </summary>
    internal static unsafe void ImportExportDoDataExchange(CImportExport* self, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1697, (CWnd*)((nint)self + 620));
        DDX_Control(pDX, 1696, (CWnd*)((nint)self + 800));
        DDX_Control(pDX, 1643, (CWnd*)((nint)self + 884));
        DDX_Control(pDX, 1642, (CWnd*)((nint)self + 968));
        DDX_Control(pDX, 1639, (CWnd*)((nint)self + 1052));
        DDX_Control(pDX, 1638, (CWnd*)((nint)self + 1136));
        DDX_Control(pDX, 1624, (CWnd*)((nint)self + 1220));
        DDX_Control(pDX, 1623, (CWnd*)((nint)self + 1304));
        DDX_Control(pDX, 1636, (CWnd*)((nint)self + 1388));
        DDX_Control(pDX, 1635, (CWnd*)((nint)self + 1488));
        DDX_Control(pDX, 1634, (CWnd*)((nint)self + 1588));
        DDX_Control(pDX, 1633, (CWnd*)((nint)self + 1672));
        DDX_Control(pDX, 1622, (CWnd*)((nint)self + 1756));
        DDX_Control(pDX, 1621, (CWnd*)((nint)self + 1840));
        DDX_Control(pDX, 1620, (CWnd*)((nint)self + 1924));
        DDX_Control(pDX, 1619, (CWnd*)((nint)self + 2008));
        DDX_Control(pDX, 1606, (CWnd*)((nint)self + 2092));
        DDX_Control(pDX, 1618, (CWnd*)((nint)self + 2176));
        DDX_Control(pDX, 1617, (CWnd*)((nint)self + 2260));
        DDX_Control(pDX, 1616, (CWnd*)((nint)self + 2344));
        DDX_Control(pDX, 1615, (CWnd*)((nint)self + 2428));
        DDX_Control(pDX, 1825, (CWnd*)((nint)self + 2512));
        DDX_Control(pDX, 1614, (CWnd*)((nint)self + 2596));
        DDX_Control(pDX, 1613, (CWnd*)((nint)self + 2680));
        DDX_Control(pDX, 1612, (CWnd*)((nint)self + 2764));
        DDX_Control(pDX, 1609, (CWnd*)((nint)self + 2856));
        DDX_Control(pDX, 1610, (CWnd*)((nint)self + 2940));
        DDX_Control(pDX, 1608, (CWnd*)((nint)self + 3024));
        DDX_Control(pDX, 1607, (CWnd*)((nint)self + 3108));
        DDX_Text(pDX, 1609, (ATL.CStringT*)((nint)self + 3192));
        DDX_Check(pDX, 1633, (int*)((nint)self + 3196));
        DDX_Control(pDX, 1893, (CWnd*)((nint)self + 3200));
    }

    internal static unsafe AFX_MSGMAP* ImportExportGetMessageMap(CImportExport* self)
    {
        return ImportExportGetThisMessageMap();
    }

    /// <summary>
    /// The step counter at offset 244 is changed before ShowImportExportStep runs, because that
    /// call reads the new value. OnStepNextAlternate does the same as this method.
    /// </summary>
    internal static unsafe void OnStepNext(CImportExport* self)
    {
        *(int*)((nint)self + 244) = *(int*)((nint)self + 244) + 1;
        ShowImportExportStep(self);
    }

    internal static unsafe void OnStepNextAlternate(CImportExport* self)
    {
        *(int*)((nint)self + 244) = *(int*)((nint)self + 244) + 1;
        ShowImportExportStep(self);
    }

    /// <summary>
    /// Decrements the step counter and redisplays.
    /// </summary>
    internal static unsafe void OnStepBack(CImportExport* self)
    {
        *(int*)((nint)self + 244) = *(int*)((nint)self + 244) - 1;
        ShowImportExportStep(self);
    }

    /// <summary>
    /// Clears the list control bound at offset 2596; its window handle is at 2596+32=2628. The
    /// handle at 2796 belongs to the check list box at 2764.
    /// </summary>
    internal static unsafe void ResetImportExportSelection(CImportExport* self)
    {
        SendMessageA((HWND__*)*(int*)((nint)self + 2628), 0x184u, 0u, 0);
        int index = 0;
        HWND__* listHandle = (HWND__*)*(int*)((nint)self + 2796);
        // Each item gets its check cleared and its item data set to 0. The count and handle are
        // re-read on every pass.
        if (0 < SendMessageA(listHandle, 0x18Bu, 0u, 0))
        {
            CCheckListBox* checkList = (CCheckListBox*)((nint)self + 2764);
            do
            {
                SetCheckListCheck(checkList, index, 0);
                SendMessageA((HWND__*)*(int*)((nint)self + 2796), 0x19Au, (uint)index, 0);
                index = index + 1;
                listHandle = (HWND__*)*(int*)((nint)self + 2796);
            }
            while (index < SendMessageA(listHandle, 0x18Bu, 0u, 0));
        }

        // LB_SETCURSEL with -1 (uint.MaxValue) leaves no item selected. This is done for the check
        // list and for the list whose handle is at 2712, which belongs to the control at 2680.
        SendMessageA((HWND__*)*(int*)((nint)self + 2796), 0x186u, uint.MaxValue, 0);
        SendMessageA((HWND__*)*(int*)((nint)self + 2712), 0x186u, uint.MaxValue, 0);
    }

    /// <summary>
    /// Returning 1 marks the message as handled so it is not dispatched. The focused window's
    /// parent is tested to see whether it is a check list box.
    /// </summary>
    internal static unsafe int ImportExportPreTranslateMessage(CImportExport* self, tagMSG* pMsg)
    {
        // Offset 4 of the message is its type and offset 8 is wParam. On a key-down (0x100), key
        // code 9 (Tab) is swallowed when the parent of the focused window is a check list box.
        if (*(int*)((nint)pMsg + 4) == 0x100 && *(int*)((nint)pMsg + 8) == 9 && IsKindOf((CObject*)WindowFromHandle(GetParent((HWND__*)*(int*)((nint)WindowFromHandle(GetFocus()) + 32))), GetCheckListBoxClass()) != 0)
        {
            return 1;
        }
        else if (*(int*)((nint)pMsg + 4) == 0x100 && *(int*)((nint)pMsg + 8) == 13 && IsKindOf((CObject*)WindowFromHandle(GetParent((HWND__*)*(int*)((nint)WindowFromHandle(GetFocus()) + 32))), GetCheckListBoxClass()) != 0)
        {
            // Enter (13) is swallowed and replaced by a key-down of virtual key 40 (Down arrow)
            // sent to the dialog's own window.
            SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x100u, 40u, 0);
            return 1;
        }
        else
        {
            // Other messages follow the ordinary dialog processing.
            return DialogPreTranslateMessage((CDialog*)self, pMsg);
        }
    }

    internal static unsafe int OnReceiveText(CImportExport* self, uint wParam, int lParam)
    {
        // wParam is passed to AssignString for the string at offset 612. The handler always
        // reports 1.
        AssignString((ATL.CStringT*)((nint)self + 612), wParam);
        return 1;
    }

    internal static unsafe void UpdateImportExportCheckState(CImportExport* self)
    {
        // The button whose handle is at 3232 is the control bound at 3200. Only state 1
        // (BST_CHECKED) sets the flag at 3284. Unchecked and indeterminate both give 0.
        if (SendMessageA((HWND__*)*(int*)((nint)self + 3232), 0xF0u, 0u, 0) == 1)
        {
            *(sbyte*)((nint)self + 3284) = 1;
        }
        else
        {
            *(sbyte*)((nint)self + 3284) = 0;
        }
    }

    internal static unsafe void TrimLeadingDollar(CImportExport* self, ATL.CStringT* stringValue)
    {
        // 36 is '$'. The first character is read only after IsStringEmpty returns false.
        if (!IsStringEmpty((ATL.CSimpleStringT*)stringValue) && GetStringAt((ATL.CSimpleStringT*)stringValue, 0) == 36)
        {
            // TrimLeft with a character removes every leading copy of it, so "$$12" becomes "12".
            TrimStringLeft(stringValue, (sbyte)36);
        }
    }

    /// <summary>
    /// Starts an empty allocation list: the first word is the head node pointer.
    /// </summary>
    internal static unsafe ATL._ATL_SAFE_ALLOCA_IMPL.CAtlSafeAllocBufferManager* InitSafeAllocManager(ATL._ATL_SAFE_ALLOCA_IMPL.CAtlSafeAllocBufferManager* self)
    {
        *(int*)self = 0;
        return self;
    }

    /// <summary>
    /// Allocates nRequestedSize bytes behind an 8-byte node header and pushes the node onto the
    /// front of the list in self.
    /// </summary>
    internal static unsafe void* SafeAllocate(ATL._ATL_SAFE_ALLOCA_IMPL.CAtlSafeAllocBufferManager* self, uint nRequestedSize)
    {
        ATL._ATL_SAFE_ALLOCA_IMPL.CAtlSafeAllocBufferManager.CAtlSafeAllocBufferNode* node;
        uint totalSize = default;
        // Checks that adding the header cannot wrap around. For example, 0xFFFFFFF8 leaves a gap
        // of only 7, so it throws E_INVALIDARG.
        if (0xFFFFFFFFu - nRequestedSize >= 8u)
        {
            totalSize = nRequestedSize + 8u;
        }
        else
        {
            ThrowHResult(-2147024809);
        }

        node = (ATL._ATL_SAFE_ALLOCA_IMPL.CAtlSafeAllocBufferManager.CAtlSafeAllocBufferNode*)malloc(totalSize);
        // A failed malloc returns null and leaves the list unchanged.
        if (node == null)
        {
            return null;
        }

        *(int*)node = *(int*)self;
        *(int*)self = (int)node;
        // The caller gets the address just past the header. The node itself stays linked through
        // self.
        return (void*)((nint)node + 8);
    }

    /// <summary>
    /// A zero first word means no buffer has been handed out yet.
    /// </summary>
    internal static unsafe ATL.CTempBuffer* InitTempBuffer(ATL.CTempBuffer* self)
    {
        *(int*)self = 0;
        return self;
    }

    /// <summary>
    /// The first word points either at the inline storage at self+4 or at heap memory. Only the
    /// heap case needs freeing.
    /// </summary>
    internal static unsafe void DestroyTempBuffer(ATL.CTempBuffer* self)
    {
        if (*(int*)self != (nint)self + 4)
        {
            FreeTempBufferHeap(self);
        }
    }

    internal static unsafe sbyte* GetTempBufferData(ATL.CTempBuffer* self)
    {
        return (sbyte*)*(int*)self;
    }

    /// <summary>
    /// nElements is used as a byte count, because the elements are sbyte.
    /// </summary>
    internal static unsafe sbyte* AllocateTempBuffer(ATL.CTempBuffer* self, uint nElements)
    {
        uint size = default;
        ulong requested = nElements;
        if (requested <= 0xFFFFFFFFu)
        {
            size = (uint)requested;
        }
        else
        {
            ThrowHResult(-2147024809);
        }

        // Requests of up to 128 bytes use the inline storage at self+4. Only larger ones go
        // through AllocateTempBufferHeap.
        if (size > 128u)
        {
            // Assumed to set the first word of self to the heap block, which is then returned
            // below.
            AllocateTempBufferHeap(self, size);
        }
        else
        {
            *(int*)self = (int)((nint)self + 4);
        }

        return (sbyte*)*(int*)self;
    }

    /// <summary>
    /// Same rule as the temporary buffer: heap data is freed with free, and the inline storage at
    /// self+4 is left alone.
    /// </summary>
    internal static unsafe void DestroyFixedBuffer(ATL.CFixedBuffer* self)
    {
        sbyte* data = (sbyte*)*(int*)self;
        if ((nint)data != (nint)self + 4)
        {
            free(data);
        }
    }

    /// <summary>
    /// Returns the current data pointer, which is either the inline storage or a heap block.
    /// </summary>
    internal static unsafe sbyte* GetFixedBufferData(ATL.CFixedBuffer* self)
    {
        return (sbyte*)*(int*)self;
    }
}
