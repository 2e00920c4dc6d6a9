/*
 * Lets a class raise log messages that subscribers can format or store.
 */
namespace Ralsaro.Log
{
    public delegate void OnMessageLogEventHandler(object sender, MessageLogEventArgs e);

    public interface IMessageLog
    {
        event OnMessageLogEventHandler OnMessageLog;
    }
}
