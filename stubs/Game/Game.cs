// Stand-in for the game's networking, loading and in-round types (Il2CppCoreNet, Il2CppGB.Core.Loading,
// Il2CppFemur, Il2CppGB.NetworkedInput), and for the game's round itself: LaunchHost starts a server
// on UDP 127.0.0.1:5999 that answers every client and gives each new client a beast (an Actor with an
// InputDriver); LaunchClient connects a UDP client. Both load the "Level" scene behind a load screen.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Runtime.CompilerServices;
using System.Text;
using Il2CppCoreNet.Components.Client;
using Il2CppFemur;
using Il2CppGB.Core.Loading;
using Il2CppGB.NetworkedInput;
using UnityEngine;
using UnityEngine.Networking;
using UnityEngine.SceneManagement;

namespace Il2CppCoreNet
{
    public class NetworkManager : UnityEngine.Networking.NetworkManager
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public void LaunchHost() => Round.StartServer(this);

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void LaunchClient(string address, int port) => Round.StartClient(this, address, port);
    }

    /// <summary>The game's round: its UDP server or client, polled once a frame by the host.</summary>
    public static class Round
    {
        public const int Port = 5999;
        static UdpClient server, client;
        static readonly Dictionary<string, int> clients = new();

        public static void Log(string s) => Console.WriteLine("[Game] " + s);

        internal static void StartServer(NetworkManager net)
        {
            server = new UdpClient(new IPEndPoint(IPAddress.Loopback, Port));
            clients.Clear();
            NetworkServer.active = net.isNetworkActive = true;
            LoadLevel();
            Log($"round started: server on 127.0.0.1:{Port}");
            Spawn("Player 1 (this PC)", 0, -1);
        }

        internal static void StartClient(NetworkManager net, string address, int port)
        {
            client = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0));
            client.Connect(address, port);
            net.isNetworkActive = true;
            LoadLevel().AddComponent<NetClientCatchUp>().CatchingUp = true;
            Log($"client connecting to {address}:{port}");
            Send("hello");
        }

        static GameObject LoadLevel()
        {
            SceneManager.LoadScene("Level");
            var go = new GameObject("Level");
            go.AddComponent<LoadScreenSystem>().LoadScreenActive = true;
            return go;
        }

        static void Spawn(string name, int player, int hostId)
        {
            var actor = new GameObject(name).AddComponent<Actor>();
            actor.playerID = player;
            actor.connectionToClient = new NetworkConnection { hostId = hostId };
            var input = new GameObject("Input");
            input.transform.SetParent(actor.transform, false);
            input.AddComponent<InputDriver>();
        }

        /// <summary>The game client sends a datagram to its server.</summary>
        public static void Send(string text)
        {
            byte[] b = Encoding.UTF8.GetBytes(text);
            client?.Send(b, b.Length);
        }

        public static void Update()
        {
            while (server != null && server.Available > 0)
            {
                IPEndPoint from = new IPEndPoint(IPAddress.Any, 0);
                string text = Encoding.UTF8.GetString(server.Receive(ref from));
                Log($"server got '{text}' from {from}");
                if (!clients.ContainsKey(from.ToString()))
                {
                    clients[from.ToString()] = clients.Count + 1;
                    Spawn("Player " + (clients.Count + 1), clients.Count, clients.Count);
                }
                byte[] reply = Encoding.UTF8.GetBytes("echo: " + text);
                server.Send(reply, reply.Length, from);
            }
            while (client != null && client.Available > 0)
            {
                IPEndPoint from = new IPEndPoint(IPAddress.Any, 0);
                Log($"client got '{Encoding.UTF8.GetString(client.Receive(ref from))}'");
                NetClientCatchUp catchUp = UnityEngine.Object.FindObjectOfType<NetClientCatchUp>();
                if (catchUp != null) catchUp.CatchingUp = false;
            }
        }

        /// <summary>The round ends: the network goes down.</summary>
        public static void Stop()
        {
            server?.Close();
            client?.Close();
            server = client = null;
            NetworkServer.active = false;
            if (UnityEngine.Networking.NetworkManager.singleton != null) UnityEngine.Networking.NetworkManager.singleton.isNetworkActive = false;
            Log("round over, network down");
        }
    }
}

namespace Il2CppCoreNet.Contexts
{
    public static class NetMemberContext
    {
        public static int PlayerCount { get; set; }
        public static bool LocalHostedGame { get; set; } = true;
    }
}

namespace Il2CppCoreNet.Components.Client
{
    public class NetClientCatchUp : MonoBehaviour
    {
        public bool CatchingUp { get; set; }
    }
}

namespace Il2CppGB.Core.Loading
{
    public class LoadScreenSystem : MonoBehaviour
    {
        public bool LoadScreenActive { get; set; }
        public bool HideFadeActive { get; set; }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public void HideLoadingScreen(Action onHidden, float fadeTime, bool force)
        {
            LoadScreenActive = false;
            Il2CppCoreNet.Round.Log("load screen hidden");
            onHidden?.Invoke();
        }
    }
}

namespace Il2CppFemur
{
    public class Actor : NetworkBehaviour
    {
        public bool IsAI { get; set; }
        public int playerID { get; set; }
    }
}

namespace Il2CppGB.NetworkedInput
{
    /// <summary>Reads this PC's controller for a beast.</summary>
    public class InputDriver : MonoBehaviour
    {
        public void DisconnectController() => Il2CppCoreNet.Round.Log($"{transform.parent.name}: controller released");
    }
}

namespace Il2CppGB.UI
{
    // The game's menu-entry components that the mod strips from its copies (it matches them by name).
    public class LocalizeStringEvent : MonoBehaviour { }
    public class DisabledIfPlatform : MonoBehaviour { }
    public class MainUserInteractOnly : MonoBehaviour { }
    public class ButtonNavHandler : MonoBehaviour { }
    public class UIButtonSFX : MonoBehaviour { }
}
