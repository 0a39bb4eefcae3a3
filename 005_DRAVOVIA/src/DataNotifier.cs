/// <summary>
/// Notification the host software subscribes to: it receives the OMA text of an order when the
/// assistant has finished with it.
/// </summary>
internal sealed class DataNotifier
{
    internal delegate void DataAvailableHandler(string strOma);
}
