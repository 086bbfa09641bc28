/*
 * Holds packet counters, a code string, a byte buffer and per-packet flags as public fields.
 */
using System;

public class PacketData
{
    public int Length;
    public int FinalLength;
    public int PacketCount;
    public int Location;

    public string Code;
    public byte[] Buffer;
    public bool[] PacketCheck;

    public PacketData() { }
}
