// Stand-in for Unity's UNet (UnityEngine.Networking): the manager singleton, the server flag and a
// networked behaviour's connection, all set by the game.
namespace UnityEngine.Networking
{
    public class NetworkManager : MonoBehaviour
    {
        public static NetworkManager singleton { get; set; }
        public bool isNetworkActive { get; set; }
    }

    public static class NetworkServer
    {
        public static bool active { get; set; }
    }

    public class NetworkConnection
    {
        /// <summary>-1 for the local connection.</summary>
        public int hostId { get; set; } = -1;
    }

    public class NetworkBehaviour : MonoBehaviour
    {
        public NetworkConnection connectionToClient { get; set; }
    }
}
