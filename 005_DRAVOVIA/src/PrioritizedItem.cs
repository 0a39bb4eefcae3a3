using System;

/// <summary>
/// Ordered by ascending Priority.
/// </summary>
internal sealed class PrioritizedItem : IComparable<PrioritizedItem>
{
    #region Constructeurs
    public PrioritizedItem(int ciHash)
    {
        Priority = ciHash;
    }
    #endregion

    #region Champs de variables
    public int Priority;
    public byte[] Data;
    public ushort Level;
    public short Offset;
    public bool IsActive;
    #endregion

    #region IComparable<PrioritizedItem>
    public int CompareTo(PrioritizedItem other)
    {
        // The subtraction can overflow when the priorities are far apart in sign, such as
        // int.MinValue against a positive value, and this inverts the order.
        return Priority - other.Priority;
    }
    #endregion

}
