// Stand-in for the C runtime, kernel32 and OLE functions that Module1 calls (Windows is not here).
// The code is 32-bit and keeps pointers in int, so malloc maps its memory below 2 GiB (MAP_32BIT).
using System;
using System.Runtime.InteropServices;
using System.Threading;

internal partial class Module1
{
    [DllImport("libc", SetLastError = true)]
    private static extern IntPtr mmap(IntPtr addr, UIntPtr length, int prot, int flags, int fd, IntPtr offset);

    [DllImport("libc")]
    private static extern int munmap(IntPtr addr, UIntPtr length);

    private static uint lastError;

    /// <summary>Each block is its own low mapping; its first 8 bytes hold the mapped length.</summary>
    internal static unsafe void* malloc(uint size)
    {
        ulong length = (ulong)size + 8;
        // PROT_READ | PROT_WRITE, MAP_PRIVATE | MAP_ANONYMOUS | MAP_32BIT
        IntPtr block = mmap(IntPtr.Zero, (UIntPtr)length, 3, 0x62, -1, IntPtr.Zero);
        if (block == new IntPtr(-1))
        {
            return null;
        }

        *(ulong*)block = length;
        return (void*)((nint)block + 8);
    }

    internal static unsafe void free(void* memory)
    {
        if (memory != null)
        {
            IntPtr block = (IntPtr)((nint)memory - 8);
            munmap(block, (UIntPtr)(*(ulong*)block));
        }
    }

    /// <summary>Returns 0, EINVAL (22) for a missing buffer or source, ERANGE (34) when it does not fit.</summary>
    internal static unsafe int wcscpy_s(char* dest, uint destSize, char* src)
    {
        if (dest == null || destSize == 0)
        {
            return 22;
        }

        if (src == null)
        {
            *dest = '\0';
            return 22;
        }

        uint i = 0;
        for (; i < destSize; i++)
        {
            dest[i] = src[i];
            if (src[i] == '\0')
            {
                return 0;
            }
        }

        *dest = '\0';
        return 34;
    }

    internal static unsafe long _time64(long* timer)
    {
        long now = DateTimeOffset.UtcNow.ToUnixTimeSeconds();
        if (timer != null)
        {
            *timer = now;
        }

        return now;
    }

    internal static unsafe int DeleteFileA(sbyte* lpFileName)
    {
        string name = new string(lpFileName);
        if (!System.IO.File.Exists(name))
        {
            lastError = 2;
            return 0;
        }

        System.IO.File.Delete(name);
        return 1;
    }

    internal static uint GetLastError()
    {
        return lastError;
    }

    /// <summary>An NT-family version (6.1, build 7601): the top bit, set on Win9x, is clear.</summary>
    internal static uint GetVersion()
    {
        return 7601u << 16 | 1u << 8 | 6u;
    }

    internal static unsafe int InterlockedExchange(int* target, int value)
    {
        return Interlocked.Exchange(ref *target, value);
    }

    internal static unsafe int InterlockedIncrement(int* addend)
    {
        return Interlocked.Increment(ref *addend);
    }

    /// <summary>A BSTR: a 4-byte byte length, the data, two zero bytes; the pointer is to the data.</summary>
    internal static unsafe char* SysAllocStringByteLen(sbyte* psz, uint len)
    {
        byte* block = (byte*)malloc(len + 6);
        if (block == null)
        {
            return null;
        }

        *(uint*)block = len;
        for (uint i = 0; i < len && psz != null; i++)
        {
            block[4 + i] = (byte)psz[i];
        }

        block[4 + len] = 0;
        block[5 + len] = 0;
        return (char*)(block + 4);
    }

    internal static unsafe uint SysStringByteLen(char* bstr)
    {
        return bstr == null ? 0u : *(uint*)((byte*)bstr - 4);
    }

    /// <summary>A VARIANT: the type in its first two bytes, the value at offset 8.</summary>
    internal static unsafe void VariantInit(tagVARIANT* pvarg)
    {
        *(ushort*)pvarg = 0;
    }

    /// <summary>Clears the destination, then copies; a BSTR (type 8) is duplicated. A self-copy is left alone.</summary>
    internal static unsafe int VariantCopy(tagVARIANT* dest, tagVARIANT* src)
    {
        ushort type = *(ushort*)src;
        // DISP_E_BADVARTYPE for a type past VT_UINT (23) or the unused 15.
        if ((type & 0xFFF) > 23 || (type & 0xFFF) == 15)
        {
            return unchecked((int)0x80020008);
        }

        if (dest == src)
        {
            return 0;
        }

        if (*(ushort*)dest == 8 && *(int*)((nint)dest + 8) != 0)
        {
            free((byte*)*(int*)((nint)dest + 8) - 4);
        }

        for (int i = 0; i < 16; i++)
        {
            ((byte*)dest)[i] = ((byte*)src)[i];
        }

        int bstr = *(int*)((nint)src + 8);
        if (type == 8 && bstr != 0)
        {
            char* copy = SysAllocStringByteLen((sbyte*)bstr, SysStringByteLen((char*)bstr));
            if (copy == null)
            {
                return unchecked((int)0x8007000E);
            }

            *(int*)((nint)dest + 8) = (int)copy;
        }

        return 0;
    }
}
