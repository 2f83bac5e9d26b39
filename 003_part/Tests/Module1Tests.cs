/*
 * Drives Module1's helpers on objects built in Module1.malloc memory. Objects are passed as raw
 * pointers, and fields are checked at fixed byte offsets, such as a window handle at 32 or a
 * CString's text pointer at 0. Wizard builds the Import/Export dialog in the order ProjectSpec
 * does: its window comes first, then DoDataExchange binds the member controls. Most control tests
 * take their list boxes, buttons and list views from the wizard at fixed offsets. Window state
 * that the wrappers change is read back through Module1.Window.Of on the handle.
 */
using System;
using System.Runtime.InteropServices;
using Xunit;

public unsafe class Module1Tests
{
    /// <summary>
    /// This is the HRESULT the checked helpers return, or carry in a COMException, when they refuse
    /// an argument; unchecked lets the int take a constant with the high bit set.
    /// </summary>
    private const int E_INVALIDARG = unchecked((int)0x80070057);

    // Objects live in the low memory that the 32-bit code's int pointers can hold.
    private static T* New<T>(uint size) where T : unmanaged => (T*)Module1.malloc(size);

    private static sbyte* Text(string value)
    {
        sbyte* text = New<sbyte>((uint)value.Length + 1);
        for (int i = 0; i < value.Length; i++) text[i] = (sbyte)value[i];
        return text;
    }

    /// <summary>
    /// Reads back the NUL-terminated text that a helper returns or that a CString points at.
    /// </summary>
    private static string Read(void* text) => new string((sbyte*)text);

    /// <summary>
    /// A window object's handle is the int at byte offset 32, the slot where DDX_Control and
    /// CreateDialogFromTemplate write it.
    /// </summary>
    private static int Handle(void* window) => *(int*)((nint)window + 32);

    /// <summary>The wizard as ProjectSpec makes it: created, then its controls bound by DoDataExchange.</summary>
    private static CImportExport* Wizard()
    {
        // 3300 bytes covers every member offset the tests touch, up to the byte at 3284.
        // CreateDialog must run first, because it gives the wizard the window whose items
        // DoDataExchange attaches to the member controls.
        CImportExport* wizard = New<CImportExport>(3300);
        Module1.CreateDialog((CDialog*)wizard, 300, null);
        // The exchange is 8 bytes. Its second int is the dialog whose items DialogItem finds
        // through the handle at offset 32.
        int* exchange = New<int>(8);
        exchange[1] = (int)wizard;
        Module1.ImportExportDoDataExchange(wizard, (CDataExchange*)exchange);
        return wizard;
    }

    /// <summary>
    /// Member controls are reached at their byte offset inside the wizard; 2596, 2680 and 2764 hold
    /// list boxes.
    /// </summary>
    private static CListBox* ListBox(CImportExport* wizard, int offset) => (CListBox*)((nint)wizard + offset);

    [Fact]
    public void CheckedArithmeticAndSizes()
    {
        int result = 0;
        // -65536 × 32768 = -2,147,483,648, exactly int.MinValue, so it fits and the call returns
        // 0.
        Assert.Equal(0, Module1.CheckedMultiply(&result, -65536, 32768));
        Assert.Equal(int.MinValue, result);
        // 65536 × 32768 = 2,147,483,648 is one past int.MaxValue. The call returns E_INVALIDARG
        // and leaves result at the value the previous call stored.
        Assert.Equal(E_INVALIDARG, Module1.CheckedMultiply(&result, 65536, 32768));
        Assert.Equal(int.MinValue, result);

        uint unsignedResult = 0;
        // 65536 × 65535 = 4,294,901,760 fits in a uint. 65536 × 65536 = 2^32 needs a 33rd bit and
        // is refused.
        Assert.Equal(0, Module1.CheckedMultiply(&unsignedResult, 65536u, 65535u));
        Assert.Equal(4294901760u, unsignedResult);
        Assert.Equal(E_INVALIDARG, Module1.CheckedMultiply(&unsignedResult, 65536u, 65536u));
    }

    [Fact]
    public void SafeAllocateChainsNodesAndRefusesSizesThatWrap()
    {
        // The 4-byte manager is only a head pointer; each node's header sits 8 bytes before the
        // block SafeAllocate returns.
        var manager = Module1.InitSafeAllocManager(New<ATL._ATL_SAFE_ALLOCA_IMPL.CAtlSafeAllocBufferManager>(4));
        byte* first = (byte*)Module1.SafeAllocate(manager, 16);
        byte* second = (byte*)Module1.SafeAllocate(manager, 16);
        // The head points at the newest node, and that node's first int points at the older one,
        // so the nodes form a list, newest first.
        Assert.Equal((int)(second - 8), *(int*)manager);
        Assert.Equal((int)(first - 8), *(int*)(second - 8));

        // 0xFFFFFFF8 plus the 8-byte node header is 2^32, which wraps to 0 in 32 bits. The helper
        // throws a COMException carrying E_INVALIDARG instead of making a tiny node.
        var error = Assert.Throws<COMException>(() => Module1.SafeAllocate(manager, 0xFFFFFFF8u));
        Assert.Equal(E_INVALIDARG, error.ErrorCode);
    }

    [Fact]
    public void TempBuffersStayInlineUpTo128BytesAndGoToTheHeapAbove()
    {
        // 132 bytes is a 4-byte data pointer followed by the 128 inline bytes, so inline storage
        // starts at buffer + 4.
        var buffer = Module1.InitTempBuffer(New<ATL.CTempBuffer>(132));
        // A 128-byte request fills the inline bytes exactly.
        Assert.Equal((nint)buffer + 4, (nint)Module1.AllocateTempBuffer(buffer, 128));
        Module1.DestroyTempBuffer(buffer);

        // 129 bytes is one past the inline capacity, so the buffer takes heap memory and records
        // it as its data pointer. Writing heap[128] touches the last requested byte.
        sbyte* heap = Module1.AllocateTempBuffer(buffer, 129);
        Assert.NotEqual((nint)buffer + 4, (nint)heap);
        Assert.Equal((nint)heap, (nint)Module1.GetTempBufferData(buffer));
        heap[128] = 1;
        // Each use ends with DestroyTempBuffer, once holding inline data and once holding heap
        // data.
        Module1.DestroyTempBuffer(buffer);
    }

    [Theory]
    [InlineData(0, null)]
    [InlineData(80, null)]
    [InlineData(12, typeof(OutOfMemoryException))]
    [InlineData(22, typeof(ArgumentException))]
    [InlineData(34, typeof(ArgumentException))]
    [InlineData(5, typeof(ArgumentException))]
    public void AfxCrtErrorCheckPassesOnlySuccessAndTruncation(int code, Type thrown)
    {
        // A code that passes comes back unchanged. Each other listed code becomes the exception
        // beside it: 12 gives OutOfMemoryException, and 22, 34 and 5 give ArgumentException.
        if (thrown == null) Assert.Equal(code, Module1.AfxCrtErrorCheck(code));
        else Assert.Throws(thrown, () => Module1.AfxCrtErrorCheck(code));
    }

    [Fact]
    public void ErrorReporting()
    {
        // New<char>(8) is 8 bytes, room for four wide characters.
        char* copy = New<char>(8);
        char* source = New<char>(8);
        source[0] = 'a';
        source[1] = 'b';
        source[2] = 'c';
        // A 4-character destination holds "abc" plus its terminator. A size of 3 leaves no room
        // for the terminator, so the next call throws ArgumentException.
        Module1.CopyWideString(copy, 4, source);
        Assert.Equal("abc", new string(copy));
        Assert.Throws<ArgumentException>(() => Module1.CopyWideString(copy, 3, source));

        // ThrowHResult turns this HRESULT into an OutOfMemoryException, not a COMException.
        Assert.Throws<OutOfMemoryException>(() => Module1.ThrowHResult(unchecked((int)0x8007000E)));
        // A failure code is thrown with the code kept in ErrorCode. The value 1 has its top bit
        // clear and passes without throwing.
        Assert.Equal(E_INVALIDARG, Assert.Throws<COMException>(() => Module1.CheckComError(E_INVALIDARG)).ErrorCode);
        Module1.CheckComError(1);
    }

    [Fact]
    public void ThrowLastWin32ErrorMapsTheCodeIntoTheWin32Facility()
    {
        // DeleteFile returns 0 for a path that does not exist, leaving the last error that
        // ThrowLastWin32Error then raises.
        Assert.Equal(0, Module1.DeleteFile(Text("/nonexistent/file")));
        var error = Assert.Throws<COMException>(() => Module1.ThrowLastWin32Error());
        // The expected ErrorCode is that last error placed in the Win32 facility of an HRESULT.
        Assert.Equal(unchecked((int)0x80070002), error.ErrorCode);
    }

    [Fact]
    public void MemoryAndObjectLifetime()
    {
        // Writing memory[63] shows that all 64 bytes are usable.
        byte* memory = (byte*)Module1.AllocateMemory(64);
        memory[63] = 1;
        // Placement new builds in the given block and returns that same pointer; after the
        // matching delete, FreeMemory releases the block.
        Assert.Equal((nint)memory, (nint)Module1.@new(64, memory));
        Module1.delete(memory, memory);
        Module1.FreeMemory(memory);

        void* block = Module1.AllocateObjectMemory(16);
        void** slot = (void**)Module1.malloc(4);
        *(int*)slot = 7;
        // The exchange stores block in the slot and returns the 7 the slot held before.
        Assert.Equal((nint)7, (nint)Module1.InterlockedExchangePointer(slot, block));
        Assert.Equal((int)block, *(int*)slot);
        Module1.DeleteObjectMemory(block);

        // An 8-byte fixed buffer is a data pointer followed by inline bytes from offset 4.
        ATL.CFixedBuffer* fixedBuffer = New<ATL.CFixedBuffer>(8);
        *(int*)fixedBuffer = (int)fixedBuffer + 4;
        // The buffer is destroyed first while its data pointer aims at its own inline bytes. It is
        // destroyed again after the pointer is set to a 32-byte heap block, which
        // GetFixedBufferData returns as is.
        Module1.DestroyFixedBuffer(fixedBuffer);
        *(int*)fixedBuffer = (int)Module1.malloc(32);
        Assert.Equal(*(int*)fixedBuffer, (int)Module1.GetFixedBufferData(fixedBuffer));
        Module1.DestroyFixedBuffer(fixedBuffer);
    }

    [Fact]
    public void ComStringsAndVariants()
    {
        // A CComBSTR is one int holding the BSTR pointer.
        ATL.CComBSTR* source = New<ATL.CComBSTR>(4);
        *(int*)source = (int)Module1.SysAllocStringByteLen(Text("ab\0cd"), 5);
        // The 5-byte BSTR has a NUL at byte 2. The copy is a new allocation whose byte length
        // stays 5 and whose byte 4 is 'd', so the bytes past the embedded NUL are copied too.
        ATL.CComBSTR* copy = Module1.CopyComBstr(New<ATL.CComBSTR>(4), source);
        Assert.NotEqual(*(int*)source, *(int*)copy);
        Assert.Equal(5u, Module1.SysStringByteLen((char*)*(int*)copy));
        Assert.Equal((sbyte)'d', ((sbyte*)*(int*)copy)[4]);
        Assert.Equal(5u, Module1.SysStringByteLen(Module1.CopyBstr(copy)));
        Assert.False(Module1.IsBstrEmpty(copy));
        Assert.True(Module1.IsBstrEmpty(New<ATL.CComBSTR>(4)));

        // A 16-byte VARIANT has its type word at 0 and, at ushort index 4 (byte 8), the BSTR
        // pointer; type 8 is the BSTR case.
        ushort* variant = New<ushort>(16);
        variant[0] = 8;
        *(int*)(variant + 4) = *(int*)source;
        // Copying the variant duplicates its BSTR: the type stays 8, and the pointer at byte 8
        // differs from the source's.
        ATL.CComVariant* variantCopy = Module1.CopyComVariant(New<ATL.CComVariant>(16), (ATL.CComVariant*)variant);
        Assert.Equal(8, *(ushort*)variantCopy);
        Assert.NotEqual(*(int*)source, *(int*)((nint)variantCopy + 8));
        // A BSTR variant may hold a null BSTR; a variant copied onto itself keeps its BSTR.
        ushort* nullBstr = New<ushort>(16);
        nullBstr[0] = 8;
        // The first call fills nullBstr from variantCopy. Copying nullBstr onto itself then keeps
        // that BSTR, whose byte 4 is still 'd'.
        Assert.Equal(0, Module1.CopyVariant((ATL.CComVariant*)nullBstr, (tagVARIANT*)variantCopy));
        Assert.Equal(0, Module1.CopyVariant((ATL.CComVariant*)nullBstr, (tagVARIANT*)nullBstr));
        Assert.Equal((sbyte)'d', ((sbyte*)*(int*)(nullBstr + 4))[4]);

        // CopyComVariant cannot copy type 99. It throws a COMException, and afterwards the
        // target's type reads 10.
        variant[0] = 99;
        Assert.Throws<COMException>(() => Module1.CopyComVariant(variantCopy, (ATL.CComVariant*)variant));
        Assert.Equal(10, *(ushort*)variantCopy);
        // The _variant_t copy refuses the same type with a COMException too.
        Assert.Throws<COMException>(() => Module1.CopyVariantT(New<_variant_t>(16), (_variant_t*)variant));

        int* data = New<int>(12);
        _bstr_t* bstr = New<_bstr_t>(4);
        *(int*)bstr = (int)data;
        // The copy, the AddRef and the direct AddRefBstrData each add one reference to the same
        // Data_t, and the last call is expected to return 3.
        Module1.CopyBstrT(New<_bstr_t>(4), bstr);
        Module1.AddRefBstrT(bstr);
        Assert.Equal(3u, Module1.AddRefBstrData((_bstr_t.Data_t*)data));
    }

    [Fact]
    public void MfcCollections()
    {
        // A CStringArray holds its data pointer at 4, its size at 8 and its capacity at 12, so 20
        // bytes covers it.
        CStringArray* array = New<CStringArray>(20);
        // AddToStringArray returns the new element's index: 0 for the text overload, then 1 for
        // the CString one.
        Assert.Equal(0, Module1.AddToStringArray(array, Text("first")));
        ATL.CStringT* second = New<ATL.CStringT>(4);
        Module1.AssignString(second, (uint)Text("second"));
        Assert.Equal(1, Module1.AddToStringArray(array, second));
        Assert.Equal(2, Module1.GetStringArraySize(array));
        // Element 1 is a CString, one int pointing at its ANSI text.
        Assert.Equal("second", Read((void*)*(int*)Module1.GetStringArrayElement(array, 1)));
        // Index 2 equals the size and -1 is below zero; both throw ArgumentException.
        Assert.Throws<ArgumentException>(() => Module1.GetStringArrayElement(array, 2));
        Assert.Throws<ArgumentException>(() => Module1.GetStringArrayElement(array, -1));
        Module1.ClearStringArray(array);
        Assert.Equal(0, Module1.GetStringArraySize(array));

        int* words = New<int>(20);
        // The word array's size is the int at byte 8, and the list's head position is the int at
        // byte 4.
        words[2] = 3;
        Assert.Equal(3, Module1.GetWordArraySize((CWordArray*)words));
        int* list = New<int>(28);
        list[1] = 0x1234;
        Assert.Equal((nint)0x1234, (nint)Module1.GetListHeadPosition((CObList*)list));
    }

    [Fact]
    public void WindowAndControlWrappers()
    {
        CImportExport* wizard = Wizard();
        CListBox* list = ListBox(wizard, 2596);
        Module1.AddListBoxString(list, Text("Catalogs"));
        // Inserting "Symbols" at 0 moves "Catalogs" to index 1, which then gets item data 42.
        Module1.InsertListBoxString(list, 0, Text("Symbols"));
        Module1.SetListBoxItemData(list, 1, 42);
        // Starting from -1 searches the whole list. "cat" matches "Catalogs" as a prefix, and the
        // exact search matches "CATALOGS" without regard to case.
        Assert.Equal(1, Module1.FindListBoxString(list, -1, Text("cat")));
        Assert.Equal(42u, Module1.GetListBoxItemData(list, Module1.FindListBoxStringExact(list, 0, Text("CATALOGS"))));
        Assert.Equal(1, Module1.SetListBoxCurSel(list, 1));
        // DeleteListBoxString returns the count left, 1.
        Assert.Equal(1, Module1.DeleteListBoxString(list, 0));
        Assert.Equal(1, Module1.GetListBoxCount(list));
        Module1.ResetListBoxContent(list);
        Assert.Equal(0, Module1.GetListBoxCount(list));
        // A control with no window yet keeps nothing and answers 0.
        CListBox* unbound = New<CListBox>(84);
        Module1.AddListBoxString(unbound, Text("lost"));
        Assert.Equal(0, Module1.GetListBoxCount(unbound));

        // The button at 3200, the list view at 620 and the progress bar at 800 are further members
        // of the wizard.
        CButton* button = (CButton*)((nint)wizard + 3200);
        Module1.SetButtonCheck(button, 1);
        Assert.Equal(1, Module1.GetButtonCheck(button));

        CListCtrl* listView = (CListCtrl*)((nint)wizard + 620);
        // Inserting at index 5 into an empty list view returns the index used, 0.
        Assert.Equal(0, Module1.InsertListItem(listView, 5, Text("row")));
        Assert.Equal(1, Module1.GetListItemCount(listView));
        Assert.Equal(1, Module1.DeleteAllListItems(listView));
        Assert.Equal(0, Module1.GetListItemCount(listView));

        // Column 3 is asked for, but the column lands at index 0. Its width can then be set on
        // column 0 but not on the absent column 1.
        Assert.Equal(0, Module1.InsertListColumn(listView, 3, (tagLVCOLUMNA*)New<int>(28)));
        Assert.Equal(1, Module1.SetListColumnWidth(listView, 0, -1));
        Assert.Equal(0, Module1.SetListColumnWidth(listView, 1, 80));
        // SetListExtendedStyle returns the style it replaces: 0 at first, then the 0x20 set by the
        // first call.
        Assert.Equal(0u, Module1.SetListExtendedStyle(listView, 0x20));
        Assert.Equal(0x20u, Module1.SetListExtendedStyle(listView, 0x1));

        CProgressCtrl* progress = (CProgressCtrl*)((nint)wizard + 800);
        // With range 0 to 50, SetProgressPos returns the previous position. It returns 0, then 50,
        // which shows that 80 was clamped to the top of the range; SetProgressStep likewise
        // returns the step it replaces, 10.
        Module1.SetProgressRange(progress, 0, 50);
        Assert.Equal(0, Module1.SetProgressPos(progress, 80));
        Assert.Equal(50, Module1.SetProgressPos(progress, 10));
        Assert.Equal(10, Module1.SetProgressStep(progress, 1));

        CWnd* control = (CWnd*)list;
        Assert.Equal(Handle(control), (int)Module1.GetWindowHandle(control));
        // The child test runs one way: the list is a child of the wizard, not the reverse.
        Assert.Equal(1, Module1.IsChildWindow((CWnd*)wizard, control));
        Assert.Equal(0, Module1.IsChildWindow(control, (CWnd*)wizard));
        // The parent comes back as the wizard object itself, because creating the dialog recorded
        // the wizard against its handle.
        Assert.Equal((nint)wizard, (nint)Module1.GetParentWindow(control));
        // BeginModalState and EndModalState set and clear the Disabled flag on the wizard's
        // window.
        Module1.BeginModalState((CWnd*)wizard);
        Assert.True(Module1.Window.Of(Handle(wizard)).Disabled);
        Module1.EndModalState((CWnd*)wizard);
        Assert.False(Module1.Window.Of(Handle(wizard)).Disabled);
        Assert.True(Module1.AfxGetApp() != null);
        // No cursor with id 130 is found, so LoadAppCursor gives null.
        Assert.True(Module1.LoadAppCursor(Module1.AfxGetApp(), 130) == null);

        // A control window with no menu gives null. Once the wizard's window records menu handle
        // 0x700, GetWindowMenu returns a CMenu whose handle reads back as 0x700.
        Assert.True(Module1.GetWindowMenu(control) == null);
        Module1.Window.Of(Handle(wizard)).Menu = 0x700;
        Assert.Equal((nint)0x700, (nint)Module1.GetMenuHandle(Module1.GetWindowMenu((CWnd*)wizard)));
        Module1.Window.Of(Handle(wizard)).Timers.Add(5);
        // A timer can be killed only once: the call gives 1 while id 5 is registered and 0 after
        // it is gone.
        Assert.Equal(1, Module1.KillWindowTimer((CWnd*)wizard, 5));
        Assert.Equal(0, Module1.KillWindowTimer((CWnd*)wizard, 5));
        // WindowMessageBox takes the first button of style 4, which its table maps to 6, and
        // records the text in LastMessageBox.
        Assert.Equal(6, Module1.ShowMessageBox((CWnd*)wizard, Text("Import?"), Text("Import"), 4));
        Assert.Equal("Import?", Module1.LastMessageBox);
    }

    [Fact]
    public void ImportExportWizardStepsForwardAndBack()
    {
        CImportExport* wizard = Wizard();
        // Next and the alternate Next each advance one step, reaching 2. Back then stores 1 at
        // offset 244, which ShowImportExportStep copies to the window.
        Module1.OnStepNext(wizard);
        Module1.OnStepNextAlternate(wizard);
        Assert.Equal(2, Module1.Window.Of(Handle(wizard)).WizardStep);
        Module1.OnStepBack(wizard);
        Assert.Equal(1, *(int*)((nint)wizard + 244));
        Assert.Equal(1, Module1.Window.Of(Handle(wizard)).WizardStep);
        // GetMessageMap returns the dialog's own map, the one ImportExportGetThisMessageMap builds
        // on first call and caches.
        Assert.True(Module1.ImportExportGetMessageMap(wizard) == Module1.ImportExportGetThisMessageMap());
    }

    [Fact]
    public void ResetImportExportSelectionUnchecksAndClearsBothLists()
    {
        CImportExport* wizard = Wizard();
        // 2764 is the check list box and 2680 the other list box; 2596 is the list that the reset
        // empties.
        CListBox* checkList = ListBox(wizard, 2764);
        CListBox* otherList = ListBox(wizard, 2680);
        Module1.AddListBoxString(ListBox(wizard, 2596), Text("cleared"));
        foreach (string name in new[] { "a", "b" })
        {
            int index = Module1.AddListBoxString(checkList, Text(name));
            // Checks are set directly on the window's items, and each item also gets data 9.
            Module1.Window.Of(Handle(checkList)).Items[index].Check = 1;
            Module1.SetListBoxItemData(checkList, index, 9);
        }
        Module1.AddListBoxString(otherList, Text("c"));
        Module1.SetListBoxCurSel(checkList, 1);
        Module1.SetListBoxCurSel(otherList, 0);

        Module1.ResetImportExportSelection(wizard);

        Assert.Equal(0, Module1.GetListBoxCount(ListBox(wizard, 2596)));
        Assert.All(Module1.Window.Of(Handle(checkList)).Items, item => Assert.Equal((0, 0), (item.Check, item.Data)));
        Assert.Equal(-1, Module1.GetListBoxCurSel(checkList));
        Assert.Equal(-1, Module1.GetListBoxCurSel(otherList));
    }

    [Theory]
    [InlineData(0x100, 9, 1, 0)]
    [InlineData(0x100, 13, 1, 40)]
    [InlineData(0x100, 65, 0, 0)]
    // A click with Shift and Ctrl held carries 13 in wParam too: it is no key.
    [InlineData(0x201, 13, 0, 0)]
    public void PreTranslateMessageSwallowsTabAndTurnsEnterIntoDownInACheckList(int type, int key, int handled, int sent)
    {
        CImportExport* wizard = Wizard();
        int checkList = Handle(ListBox(wizard, 2764));
        // Recording the check list box class on this window makes IsKindOf succeed for it.
        Module1.Window.Of(checkList).RuntimeClass = (nint)Module1.GetCheckListBoxClass();
        // Focus goes to a new window created as a child of the check list box.
        Module1.Window.Focus = Module1.Window.Create(checkList, 0).Handle;
        // The message is read as ints: the message type at [1] and the key in wParam at [2].
        int* message = New<int>(28);
        message[1] = type;
        message[2] = key;
        // Tab (9) is handled with nothing sent. Enter (13) is handled by sending key 40 to the
        // wizard. Any other key, or a non-key message carrying 13, is left unhandled.
        Assert.Equal(handled, Module1.ImportExportPreTranslateMessage(wizard, (tagMSG*)message));
        Assert.Equal(sent, Module1.Window.Of(Handle(wizard)).LastKeyDown);
    }

    [Fact]
    public void ImportExportTextCheckStateAndLeadingDollar()
    {
        CImportExport* wizard = Wizard();
        // OnReceiveText stores the text in the CString at offset 612 and returns 1.
        Assert.Equal(1, Module1.OnReceiveText(wizard, (uint)Text("$\u00A312"), 0));
        ATL.CStringT* text = (ATL.CStringT*)((nint)wizard + 612);
        // One leading '$' is removed, so the 0xA3 byte leads and "12" follows it.
        Module1.TrimLeadingDollar(wizard, text);
        // The ANSI byte of the pound sign (0xA3) stays as it is.
        Assert.Equal(0xA3, *(byte*)*(int*)text);
        Assert.Equal("12", Read((void*)(*(int*)text + 1)));
        // With no '$' in front, a second trim changes nothing. Trimming an emptied CString is run
        // as well.
        Module1.TrimLeadingDollar(wizard, text);
        Assert.Equal(0xA3, *(byte*)*(int*)text);
        Module1.EmptyString(text);
        Module1.TrimLeadingDollar(wizard, text);

        *(int*)((nint)wizard + 3232) = Module1.Window.Create(Handle(wizard), 0).Handle;
        // The 3200 button starts unchecked. SendCheck then sets states 1 and 2 on the window at
        // 3232, and the byte at 3284 becomes 1, then 0.
        Module1.SetButtonCheck((CButton*)((nint)wizard + 3200), 0);
        SendCheck(wizard, 1);
        Assert.Equal(1, *(sbyte*)((nint)wizard + 3284));
        SendCheck(wizard, 2);
        Assert.Equal(0, *(sbyte*)((nint)wizard + 3284));
    }

    private static void SendCheck(CImportExport* wizard, int state)
    {
        // Message 0xF1 sets the state from wParam on the window at 3232.
        // UpdateImportExportCheckState then carries that state into the dialog.
        Module1.SendMessage((HWND__*)*(int*)((nint)wizard + 3232), 0xF1u, (uint)state, 0);
        Module1.UpdateImportExportCheckState(wizard);
    }

    [Fact]
    public void TimeValues()
    {
        ATL.CTime* time = New<ATL.CTime>(8);
        // InitCurrentTime stores Unix seconds, checked to fall within the last 5 seconds.
        Module1.InitCurrentTime(time);
        Assert.InRange(*(long*)time, DateTimeOffset.UtcNow.ToUnixTimeSeconds() - 5, DateTimeOffset.UtcNow.ToUnixTimeSeconds());
        Module1.InitTime(time, 1234567890123L);
        // CopyFileTimeSpan copies the 8-byte value unchanged.
        var span = Module1.CopyFileTimeSpan(New<ATL.CFileTimeSpan>(8), (ATL.CFileTimeSpan*)time);
        Assert.Equal(1234567890123L, *(long*)span);
    }

    [Fact]
    public void SelectPlatformThunkTakesTheNtFunctionHere()
    {
        void** slot = (void**)Module1.malloc(4);
        // Of the two candidates, the second (0x200) is stored, and bit 0 of StaticInitFlags is set
        // to show that IsWin9x has been decided.
        Module1.SelectPlatformThunk(slot, (void*)0x100, (void*)0x200);
        Assert.Equal(0x200, *(int*)slot);
        Assert.Equal(1u, Module1.StaticInitFlags & 1u);
    }

    [Fact]
    public void ExcelDispatchCopiesShareTheDispatchAndAddAReference()
    {
        int* application = New<int>(8);
        application[0] = 0x5150;
        // Copying the application, then copying that copy into a Range, adds two references to
        // dispatch 0x5150.
        var copy = (COleDispatchDriver*)Module1.CopyApplication(New<_Application>(8), (_Application*)application);
        Module1.CopyRange(New<Range>(8), (Range*)copy);
        Assert.Equal(0x5150, *(int*)copy);
        Assert.Equal(2, Module1.DispatchReferences[0x5150]);
        // Destroying one copy releases one reference and clears its dispatch pointer.
        Module1.DestroyDispatchDriver(copy);
        Assert.Equal(0, *(int*)copy);
        Assert.Equal(1, Module1.DispatchReferences[0x5150]);
        // A driver that no copy made is released too.
        int* attached = New<int>(8);
        attached[0] = 0x6160;
        // The 1 is the auto-release flag at offset 4. Dispatch 0x6160 has no count, yet its
        // pointer is still cleared.
        attached[1] = 1;
        Module1.DestroyDispatchDriver((COleDispatchDriver*)attached);
        Assert.Equal(0, attached[0]);
    }

    [Fact]
    public void RegisterExitHandlerRegistersBfu()
    {
        // RegisterExitHandler goes through _atexit_m, which adds ModuleExitHandler's function
        // pointer to ExitHandlers.
        Module1.RegisterExitHandler();
        Assert.Contains((nint)(delegate*<void>)&Module1.ModuleExitHandler, Module1.ExitHandlers);
    }

    [Fact]
    public void AccessorsOfExceptionsDocumentsViewsAndPlexes()
    {
        byte* error = New<byte>(40);
        // A std exception's message string starts at byte 12; text under 16 characters sits inline
        // there.
        Marshal.Copy(System.Text.Encoding.ASCII.GetBytes("bad index\0"), 0, (IntPtr)(error + 12), 10);
        Assert.Equal("bad index", Read(Module1.GetLogicErrorMessage((std.logic_error*)error)));
        *(int*)(error + 12) = (int)Text("a message longer than sixteen");
        *(int*)(error + 32) = 31;
        // A capacity of 31 at byte 32 (offset 20 of the string) is 16 or more, so the text is read
        // through the pointer at byte 12.
        Assert.Equal("a message longer than sixteen", Read(Module1.GetRuntimeErrorMessage((std.runtime_error*)error)));

        int* view = New<int>(88);
        // The view's document pointer is the int at byte 84 (index 21). The path name is at byte
        // 32, and a plex's data follows its 4-byte header.
        view[21] = 0x4321;
        Assert.Equal((nint)0x4321, (nint)Module1.GetViewDocument((CProjectSpecView*)view));
        Assert.Equal((nint)view + 32, (nint)Module1.GetDocumentPathName((CDocument*)view));
        Assert.Equal((nint)view + 4, (nint)Module1.GetPlexData((CPlex*)view));
        Assert.True(Module1.GetGdiHandle(null) == null);
    }
}
