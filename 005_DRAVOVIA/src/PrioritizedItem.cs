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
        // Priorities are compared directly, so values far apart in sign, such as
        // int.MinValue against a positive value, keep their order.
        return Priority.CompareTo(other.Priority);
    }
    #endregion

}
