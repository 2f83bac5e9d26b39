// The program's own declarations that Module1 uses: the MFC, ATL, COM and Excel types it reaches
// only through pointers (kept opaque, their fields are read by offset), its two init fields and
// the plain operator new and delete.

internal struct CWnd { }
internal struct CListBox { }
internal struct CCheckListBox { }
internal struct CListCtrl { }
internal struct CButton { }
internal struct CProgressCtrl { }
internal struct CDialog { }
internal struct CImportExport { }
internal struct CMenu { }
internal struct CRgn { }
internal struct CGdiObject { }
internal struct CObject { }
internal struct CException { }
internal struct CArchive { }
internal struct CDumpContext { }
internal struct CDataExchange { }
internal struct CDocument { }
internal struct CProjectSpecDoc { }
internal struct CProjectSpecView { }
internal struct CWinApp { }
internal struct CPlex { }
internal struct CObList { }
internal struct CStringArray { }
internal struct CWordArray { }
internal struct CPoint { }
internal struct COleDispatchDriver { }
internal struct _Application { }
internal struct _Workbook { }
internal struct Workbooks { }
internal struct _Worksheet { }
internal struct Worksheets { }
internal struct Range { }
internal struct AFX_MSGMAP { }
internal struct AFX_EXCEPTION_LINK { }
internal struct __POSITION { }
internal struct HWND__ { }
internal struct HMENU__ { }
internal struct HICON__ { }
internal struct HRGN__ { }
internal struct tagRECT { }
internal struct tagMSG { }
internal struct tagLVCOLUMNA { }
internal struct tagCREATESTRUCTA { }
internal struct tagVARIANT { }

internal struct _bstr_t
{
    internal struct Data_t { }
}

internal struct _variant_t { }

namespace ATL
{
    internal struct CComBSTR { }
    internal struct CComVariant { }
    internal struct CTime { }
    internal struct CFileTimeSpan { }

    /// <summary>CString.</summary>
    internal struct CStringT { }

    /// <summary>The simple-string base of CString.</summary>
    internal struct CSimpleStringT { }

    /// <summary>Temporary buffer: a data pointer followed by 128 inline bytes.</summary>
    internal struct CTempBuffer { }

    /// <summary>Fixed buffer: a data pointer followed by its inline bytes.</summary>
    internal struct CFixedBuffer { }

    namespace _ATL_SAFE_ALLOCA_IMPL
    {
        /// <summary>Safe-alloca manager: the head of a list of nodes it allocated.</summary>
        internal struct CAtlSafeAllocBufferManager
        {
            internal struct CAtlSafeAllocBufferNode { }
        }
    }
}

namespace std
{
    internal struct logic_error { }
    internal struct runtime_error { }

    /// <summary>std::string, the message holder of logic_error and runtime_error.</summary>
    internal struct basic_string { }
}

internal partial class Module1
{
    /// <summary>Set once by SelectPlatformThunk: running on the Win9x family.</summary>
    internal static bool IsWin9x;

    /// <summary>Init flags; bit 0 marks IsWin9x as set.</summary>
    internal static uint StaticInitFlags;

    /// <summary>The plain operator new: MFC throws rather than return null.</summary>
    internal static unsafe void* @new(uint size)
    {
        void* memory = malloc(size);
        if (memory == null)
        {
            AfxThrowMemoryException();
        }

        return memory;
    }

    internal static unsafe void delete(void* p)
    {
        free(p);
    }
}
