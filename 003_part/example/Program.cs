// Calls a few of Module1's helpers as ProjectSpec does and prints what came back.
using System;

internal static unsafe class Program
{
    private static sbyte* Text(string value)
    {
        sbyte* text = (sbyte*)Module1.malloc((uint)value.Length + 1);
        for (int i = 0; i < value.Length; i++)
        {
            text[i] = (sbyte)value[i];
        }

        // Writing the terminating 0 byte makes each reader stop after exactly value.Length
        // characters.
        text[value.Length] = 0;
        return text;
    }

    private static void Main()
    {
        // A modeless dialog whose list box member (at 40) is bound to its item 1000.
        CDialog* dialog = (CDialog*)Module1.malloc(128);
        // The dialog's window must exist before DDX_Control, which takes item 1000 from it and
        // attaches it to the member at offset 40.
        Module1.CreateDialog(dialog, 200, null);
        int* exchange = (int*)Module1.malloc(8);
        exchange[1] = (int)dialog;
        CListBox* list = (CListBox*)((nint)dialog + 40);
        Module1.DDX_Control((CDataExchange*)exchange, 1000, (CWnd*)list);

        Module1.AddListBoxString(list, Text("Catalogs"));
        Module1.AddListBoxString(list, Text("Symbols"));
        // Inserting "Pointers" at 0 gives the order Pointers, Catalogs, Symbols, so the lookups
        // print indices 0, 1 and 2.
        Module1.InsertListBoxString(list, 0, Text("Pointers"));
        Console.WriteLine("list box count: " + Module1.GetListBoxCount(list));
        foreach (string item in new[] { "Pointers", "Catalogs", "Symbols" })
        {
            Console.WriteLine("  item " + Module1.FindListBoxStringExact(list, -1, Text(item)) + ": " + item);
        }

        int product = 7;
        // 65536 × 32768 overflows int, so hr is E_INVALIDARG and product keeps its 7.
        int hr = Module1.CheckedMultiply(&product, 65536, 32768);
        Console.WriteLine("65536 * 32768: hr 0x" + hr.ToString("X8") + ", result left at " + product);

        ATL.CStringT* price = (ATL.CStringT*)Module1.malloc(4);
        Module1.AssignString(price, (uint)Text("$12"));
        // TrimLeadingDollar is called with null for its dialog, and "$12" prints as 12.
        Module1.TrimLeadingDollar(null, price);
        Console.WriteLine("$12 trimmed: " + new string((sbyte*)*(int*)price));
    }
}
