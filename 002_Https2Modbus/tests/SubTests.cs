/*
 * Unit tests for the static helpers: split access, INI lookup, next cycle time, Modbus byte order
 * and coil packing, and CSV appending. Each runs on small fixed inputs.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using Xunit;

public class SubTests
{
    [Fact]
    public void SplitRulesReachTheLastFieldAndGiveEmptyPastIt()
    {
        // The leading comma makes index 0 empty, so index 2 is "b".
        Assert.Equal("b", Cls_Sub.SplitGet(",a,b", ',', 2));
        Assert.Equal("127.0.0.1", Cls_Sub.SplitGet("127.0.0.1:5020", ":", 0));
        Assert.Equal("", Cls_Sub.SplitGet("a,b", ",", 5));
        Assert.Equal(3, Cls_Sub.SplitCountGet("a,b,c", ","));
        Assert.Equal("c", Cls_Sub.SplitGet("a,b,c", ",", Cls_Sub.SplitCountGet("a,b,c", ",") - 1));
        Assert.Equal(3, Cls_Sub.SplitCountGet("id1,id2,", ","));
        // The trailing comma gives an empty third field.
        Assert.Equal("", Cls_Sub.SplitGet("id1,id2,", ",", 2));
    }

    [Fact]
    public void GetStringReadsOnlyItsSection()
    {
        string lic = "[Lic]\r\nVOL=1234\r\n[Limit]\r\nPeriodUse=2030/01/01\r\nKey=a=b\r\n[Other]\r\nModbusLimit=9";
        Assert.Equal("2030/01/01", Cls_Sub.GetString(lic, "Limit", "PeriodUse", ""));
        // The value ends at the second '=', so "a=b" yields "a".
        Assert.Equal("a", Cls_Sub.GetString(lic, "Limit", "Key", ""));
        // ModbusLimit is under [Other], and the search stops at that header, so the default is
        // returned.
        Assert.Equal("1", Cls_Sub.GetString(lic, "Limit", "ModbusLimit", "1"));
        Assert.Equal("xx", Cls_Sub.GetString(lic, "None", "VOL", "xx"));
    }

    [Theory]
    [InlineData(30, 0)]
    [InlineData(3600, 60)]
    public void NextTimeIsTheNextGridPointAfterNow(int cycle, int offset)
    {
        DateTime before = DateTime.Now;
        DateTime next = Cls_Sub.NextTime(cycle, offset);
        Assert.True(next > before);
        // The extra second covers the time that passes between reading before and the call.
        Assert.True((next - before).TotalSeconds <= cycle + 1);
        double fromOrigin = (next - next.Date.AddSeconds(offset)).TotalSeconds;
        // Adding cycle before the second modulo keeps the remainder from 0 up to cycle even when
        // fromOrigin is negative, and it is compared to three decimals.
        Assert.Equal(0, ((fromOrigin % cycle) + cycle) % cycle, 3);
    }

    [Fact]
    public void ModbusBytesAreBigEndianAndCoilsLowBitFirst()
    {
        byte[] frame = { 0x00, 0x01, 0x12, 0x34 };
        // On a little-endian host the reversed bytes 34 12 read as 0x1234.
        Assert.Equal(0x1234, BitConverter.ToInt16(Cls_Sub.ByteOrder(frame, 2, 2), 0));
        Assert.Equal(new byte[] { 0x12, 0x34 }, Cls_Sub.ByteOrder(BitConverter.GetBytes((short)0x1234), 0, 2));

        byte b = 0xFF;
        Cls_Sub.ConvertToByte(ref b, new BitArray(new[] { true, false, true, false, false, false, false, true }));
        // Bits 0, 2 and 7 give 1 + 4 + 128 = 0x85, and the starting 0xFF is discarded.
        Assert.Equal(0x85, b);
    }

    [Fact]
    public void ReadCsvTextKeepsQuotedCommasAndAppends()
    {
        var rows = new SortedList<int, string[]> { { 0, new[] { "old" } } };
        Assert.True(Cls_Sub.ReadCSVText(ref rows, "TIME,101,102,\r\n2026/01/01 00:00,\"1,5\",7,\r\n"));
        // The existing row keeps key 0, and the header and data rows take keys 1 and 2.
        Assert.Equal(3, rows.Count);
        Assert.Equal(new[] { "TIME", "101", "102", "" }, rows[1]);
        Assert.Equal("1,5", rows[2][1]);
    }
}
