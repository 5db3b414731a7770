/*
 * Relays the game's loopback UDP datagrams over Steam P2P on one background thread. On the host,
 * StartHost accepts every session request, and HostLoop answers Hello on the control channel. For
 * each admitted friend it opens a loopback socket connected to the game port, then moves datagrams
 * both ways on the data channel. On a client, StartClient binds a loopback socket whose port is
 * exposed as LocalPort. ClientLoop repeats Hello until Welcome and forwards between that socket
 * and the host. Lobby messages on the control channel are queued to LobbySync.Incoming. Both Start
 * methods call Stop first, so only one mode runs at a time.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Net;
using System.Net.Sockets;
using System.Threading;
using MelonLoader;

namespace WelveDor
{
    // Tunnels the game's local UDP traffic over Steam P2P. The host keeps one
    // loopback UDP socket per friend; every hello carries the session byte.
    internal static class Relay
    {
        /// <summary>
        /// Steam channel numbers. Literal 1 passed to SendReliable is the same Control channel.
        /// </summary>
        const int Data = 0;
        const int Control = 1;

        /// <summary>
        /// The first byte of every control message.
        /// </summary>
        const byte Hello = 1, Welcome = 2, WrongCode = 3, Bye = 4, NotYet = 5;
        const byte LobbyMsg = 6;   // handed to LobbySync

        /// <summary>
        /// Until this is true, a host answers a correct Hello with NotYet and records the friend as
        /// waiting.
        /// </summary>
        public static volatile bool HostReady;
        public static volatile bool Welcomed;
        public static volatile string ClientStatus = "";

        static Thread thread;
        static volatile bool running;
        static bool hosting;
        static byte session;
        static int gamePort;
        static ulong hostId;

        static readonly Dictionary<ulong, UdpClient> peers = new Dictionary<ulong, UdpClient>();
        static readonly object peersLock = new object();
        /// <summary>
        /// Friend id mapped to the Environment.TickCount64 value of their last Hello rejected with
        /// NotYet.
        /// </summary>
        static readonly Dictionary<ulong, long> waiting = new Dictionary<ulong, long>();
        static readonly object waitingLock = new object();

        public static int PeerCount { get { lock (peersLock) return peers.Count; } }
        public static int LocalPort { get; private set; }

        public static void StartHost(byte sessionByte, int port)
        {
            // Tears down any earlier thread, sockets and handlers first, so state from a previous
            // mode cannot leak in.
            Stop();
            hosting = true;
            session = sessionByte;
            gamePort = port;
            Steam();
            // Stop has just unsubscribed both handlers, so this handler is registered exactly
            // once.
            SteamNet.SessionRequested += AcceptAnyone;
            Begin(HostLoop);
            MelonLogger.Msg($"Relay hosting (session {session}) -> 127.0.0.1:{gamePort}");
        }

        public static void StartClient(ulong host, byte sessionByte)
        {
            Stop();
            hosting = false;
            hostId = host;
            session = sessionByte;
            Welcomed = false;
            Steam();
            SteamNet.SessionRequested += AcceptHost;
            // Bound before the thread starts, so LocalPort is known as soon as StartClient
            // returns.
            local = Udp();
            LocalPort = ((IPEndPoint)local.Client.LocalEndPoint).Port;
            ClientStatus = "Connecting through Steam...";
            Begin(ClientLoop);
            MelonLogger.Msg($"Relay client -> {host}, local port {LocalPort}");
        }

        public static void Stop()
        {
            // Nothing is running, so a repeated Stop does no work and sends no Bye.
            if (!running && thread == null) return;
            running = false;
            // Waits up to 500 ms for the loop to see running == false. The idle loop sleeps only 1
            // ms per pass.
            if (thread != null) thread.Join(500);
            thread = null;

            SteamNet.SessionRequested -= AcceptAnyone;
            SteamNet.SessionRequested -= AcceptHost;

            // The host says Bye to every waiting or connected friend before closing sockets. Send
            // failures are ignored so cleanup continues.
            if (hosting)
                foreach (ulong id in FriendIds())
                    try { SteamNet.SendReliable(id, new byte[] { Bye }, 1); } catch { }
            lock (peersLock)
            {
                foreach (KeyValuePair<ulong, UdpClient> p in peers)
                {
                    try { p.Value.Close(); } catch { }
                    SteamNet.Close(p.Key);
                }
                peers.Clear();
            }
            lock (waitingLock) waiting.Clear();
            // Only set in client mode, so this branch is the client's Bye and close.
            if (local != null)
            {
                try { SteamNet.SendReliable(hostId, new byte[] { Bye }, 1); } catch { }
                SteamNet.Close(hostId);
                local.Close();
                local = null;
            }
            gameEndpoint = null;
            MelonLogger.Msg("Relay stopped.");
        }

        static void Steam()
        {
            SteamNet.AllowRelay();
            SteamNet.RegisterSessionRequest();
        }

        static void AcceptAnyone(ulong id) { if (hosting) SteamNet.Accept(id); }
        static void AcceptHost(ulong id) { if (id == hostId) SteamNet.Accept(id); }

        static void Begin(ThreadStart loop)
        {
            running = true;
            // A background thread does not keep the process alive on exit.
            thread = new Thread(loop) { IsBackground = true, Name = "WelveDor relay" };
            thread.Start();
        }

        /// <summary>
        /// 64 KiB covers the largest UDP datagram. The buffer is reused on every read, so anything
        /// queued elsewhere goes through Copy first.
        /// </summary>
        static readonly byte[] buf = new byte[1 << 16];

        static UdpClient Udp()
        {
            // Port 0 lets the OS pick a free loopback port.
            UdpClient u = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0));
            try
            {
                // Turns off SIO_UDP_CONNRESET (input 0), so on Windows an ICMP port-unreachable
                // from a closed game port does not make later receives throw. Where the call is
                // rejected, the empty catch ignores it.
                const int SIO_UDP_CONNRESET = -1744830452;
                u.Client.IOControl(SIO_UDP_CONNRESET, new byte[] { 0 }, null);
            }
            catch { }
            return u;
        }

        // ---- host side ----

        static void HostLoop()
        {
            // Each pass drains control messages, then Steam data, then every friend socket. It
            // sleeps 1 ms only when nothing moved, so traffic under load sees no added delay.
            while (running)
            {
                bool active = false;
                try
                {
                    int n; ulong id;

                    while ((n = SteamNet.Read(buf, Control, out id)) > 0)
                    {
                        active = true;
                        // Hello needs at least 2 bytes: the type and the session byte.
                        if (buf[0] == Hello && n >= 2) OnHello(id, buf[1]);
                        else if (buf[0] == Bye) DropPeer(id);
                        else if (buf[0] == LobbyMsg) LobbySync.Incoming.Enqueue((id, Copy(buf, n)));
                    }

                    while ((n = SteamNet.Read(buf, Data, out id)) > 0)
                    {
                        active = true;
                        UdpClient u;
                        // The lookup is locked but the send is not. Data from ids that were never
                        // admitted is dropped.
                        lock (peersLock) peers.TryGetValue(id, out u);
                        if (u != null) u.Send(buf, n);
                    }

                    // Each friend's socket is connected to the game port, so anything it receives
                    // is the game's reply for that friend and goes back to the dictionary key.
                    // Available > 0 keeps Receive from blocking.
                    lock (peersLock)
                        foreach (KeyValuePair<ulong, UdpClient> p in peers)
                            while (p.Value.Available > 0)
                            {
                                IPEndPoint from = new IPEndPoint(IPAddress.Any, 0);
                                byte[] bytes = p.Value.Receive(ref from);
                                SteamNet.Send(p.Key, bytes, bytes.Length, Data);
                                active = true;
                            }
                }
                catch (Exception e) { MelonLogger.Warning("Relay host: " + e.Message); }

                // Also applies after an exception, so a repeating error does not spin the CPU.
                if (!active) Thread.Sleep(1);
            }
        }

        static void OnHello(ulong from, byte theirSession)
        {
            // A mismatched session byte gets WrongCode and changes no state. For example, a host
            // on session 7 rejects a Hello carrying 9.
            if (theirSession != session)
            {
                SteamNet.SendReliable(from, new byte[] { WrongCode }, 1);
                return;
            }
            if (!HostReady)
            {
                // Clients repeat Hello every 500 ms, so this timestamp stays within
                // WaitingFriends' 3-second window while they wait.
                lock (waitingLock) waiting[from] = Environment.TickCount64;
                SteamNet.SendReliable(from, new byte[] { NotYet }, 1);
                return;
            }
            lock (waitingLock) waiting.Remove(from);
            lock (peersLock)
            {
                // A duplicate Hello keeps the existing socket but is still answered with Welcome,
                // so repeated hellos are harmless.
                if (!peers.ContainsKey(from))
                {
                    UdpClient u = Udp();
                    // Connecting fixes the destination, so Send(buf, n) needs no endpoint and
                    // Receive only takes datagrams from the game port.
                    u.Connect(IPAddress.Loopback, gamePort);
                    peers[from] = u;
                    MelonLogger.Msg($"Relay: friend {from} connected ({peers.Count} total)");
                }
            }
            SteamNet.SendReliable(from, new byte[] { Welcome }, 1);
        }

        static byte[] Copy(byte[] src, int n)
        {
            byte[] b = new byte[n];
            Array.Copy(src, b, n);
            return b;
        }

        // Host only: friends who are waiting or already connected.
        public static List<ulong> FriendIds()
        {
            // The set merges both lists, so a friend who is both waiting and connected appears
            // once.
            HashSet<ulong> ids = new HashSet<ulong>(WaitingFriends());
            lock (peersLock) foreach (ulong id in peers.Keys) ids.Add(id);
            return new List<ulong>(ids);
        }

        // A target of 0 means the host.
        public static void SendLobby(ulong to, byte[] data)
        {
            if (!running) return;
            // A client targets its host with 0. If the resolved id is 0, nothing is sent.
            ulong id = to != 0 ? to : hostId;
            if (id != 0) SteamNet.SendReliable(id, data, Control);
        }

        public static List<ulong> WaitingFriends()
        {
            List<ulong> ids = new List<ulong>();
            long now = Environment.TickCount64;
            lock (waitingLock)
                foreach (KeyValuePair<ulong, long> kv in waiting)
                    if (now - kv.Value < 3000) ids.Add(kv.Key);
            return ids;
        }

        static void DropPeer(ulong from)
        {
            lock (peersLock)
                if (peers.TryGetValue(from, out UdpClient u))
                {
                    u.Close();
                    peers.Remove(from);
                }
            lock (waitingLock) waiting.Remove(from);
            SteamNet.Close(from);
            // An empty payload is queued to LobbySync to signal that this friend left.
            LobbySync.Incoming.Enqueue((from, new byte[0]));
            MelonLogger.Msg($"Relay: friend {from} left");
        }

        // ---- client side ----

        static UdpClient local;
        /// <summary>
        /// The game's endpoint, learned from the last datagram it sent to local. Host data is
        /// discarded until the game has sent something.
        /// </summary>
        static IPEndPoint gameEndpoint;

        static void ClientLoop()
        {
            Stopwatch sw = Stopwatch.StartNew();
            bool ok = false;
            // Starting at −1000 makes the first check 0 − (−1000) > 500, so the first Hello goes
            // out at once.
            long lastHello = -1000;
            while (running)
            {
                bool active = false;
                try
                {
                    // Hello is retried every 500 ms until Welcome arrives.
                    if (!ok && sw.ElapsedMilliseconds - lastHello > 500)
                    {
                        lastHello = sw.ElapsedMilliseconds;
                        SteamNet.SendReliable(hostId, new byte[] { Hello, session }, Control);
                        // Only the status text changes after 15 s. Hellos keep being sent.
                        if (sw.ElapsedMilliseconds > 15000) ClientStatus = "Can't reach the host. Is the code right and are they hosting?";
                    }

                    int n; ulong id;
                    // Control messages from any id other than the host are read and ignored.
                    while ((n = SteamNet.Read(buf, Control, out id)) > 0)
                        if (id == hostId)
                        {
                            if (buf[0] == Welcome && !ok)
                            {
                                ok = true;
                                Welcomed = true;
                                ClientStatus = "";
                                MelonLogger.Msg("Relay: host said welcome.");
                            }
                            else if (buf[0] == NotYet) { ClientStatus = "Connected! Waiting for the host to start the round"; sw.Restart(); lastHello = 0; }
                            else if (buf[0] == WrongCode) ClientStatus = "That code is old. Ask your friend for the new one.";
                            else if (buf[0] == Bye) ClientStatus = "Host closed the game.";
                            else if (buf[0] == LobbyMsg) LobbySync.Incoming.Enqueue((id, Copy(buf, n)));
                        }

                    while ((n = SteamNet.Read(buf, Data, out id)) > 0)
                    {
                        active = true;
                        if (id == hostId && gameEndpoint != null) local.Send(buf, n, gameEndpoint);
                    }
                    while (local.Available > 0)
                    {
                        IPEndPoint from = new IPEndPoint(IPAddress.Any, 0);
                        byte[] b = local.Receive(ref from);
                        // Updated on every datagram, so host data goes to whichever port the game
                        // used last.
                        gameEndpoint = from;
                        SteamNet.Send(hostId, b, b.Length, Data);
                        active = true;
                    }
                }
                catch (Exception e) { if (running) MelonLogger.Warning("Relay client: " + e.Message); }

                if (!active) Thread.Sleep(1);
            }
        }
    }
}
