// Stand-in for the user32 window functions that Module1 calls (Windows is not here). Each window
// handle keeps a small state, so that each message answers from what earlier messages did.
using System.Collections.Generic;

internal partial class Module1
{
    internal sealed class Item
    {
        internal string Text;
        internal int Data;
        internal int Check;
    }

    internal sealed class Window
    {
        private static readonly Dictionary<int, Window> all = new Dictionary<int, Window>();
        private static int nextHandle = 0x10000;

        internal int Handle;
        internal int Parent;
        internal int Id;
        internal int Menu;
        internal bool Disabled;
        internal string Text = "";
        internal int Check;
        internal int Selection = -1;
        internal List<Item> Items = new List<Item>();
        internal List<string> Columns = new List<string>();
        internal uint ExtendedStyle;
        internal int RangeLower;
        internal int RangeUpper = 100;
        internal int Position;
        internal int Step = 10;
        internal int LastKeyDown;
        internal HashSet<uint> Timers = new HashSet<uint>();
        internal nint RuntimeClass;
        internal int WizardStep;

        internal static int Focus;

        /// <summary>
        /// Any handle gets a fresh empty record here, even one never created or already destroyed.
        /// So the functions below never fail for a bad handle, as user32 would.
        /// </summary>
        internal static Window Of(int handle)
        {
            if (!all.TryGetValue(handle, out Window window))
            {
                window = new Window { Handle = handle };
                all[handle] = window;
            }

            return window;
        }

        internal static Window Create(int parent, int id)
        {
            Window window = Of(++nextHandle);
            window.Parent = parent;
            window.Id = id;
            return window;
        }

        /// <summary>The dialog item with this id, made when first asked for.</summary>
        internal static Window Child(int parent, int id)
        {
            foreach (Window window in all.Values)
            {
                if (window.Parent == parent && window.Id == id)
                {
                    return window;
                }
            }

            return Create(parent, id);
        }

        internal static void Destroy(int handle)
        {
            all.Remove(handle);
        }
    }

    private static unsafe string Text(int lpsz)
    {
        return lpsz == 0 ? null : AnsiString((sbyte*)lpsz);
    }

    private static int FindItem(Window window, int startAfter, string text, bool exact)
    {
        int count = window.Items.Count;
        for (int n = 1; n <= count; n++)
        {
            int index = ((startAfter < 0 ? -1 : startAfter) + n) % count;
            string item = window.Items[index].Text;
            if (exact ? string.Equals(item, text, System.StringComparison.OrdinalIgnoreCase)
                      : item.StartsWith(text, System.StringComparison.OrdinalIgnoreCase))
            {
                return index;
            }
        }

        return -1;
    }

    internal static unsafe int SendMessageA(HWND__* hWnd, uint Msg, uint wParam, int lParam)
    {
        if (hWnd == null)
        {
            return 0;
        }

        Window window = Window.Of((int)hWnd);
        List<Item> items = window.Items;
        int index = (int)wParam;
        switch (Msg)
        {
            case 0x100: // WM_KEYDOWN
                window.LastKeyDown = index;
                return 0;
            case 0xF0: // BM_GETCHECK
                return window.Check;
            case 0xF1: // BM_SETCHECK
                window.Check = index;
                return 0;
            case 0x180: // LB_ADDSTRING
                items.Add(new Item { Text = Text(lParam) });
                return items.Count - 1;
            case 0x181: // LB_INSERTSTRING
                if (index == -1)
                {
                    index = items.Count;
                }

                if (index < 0 || index > items.Count)
                {
                    return -1;
                }

                items.Insert(index, new Item { Text = Text(lParam) });
                return index;
            case 0x182: // LB_DELETESTRING
                if (index < 0 || index >= items.Count)
                {
                    return -1;
                }

                items.RemoveAt(index);
                return items.Count;
            case 0x184: // LB_RESETCONTENT
                items.Clear();
                window.Selection = -1;
                return 0;
            case 0x186: // LB_SETCURSEL: -1 clears the selection and reports LB_ERR
                window.Selection = index >= 0 && index < items.Count ? index : -1;
                return window.Selection;
            case 0x188: // LB_GETCURSEL
                return window.Selection;
            case 0x18B: // LB_GETCOUNT
                return items.Count;
            case 0x18F: // LB_FINDSTRING
                return FindItem(window, index, Text(lParam), false);
            case 0x1A2: // LB_FINDSTRINGEXACT
                return FindItem(window, index, Text(lParam), true);
            case 0x199: // LB_GETITEMDATA
                return index >= 0 && index < items.Count ? items[index].Data : -1;
            case 0x19A: // LB_SETITEMDATA
                if (index < 0 || index >= items.Count)
                {
                    return -1;
                }

                items[index].Data = lParam;
                return 0;
            case 0x1004: // LVM_GETITEMCOUNT
                return items.Count;
            case 0x1007: // LVM_INSERTITEMA: lParam is an LVITEMA, iItem at 4, pszText at 20
                index = System.Math.Min(System.Math.Max(*(int*)(lParam + 4), 0), items.Count);
                items.Insert(index, new Item { Text = Text(*(int*)(lParam + 20)) });
                return index;
            case 0x1009: // LVM_DELETEALLITEMS
                items.Clear();
                return 1;
            case 0x101B: // LVM_INSERTCOLUMNA: pszText of the LVCOLUMNA at 12
                index = System.Math.Min(System.Math.Max(index, 0), window.Columns.Count);
                window.Columns.Insert(index, Text(*(int*)(lParam + 12)));
                return index;
            // The width in lParam is ignored and never stored; only the column index decides the
            // result.
            case 0x101E: // LVM_SETCOLUMNWIDTH
                return index >= 0 && index < window.Columns.Count ? 1 : 0;
            case 0x1036: // LVM_SETEXTENDEDLISTVIEWSTYLE: a zero mask sets every bit
            {
                uint old = window.ExtendedStyle;
                uint mask = wParam == 0 ? uint.MaxValue : wParam;
                window.ExtendedStyle = (old & ~mask) | ((uint)lParam & mask);
                return (int)old;
            }
            case 0x401: // PBM_SETRANGE: the old range comes back in the same form
            {
                int old = (ushort)window.RangeUpper << 16 | (ushort)window.RangeLower;
                window.RangeLower = (short)(lParam & 0xFFFF);
                window.RangeUpper = (short)(lParam >> 16);
                return old;
            }
            case 0x402: // PBM_SETPOS, kept inside the range
            {
                int old = window.Position;
                window.Position = System.Math.Min(System.Math.Max(index, window.RangeLower), window.RangeUpper);
                return old;
            }
            case 0x404: // PBM_SETSTEP
            {
                int old = window.Step;
                window.Step = index;
                return old;
            }
            // Messages not listed here return 0 and reach no window procedure, unlike user32,
            // which passes them to the window's own procedure.
            default:
                return 0;
        }
    }

    internal static unsafe HMENU__* GetMenu(HWND__* hWnd)
    {
        return (HMENU__*)Window.Of((int)hWnd).Menu;
    }

    internal static unsafe int RedrawWindow(HWND__* hWnd, tagRECT* lprcUpdate, HRGN__* hrgnUpdate, uint flags)
    {
        // Nothing is redrawn, and the rectangle, region and flags are ignored. Any non-null handle
        // reports success.
        return hWnd == null ? 0 : 1;
    }

    internal static unsafe int KillTimer(HWND__* hWnd, uint uIDEvent)
    {
        return Window.Of((int)hWnd).Timers.Remove(uIDEvent) ? 1 : 0;
    }

    internal static unsafe HWND__* GetFocus()
    {
        return (HWND__*)Window.Focus;
    }

    internal static unsafe HWND__* GetParent(HWND__* hWnd)
    {
        return (HWND__*)Window.Of((int)hWnd).Parent;
    }

    internal static unsafe int IsChild(HWND__* hWndParent, HWND__* hWnd)
    {
        int handle = (int)hWnd;
        while (handle != 0 && (handle = Window.Of(handle).Parent) != 0)
        {
            if (handle == (int)hWndParent)
            {
                return 1;
            }
        }

        return 0;
    }

    /// <summary>Returns nonzero when the window was disabled before.</summary>
    internal static unsafe int EnableWindow(HWND__* hWnd, int bEnable)
    {
        Window window = Window.Of((int)hWnd);
        bool wasDisabled = window.Disabled;
        window.Disabled = bEnable == 0;
        return wasDisabled ? 1 : 0;
    }

    /// <summary>The stand-in module holds no cursor resources: ERROR_RESOURCE_TYPE_NOT_FOUND.</summary>
    internal static unsafe HICON__* LoadCursorA(void* hInstance, sbyte* lpCursorName)
    {
        // Every name fails here, even a system cursor asked for with a null instance, which user32
        // would load.
        lastError = 1813;
        return null;
    }
}
