/// <summary>Binary search parameters computed from an entry count</summary>
internal sealed class BlockSizing
{
    public uint Bits;

    /// <summary>The number of entries</summary>
    public ushort Count;

    /// <summary>Returns 16 times the largest power of two not above the count</summary>
    /// <returns>Block size</returns>
    public ushort GetBlockSize()
    {
        int calc = 1;
        while (calc <= Count)
        {
            calc <<= 1;
        }
        // Count 10: calc stops at 16, and 16 << 3 = 128, which is 16 × 8.
        return (ushort)(calc << 3);
    }

    /// <summary>Returns the exponent of the largest power of two not above the count</summary>
    /// <returns>Exponent</returns>
    public ushort GetShiftExponent()
    {
        int count = 1;
        while (1 << count <= Count) count++;

        // Count 10 gives 3, since 8 ≤ 10 < 16. Counts 0 and 1 give 0.
        return (ushort)(count - 1);
    }

    /// <summary>Returns 16 times the count minus the block size</summary>
    /// <returns>Padding</returns>
    public ushort GetPadding()
    {
        // Count 10: 160 − 128 = 32.
        return (ushort)(16 * Count - GetBlockSize());
    }
}
