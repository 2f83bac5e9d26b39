// Stand-in for the MFC and ATL library functions and members that Module1 calls (MFC is not here).
// Objects are read at the offsets Module1 uses: a window's handle at 32, a CMenu's at 4; a CString
// (CStringT) is one int pointing at ANSI text, 0 when empty.
// ANSI text keeps its bytes: each byte is one character (Latin-1) both ways.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

internal unsafe partial class Module1
{
    private static void* moduleState;
    private static readonly Dictionary<int, nint> windowObjects = new Dictionary<int, nint>();
    private static readonly Dictionary<int, nint> menuObjects = new Dictionary<int, nint>();
    internal static readonly Dictionary<int, int> DispatchReferences = new Dictionary<int, int>();
    internal static readonly List<nint> ExitHandlers = new List<nint>();
    internal static string LastMessageBox;
    private static AFX_MSGMAP* importExportMessageMap;
    private static void* checkListBoxClass;
    private static readonly System.Text.Encoding Ansi = System.Text.Encoding.GetEncoding(28591);

    internal static void AfxThrowMemoryException()
    {
        throw new OutOfMemoryException();
    }

    internal static void AfxThrowInvalidArgException()
    {
        throw new ArgumentException();
    }

    internal static void AfxThrowOleException(int hr)
    {
        throw new COMException(null, hr);
    }

    internal static void _com_issue_error(int hr)
    {
        throw new COMException(null, hr);
    }

    internal static void AfxTryCleanup()
    {
    }

    /// <summary>The module state of the host program; offset 4 holds its application object.</summary>
    internal static unsafe void* AfxGetModuleState()
    {
        if (moduleState == null)
        {
            moduleState = malloc(64);
            *(int*)((nint)moduleState + 4) = (int)malloc(256);
        }

        return moduleState;
    }

    /// <summary>The module is its own resource module.</summary>
    internal static unsafe void* AfxFindResourceHandle(sbyte* lpszName, sbyte* lpszType)
    {
        return AfxGetModuleState();
    }

    internal static unsafe int _atexit_m(delegate*<void> function)
    {
        if (ExitHandlers.Count == 0)
        {
            AppDomain.CurrentDomain.ProcessExit += RunExitHandlers;
        }

        ExitHandlers.Add((nint)function);
        return 0;
    }

    /// <summary>The registered handlers run once as the process exits, the last registered first.</summary>
    private static unsafe void RunExitHandlers(object sender, EventArgs e)
    {
        for (int i = ExitHandlers.Count - 1; i >= 0; i--)
        {
            ((delegate*<void>)ExitHandlers[i])();
        }

        ExitHandlers.Clear();
    }

    /// <summary>The exit handler: nothing of the program's is held here to release.</summary>
    internal static void ModuleExitHandler()
    {
    }

    private static unsafe Window DialogItem(CDataExchange* pDX, int nIDC)
    {
        int dialog = *(int*)(*(int*)((nint)pDX + 4) + 32);
        return Window.Child(dialog, nIDC);
    }

    private static unsafe bool SaveAndValidate(CDataExchange* pDX)
    {
        return *(int*)pDX != 0;
    }

    /// <summary>Attaches the dialog item to the control member unless it has a window already.</summary>
    internal static unsafe void DDX_Control(CDataExchange* pDX, int nIDC, CWnd* rControl)
    {
        if (*(int*)((nint)rControl + 32) == 0)
        {
            int handle = DialogItem(pDX, nIDC).Handle;
            *(int*)((nint)rControl + 32) = handle;
            windowObjects[handle] = (nint)rControl;
        }
    }

    internal static unsafe void DDX_Text(CDataExchange* pDX, int nIDC, ATL.CStringT* value)
    {
        Window item = DialogItem(pDX, nIDC);
        if (SaveAndValidate(pDX))
        {
            SetString(value, item.Text);
        }
        else
        {
            item.Text = GetString((ATL.CSimpleStringT*)value);
        }
    }

    internal static unsafe void DDX_Check(CDataExchange* pDX, int nIDC, int* value)
    {
        Window item = DialogItem(pDX, nIDC);
        if (SaveAndValidate(pDX))
        {
            *value = item.Check;
        }
        else
        {
            item.Check = *value;
        }
    }

    private static unsafe string GetString(ATL.CSimpleStringT* value)
    {
        return *(int*)value == 0 ? "" : AnsiString((sbyte*)*(int*)value);
    }

    private static unsafe string AnsiString(sbyte* text)
    {
        int length = 0;
        while (text[length] != 0)
        {
            length++;
        }

        return new string(text, 0, length, Ansi);
    }

    private static unsafe void SetString(ATL.CStringT* value, string text)
    {
        EmptyString(value);
        if (text.Length > 0)
        {
            byte[] bytes = Ansi.GetBytes(text);
            byte* copy = (byte*)malloc((uint)bytes.Length + 1);
            Marshal.Copy(bytes, 0, (IntPtr)copy, bytes.Length);
            copy[bytes.Length] = 0;
            *(int*)value = (int)copy;
        }
    }

    /// <summary>CString Empty.</summary>
    internal static unsafe void EmptyString(ATL.CStringT* value)
    {
        free((void*)*(int*)value);
        *(int*)value = 0;
    }

    /// <summary>CString assignment from text.</summary>
    internal static unsafe void AssignString(ATL.CStringT* value, uint lpsz)
    {
        SetString(value, lpsz == 0 ? "" : AnsiString((sbyte*)lpsz));
    }

    /// <summary>CString IsEmpty.</summary>
    internal static unsafe bool IsStringEmpty(ATL.CSimpleStringT* value)
    {
        return GetString(value).Length == 0;
    }

    /// <summary>CString GetAt; an index outside the string is an invalid argument.</summary>
    internal static unsafe sbyte GetStringAt(ATL.CSimpleStringT* value, int iChar)
    {
        if (iChar < 0 || iChar >= GetString(value).Length)
        {
            AfxThrowInvalidArgException();
        }

        return ((sbyte*)*(int*)value)[iChar];
    }

    /// <summary>CString TrimLeft(char).</summary>
    internal static unsafe ATL.CStringT* TrimStringLeft(ATL.CStringT* value, sbyte chTarget)
    {
        SetString(value, GetString((ATL.CSimpleStringT*)value).TrimStart((char)(byte)chTarget));
        return value;
    }

    /// <summary>CStringArray SetSize: m_pData at 4, m_nSize at 8, m_nMaxSize at 12.</summary>
    internal static unsafe void SetStringArraySize(CStringArray* self, int nNewSize, int nGrowBy)
    {
        int* data = (int*)*(int*)((nint)self + 4);
        int size = *(int*)((nint)self + 8);
        int max = *(int*)((nint)self + 12);
        for (int i = nNewSize; i < size; i++)
        {
            EmptyString((ATL.CStringT*)&data[i]);
        }

        if (nNewSize == 0)
        {
            free(data);
            data = null;
            max = 0;
        }
        else if (nNewSize > max)
        {
            int* grown = (int*)malloc((uint)nNewSize * 4);
            for (int i = 0; i < nNewSize; i++)
            {
                grown[i] = i < size ? data[i] : 0;
            }

            free(data);
            data = grown;
            max = nNewSize;
        }
        else
        {
            for (int i = size; i < nNewSize; i++)
            {
                data[i] = 0;
            }
        }

        *(int*)((nint)self + 4) = (int)data;
        *(int*)((nint)self + 8) = nNewSize;
        *(int*)((nint)self + 12) = max;
    }

    /// <summary>CStringArray SetAtGrow.</summary>
    internal static unsafe void SetStringArrayAtGrow(CStringArray* self, int nIndex, sbyte* newElement)
    {
        if (nIndex >= *(int*)((nint)self + 8))
        {
            SetStringArraySize(self, nIndex + 1, -1);
        }

        AssignString((ATL.CStringT*)(*(int*)((nint)self + 4) + nIndex * 4), (uint)newElement);
    }

    internal static unsafe void SetStringArrayAtGrow(CStringArray* self, int nIndex, ATL.CStringT* newElement)
    {
        SetStringArrayAtGrow(self, nIndex, (sbyte*)*(int*)newElement);
    }

    /// <summary>The object kept for a handle, made with the handle at the offset when first asked for.</summary>
    private static nint FromHandle(Dictionary<int, nint> objects, int handle, uint size, int offset)
    {
        if (!objects.TryGetValue(handle, out nint wrapper))
        {
            wrapper = (nint)malloc(size);
            *(int*)(wrapper + offset) = handle;
            objects[handle] = wrapper;
        }

        return wrapper;
    }

    /// <summary>CMenu FromHandle.</summary>
    internal static unsafe CMenu* MenuFromHandle(HMENU__* hMenu)
    {
        return hMenu == null ? null : (CMenu*)FromHandle(menuObjects, (int)hMenu, 8, 4);
    }

    /// <summary>CWnd FromHandle: the attached object, else a temporary one.</summary>
    internal static unsafe CWnd* WindowFromHandle(HWND__* hWnd)
    {
        return hWnd == null ? null : (CWnd*)FromHandle(windowObjects, (int)hWnd, 40, 32);
    }

    /// <summary>MessageBox: no one answers here, so the first button of the style is taken.</summary>
    internal static unsafe int WindowMessageBox(CWnd* self, sbyte* lpszText, sbyte* lpszCaption, uint nType)
    {
        LastMessageBox = new string(lpszText);
        int[] firstButton = { 1, 1, 3, 6, 6, 4, 2 };
        return (nType & 0xF) < 7 ? firstButton[nType & 0xF] : 1;
    }

    /// <summary>CWnd Default: no window procedure runs here, so the default answer is 0.</summary>
    internal static unsafe int CallWindowDefault(CWnd* self)
    {
        return 0;
    }

    /// <summary>CDialog Create: the modeless dialog gets its window, a child of the parent's.</summary>
    internal static unsafe int CreateDialogFromTemplate(CDialog* self, sbyte* lpszTemplateName, CWnd* pParentWnd)
    {
        Window dialog = Window.Create(pParentWnd == null ? 0 : *(int*)((nint)pParentWnd + 32), 0);
        *(int*)((nint)self + 32) = dialog.Handle;
        windowObjects[dialog.Handle] = (nint)self;
        return 1;
    }

    /// <summary>CListBox destructor: the window goes with it.</summary>
    internal static unsafe void DestroyListBox(CListBox* self)
    {
        int handle = *(int*)((nint)self + 32);
        if (handle != 0)
        {
            Window.Destroy(handle);
            windowObjects.Remove(handle);
            *(int*)((nint)self + 32) = 0;
        }
    }

    /// <summary>COleDispatchDriver ReleaseDispatch: m_lpDispatch at 0, m_bAutoRelease at 4.</summary>
    internal static unsafe void ReleaseDispatchDriver(COleDispatchDriver* self)
    {
        int dispatch = *(int*)self;
        if (dispatch != 0 && *(int*)((nint)self + 4) != 0 && DispatchReferences.ContainsKey(dispatch))
        {
            DispatchReferences[dispatch]--;
        }

        *(int*)self = 0;
    }

    /// <summary>COleDispatchDriver copy: shares the dispatch pointer and adds a reference.</summary>
    internal static unsafe void CopyDispatchDriver(COleDispatchDriver* self, COleDispatchDriver* dispatchSrc)
    {
        int dispatch = *(int*)dispatchSrc;
        *(int*)self = dispatch;
        if (dispatch != 0)
        {
            DispatchReferences.TryGetValue(dispatch, out int count);
            DispatchReferences[dispatch] = count + 1;
        }

        *(int*)((nint)self + 4) = 1;
    }

    /// <summary>CListCtrl InsertItem: sends LVM_INSERTITEMA with an LVITEMA.</summary>
    internal static unsafe int InsertListItemWithMask(CListCtrl* self, uint nMask, int nItem, sbyte* lpszItem, uint nState, uint nStateMask, int nImage, int lParam)
    {
        int* item = (int*)malloc(40);
        item[0] = (int)nMask;
        item[1] = nItem;
        item[2] = 0;
        item[3] = (int)nState;
        item[4] = (int)nStateMask;
        item[5] = (int)lpszItem;
        item[7] = nImage;
        item[8] = lParam;
        int index = SendMessageA((HWND__*)*(int*)((nint)self + 32), 0x1007u, 0u, (int)item);
        free(item);
        return index;
    }

    /// <summary>The message of a std exception: a std::string, inline up to 15 chars, else a pointer.</summary>
    internal static unsafe sbyte* GetBasicStringText(std.basic_string* self)
    {
        return *(uint*)((nint)self + 20) >= 16u ? (sbyte*)*(int*)self : (sbyte*)self;
    }

    /// <summary>The Import/Export dialog's message map: no base map and an empty entry list.</summary>
    internal static unsafe AFX_MSGMAP* ImportExportGetThisMessageMap()
    {
        if (importExportMessageMap == null)
        {
            importExportMessageMap = (AFX_MSGMAP*)malloc(32);
            *(int*)((nint)importExportMessageMap + 4) = (int)importExportMessageMap + 8;
        }

        return importExportMessageMap;
    }

    /// <summary>Shows the wizard step held at offset 244 in the dialog.</summary>
    internal static unsafe void ShowImportExportStep(CImportExport* self)
    {
        Window.Of(*(int*)((nint)self + 32)).WizardStep = *(int*)((nint)self + 244);
    }

    /// <summary>CCheckListBox SetCheck.</summary>
    internal static unsafe void SetCheckListCheck(CCheckListBox* self, int nIndex, int nCheck)
    {
        List<Item> items = Window.Of(*(int*)((nint)self + 32)).Items;
        if (nIndex >= 0 && nIndex < items.Count)
        {
            items[nIndex].Check = nCheck;
        }
    }

    /// <summary>The runtime class that the Tab and Enter handling tests for: a check list box.</summary>
    internal static unsafe void* GetCheckListBoxClass()
    {
        if (checkListBoxClass == null)
        {
            checkListBoxClass = malloc(4);
        }

        return checkListBoxClass;
    }

    /// <summary>CObject IsKindOf, read from the window's recorded class.</summary>
    internal static unsafe int IsKindOf(CObject* self, void* pClass)
    {
        return self != null && Window.Of(*(int*)((nint)self + 32)).RuntimeClass == (nint)pClass ? 1 : 0;
    }

    /// <summary>CDialog PreTranslateMessage: no dialog manager runs here, so nothing is translated.</summary>
    internal static unsafe int DialogPreTranslateMessage(CDialog* self, tagMSG* pMsg)
    {
        return 0;
    }

    /// <summary>CTempBuffer heap storage.</summary>
    internal static unsafe void AllocateTempBufferHeap(ATL.CTempBuffer* self, uint size)
    {
        void* data = malloc(size);
        if (data == null)
        {
            AfxThrowMemoryException();
        }

        *(int*)self = (int)data;
    }

    internal static unsafe void FreeTempBufferHeap(ATL.CTempBuffer* self)
    {
        free((void*)*(int*)self);
    }
}
