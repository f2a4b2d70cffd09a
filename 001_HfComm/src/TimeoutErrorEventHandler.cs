/*
 * Delegate for the TimeoutError event, which passes only the sender.
 */
namespace HfComm
{
    public delegate void TimeoutErrorEventHandler(object sender);
}
