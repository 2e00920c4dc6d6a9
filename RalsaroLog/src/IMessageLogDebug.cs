/*
 * Declares a second message event, which is subscribed to separately from IMessageLog's event.
 */
namespace Ralsaro.Log
{
    public delegate void OnMessageLogDebugEventHandler(object sender, MessageLogEventArgs e);

    public interface IMessageLogDebug
    {
        event OnMessageLogDebugEventHandler OnMessageLogDebug;
    }
}
