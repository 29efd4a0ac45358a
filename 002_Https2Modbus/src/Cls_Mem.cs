/*
 * Wraps two named memory-mapped files, one for analog values and one for digital values, so any
 * process opening the same names sees the same data. MemCreateOrOpen must run first. The get, set
 * and clean methods then address values by a 1-based number, turned into a byte offset of (no - 1)
 * times the slot size. MemDispose releases both maps. Every method swallows exceptions and reports
 * failure as false or as the caller's default value.
 */
using System;
using System.Net.Sockets;
using Microsoft.VisualBasic;
using System.Runtime.CompilerServices;
using System.IO.MemoryMappedFiles;

class Cls_Mem
{
    /// <summary>
    /// Slot sizes in bytes, used both for each map's capacity and as the offset stride between
    /// numbers.
    /// </summary>
    public const int SIZE_OF_ANALOG = 2;//Int32,Single
    public const int SIZE_OF_DIGITAL = 2;//Int16

    private MemoryMappedFile memLA = null;
    private MemoryMappedViewAccessor acsLA = null;
    private MemoryMappedFile memLD = null;
    private MemoryMappedViewAccessor acsLD = null;


    public bool MemCreateOrOpen(string nameAna, int sizeAna, string nameDig, int sizeDig)
    {
        try
        {
            // CreateOrOpen attaches to an existing map with that name if there is one; otherwise
            // it creates one with capacity count times slot size, so 100 analog slots give 200
            // bytes. A size of 0 throws and the method returns false.
            memLA = MemoryMappedFile.CreateOrOpen(nameAna, sizeAna * SIZE_OF_ANALOG);
            acsLA = memLA.CreateViewAccessor();
            memLD = MemoryMappedFile.CreateOrOpen(nameDig, sizeDig * SIZE_OF_DIGITAL);
            acsLD = memLD.CreateViewAccessor();

            return true;
        }
        catch (Exception ex)
        {
            return false;
        }
    }

    public void MemDispose()
    {
        try
        {
            // Each accessor is disposed before its map. If MemCreateOrOpen never succeeded, the
            // first null accessor throws and disposal stops at that point.
            acsLA.Dispose();
            memLA.Dispose();
            acsLD.Dispose();
            memLD.Dispose();
        }
        catch (Exception ex)
        {
            return;
        }
    }

    public Single MemLAGetS(int no, Single defaultVal = 0)
    {
        try
        {
            // Number 1 maps to offset 0 and number 3 to offset 4. A number of 0 or below gives a
            // negative offset, which throws, so the default comes back. The same happens before
            // MemCreateOrOpen, so a stored value equal to the default looks the same as a failure.
            return acsLA.ReadSingle((no - 1) * SIZE_OF_ANALOG);
        }
        catch (Exception ex)
        {
            return defaultVal;
        }
    }

    public UInt32 MemLAGetU(int no, UInt32 defaultVal = 0)
    {
        try
        {
            return acsLA.ReadUInt32((no - 1) * SIZE_OF_ANALOG);
        }
        catch (Exception ex)
        {
            return defaultVal;
        }
    }
    public Int32 MemLAGetI(int no, Int32 defaultVal = 0)
    {
        try
        {
            return acsLA.ReadInt32((no - 1) * SIZE_OF_ANALOG);
        }
        catch (Exception ex)
        {
            return defaultVal;
        }
    }

    public Int16 MemLDGet(int no, Int16 defaultVal = 0)
    {
        try
        {
            return acsLD.ReadInt16((no - 1) * SIZE_OF_DIGITAL);
        }
        catch (Exception ex)
        {
            return defaultVal;
        }
    }

    public bool MemLASet(int no, Single val)
    {
        try
        {
            // The overload is chosen by the static type of val, so a plain integer literal goes to
            // the Int32 version and needs a cast or suffix to be stored as Single or UInt32.
            acsLA.Write((no - 1) * SIZE_OF_ANALOG, val);
            return true;
        }
        catch (Exception ex)
        {
            return false;
        }
    }

    public bool MemLASet(int no, UInt32 val)
    {
        try
        {
            acsLA.Write((no - 1) * SIZE_OF_ANALOG, val);
            return true;
        }
        catch (Exception ex)
        {
            return false;
        }
    }

    public bool MemLASet(int no, Int32 val)
    {
        try
        {
            acsLA.Write((no - 1) * SIZE_OF_ANALOG, val);
            return true;
        }
        catch (Exception ex)
        {
            return false;
        }
    }

    public bool MemLDSet(int no, Int16 val)
    {
        try
        {
            acsLD.Write((no - 1) * SIZE_OF_DIGITAL, val);
            return true;
        }
        catch (Exception ex)
        {
            return false;
        }
    }

    public bool MemLAClean()
    {
        try
        {
            // Overwrites the whole view with zeros by writing a zero-filled array as long as the
            // accessor's capacity.
            acsLA.WriteArray(0, new byte[acsLA.Capacity], 0, (int)acsLA.Capacity);
            return true;
        }
        catch (Exception ex)
        {
            return false;
        }
    }

    public bool MemLDClean()
    {
        try
        {
            acsLD.WriteArray(0, new byte[acsLD.Capacity], 0, (int)acsLD.Capacity);
            return true;
        }
        catch (Exception ex)
        {
            return false;
        }
    }


}
