/// <summary>The portal screens ServiceSession can open.</summary>
internal enum IpcPageKind
{
    CART,
    ORDER,
    STATUS,
    SEARCH,
    CONFIG,
    CALLBACK
}
