using System;

#region SortableEntry

/// <summary>
/// 優先度で並べ替え可能なエントリです。
/// </summary>
internal sealed class SortableEntry : IComparable<SortableEntry>
{
    public ushort left;
    public ushort priority;
    public short offset;
    public ushort width;

    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <param name="someX">左位置</param>
    /// <param name="someY">優先度</param>
    /// <param name="someZ">オフセット</param>
    /// <param name="someA">幅</param>
    public SortableEntry(int someX, int someY, int someZ, int someA)
    {
        // The casts truncate silently; for example, 70000 becomes 4464 as a ushort, and -1 becomes
        // 65535.
        left = (ushort)someX;
        priority = (ushort)someY;
        offset = (short)someZ;
        width = (ushort)someA;
    }
    /// <summary>
    /// コンストラクタ
    /// </summary>
    /// <param name="a">優先度</param>
    public SortableEntry(int a)
    { 
        priority = (ushort)a;  
    }
    public int CompareTo(SortableEntry PosComb)
    {
        // Both operands widen to int before subtracting, so the difference stays between -65535
        // and 65535 and cannot overflow.
        return priority - PosComb.priority;
    }
}
#endregion
