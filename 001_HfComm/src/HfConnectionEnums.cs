/*
 * Nests two enums: a connection's three states and whether the link is secure or not.
 */
namespace HfModel
{
    public class HfConnectionEnums
    {
        public enum ConnectionStatusEnum
        {
            Disconnected,
            Connecting,
            Connected
        }

        public enum ConnectionTypeEnum
        {
            Unsecure,
            Secure
        }
    }
}
