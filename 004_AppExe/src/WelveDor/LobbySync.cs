/*
 * Mirrors every player's lobby beasts over the relay while the Menu scene is active. Every 0.4
 * seconds Tick serializes the local in-character beasts; a host sends each friend its own beasts
 * plus every other friend's latest set, while a client sends only its own with target 0. Received
 * snapshots wait in Incoming until the frame loop drains them into Apply, which groups beasts by
 * owner for SyncOwner to register the owner, update the game's tracker and spawn or despawn menu
 * beasts. The remotes and latest maps hold that state until Clear or RemoveOwner drops it.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using Il2CppCS.CorePlatform;
using Il2CppCS.CorePlatform.Utils.Data;
using Il2CppGB.Platform.Lobby;
using Il2CppGB.Platform.Lobby.Messages;
using Il2CppGB.Platform.Lobby.Utils;
using Il2CppGB.UI.Beasts;
using Il2CppCostumes;
using MelonLoader;
using UnityEngine;
using UnityEngine.SceneManagement;

namespace WelveDor
{
    /// Friends in the lobby show up as beasts. A full snapshot rides the
    /// relay and is fed straight into the game's own OnlineBeastSetupTracker +
    /// BeastMenuManager.SpawnBeast.
    ///
    /// Runs only on the lobby screen: off it every relayed beast is removed.
    internal static class LobbySync
    {
        /// <summary>
        /// First byte of every packed snapshot; Unpack returns nothing for a buffer starting with
        /// any other value.
        /// </summary>
        public const byte Message = 6; // beast snapshot

        /// One friend as the game sees it: a user, a base player id, and the
        /// beasts keyed by controller.
        private class Remote
        {
            public BaseUserInfo User;
            /// <summary>
            /// Base of an 8-id block; each menu beast id is Master plus the controller index.
            /// </summary>
            public int Master;
            /// <summary>
            /// Last raw snapshot per controller, compared byte for byte so an unchanged beast is
            /// not reapplied.
            /// </summary>
            public readonly Dictionary<int, byte[]> Beasts = new Dictionary<int, byte[]>();
            /// <summary>
            /// Controllers with a spawned menu beast; the results of Add and Remove decide when to
            /// spawn or despawn, so each happens once per change.
            /// </summary>
            public readonly HashSet<int> Spawned = new HashSet<int>();
        }

        /// <summary>
        /// Keyed by owner Steam id.
        /// </summary>
        private static readonly Dictionary<ulong, Remote> remotes = new Dictionary<ulong, Remote>();
        /// <summary>
        /// Used on the host: each friend's own beasts as last received, forwarded to the other
        /// friends.
        /// </summary>
        private static readonly Dictionary<ulong, List<(int, byte[])>> latest = new Dictionary<ulong, List<(int, byte[])>>();
        /// <summary>
        /// Counts down in unscaled time; it starts at 0, so the first active Tick sends at once.
        /// </summary>
        private static float sendTimer;
        private static int nextMaster;

        /// Whether the lobby sync runs.
        public static bool Active;

        /// <summary>
        /// Sender id and raw bytes, queued from outside the frame loop and read only by
        /// DrainIncoming.
        /// </summary>
        public static readonly ConcurrentQueue<(ulong, byte[])> Incoming = new ConcurrentQueue<(ulong, byte[])>();

        /// Called from the frame loop. Off the lobby screen, or while
        /// inactive, every relayed beast is removed and incoming snapshots
        /// are dropped.
        public static void Tick(bool hosting)
        {
            var scene = SceneManager.GetActiveScene().name;
            var onMenu = scene == "Menu";

            if (!Active || !onMenu)
            {
                if (remotes.Count > 0)
                    Clear();
                // Draining with apply false discards queued snapshots so stale ones are not
                // applied on return to the lobby.
                DrainIncoming(false);
                return;
            }

            DrainIncoming(true);
            sendTimer -= Time.unscaledDeltaTime;
            if (sendTimer > 0)
                return;
            sendTimer = 0.4f;

            var mine = LocalBeasts();
            if (hosting)
            {
                // With friends A and B, A gets the host's beasts plus B's, and B gets the host's
                // beasts plus A's.
                foreach (var f in Relay.FriendIds())
                {
                    var upto = new List<(ulong, int, byte[])>();
                    foreach (var (c, d) in mine)
                        upto.Add((SteamNet.MySteamId, c, d));
                    foreach (var kv in latest)
                    {
                        if (kv.Key == f)
                            continue; // the receiver's own beasts stay local
                        foreach (var (c, d) in kv.Value)
                            upto.Add((kv.Key, c, d));
                    }
                    Relay.SendLobby(f, Pack(upto));
                }
            }
            else
            {
                var mine2 = new List<(ulong, int, byte[])>();
                foreach (var (c, d) in mine)
                    mine2.Add((SteamNet.MySteamId, c, d));
                Relay.SendLobby(0, Pack(mine2));
            }
        }

        /// The local player's controllers that are in character, with each
        /// beast as the menu last worked it out.
        private static List<(int, byte[])> LocalBeasts()
        {
            var outList = new List<(int, byte[])>();
            var manager = LobbyManager.Instance;
            var tracker = manager?.LocalBeasts;
            var messages = manager?.BeastMessageSender?._beastMessages;
            if (tracker == null || messages == null)
                return outList;

            var state = UnityEngine.Object.FindObjectOfType<BeastMenuState>();
            // Bounded by both arrays, so a controller index missing from either is skipped.
            for (int i = 0; i < messages.Length && i < tracker.PlayerInfo.Length; i++)
            {
                var info = tracker.PlayerInfo[i];
                // Only controllers whose player is in character are sent.
                if (info == null || info.CurrentState == BeastUtils.PlayerState.None)
                    continue;
                var bm = messages[i]?.Info;
                if (bm == null)
                    continue;

                var sent = new BeastInfo();
                sent.Copy(bm);
                sent.SetControllerID(i);
                sent.SetState(info.CurrentState);
                // A negative colour index keeps the colour Copy took from the menu's message.
                if (info.ColourIndex >= 0)
                    sent.SetColour(info.ColourIndex);
                sent.SetTeam(info.TeamIndex);
                // The costume shown on the player's menu point.
                var costume = ShownCostume(state, i);
                if (costume != null)
                    sent.SetCostume(costume);
                outList.Add((i, ToBytes(sent)));
            }
            return outList;
        }

        /// The costume the menu shows on the player's controller point.
        private static CostumeSaveEntry ShownCostume(BeastMenuState state, int playerID)
        {
            // Any exception while reading menu state gives null rather than stopping the send.
            try
            {
                var points = state?._pointStates;
                if (points == null)
                    return null;
                // The first point linked to this player id wins.
                foreach (var p in points)
                    if (p?._linkedLocal != null && p._linkedLocal.PlayerID == playerID)
                        return p._costumeCache;
            }
            catch { }
            return null;
        }

        private static void DrainIncoming(bool apply)
        {
            while (Incoming.TryDequeue(out var item))
            {
                if (!apply)
                    continue;
                try
                {
                    // A bad snapshot is logged and the rest of the queue is still processed.
                    Apply(item.Item1, item.Item2);
                }
                catch (Exception e)
                {
                    MelonLogger.Warning("Lobby sync: " + e.Message);
                }
            }
        }

        private static void Apply(ulong from, byte[] data)
        {
            // An empty payload signals that the sender left.
            if (data.Length == 0)
            {
                FriendLeft(from);
                return;
            }
            var beasts = Unpack(data);
            var me = SteamNet.MySteamId;

            if (Session.IsHosting)
            {
                // A friend may only speak for itself: keep just the beasts
                // it sends under its own id.
                var own = new List<(int, byte[])>();
                foreach (var (o, c, d) in beasts)
                    if (o == from)
                        own.Add((c, d));
                // Replaced wholesale, so the next Tick forwards exactly this set to the other
                // friends.
                latest[from] = own;
                SyncOwner(from, own);
                return;
            }

            // Client: group the peer's view by owner.
            var grouped = new Dictionary<ulong, List<(int, byte[])>>();
            foreach (var (o, c, d) in beasts)
            {
                // The client's own beasts already show locally.
                if (o == me)
                    continue;
                if (!grouped.TryGetValue(o, out var list))
                    grouped[o] = list = new List<(int, byte[])>();
                list.Add((c, d));
            }
            foreach (var kv in grouped)
                SyncOwner(kv.Key, kv.Value);
            // Owners the host no longer sees have left the lobby.
            foreach (var id in new List<ulong>(remotes.Keys))
                if (!grouped.ContainsKey(id))
                    RemoveOwner(id);
        }

        /// A friend stopped participating. Drop every beast of theirs and tell
        /// the tracker they are gone.
        public static void FriendLeft(ulong id)
        {
            latest.Remove(id);
            if (remotes.ContainsKey(id))
                RemoveOwner(id);
        }

        private static void SyncOwner(ulong owner, List<(int, byte[])> beasts)
        {
            var tracker = LobbyManager.Instance?.OnlineBeasts;
            var menu = UnityEngine.Object.FindObjectOfType<BeastMenuManager>();
            if (tracker == null)
                return;

            if (!remotes.TryGetValue(owner, out var r))
            {
                r = new Remote
                {
                    User = new BaseUserInfo(owner, PlatformKeys.Steam, SteamNet.Name(owner)),
                    Master = BeastUtils.PlayerID_Lobby + 8 * (nextMaster++ % 24),
                };
                tracker.OnPlayerJoined(r.User, r.Master);
                remotes[owner] = r;
                MelonLogger.Msg("Lobby: " + r.User.userName + " is in the lobby.");
            }

            var keep = new HashSet<int>();
            foreach (var (ctrl, data) in beasts)
            {
                keep.Add(ctrl);
                // Identical bytes skip deserializing and the spawn check.
                if (r.Beasts.TryGetValue(ctrl, out var have) && Same(have, data))
                    continue;
                // Stored before deserializing, so data that fails to parse is not retried until it
                // changes.
                r.Beasts[ctrl] = data;

                var info = new BeastInfo();
                var reader = new DataReader(data, true);
                if (!info.Deserialize(reader))
                    continue;
                info.SetControllerID(ctrl);
                tracker.ForceUpdateBeast(r.User, info);

                int id = r.Master + ctrl;
                bool alive = (int)info.State != (int)BeastUtils.PlayerState.None;
                // Spawns only on the first alive snapshot for a controller; the team is raised to
                // at least 0.
                if (alive && r.Spawned.Add(ctrl))
                    menu?.SpawnBeast(id, Math.Max(0, info.Team));
                else if (!alive && r.Spawned.Remove(ctrl))
                    menu?.DespawnBeast(id);
            }

            // Controllers the friend no longer has go back to nothing.
            foreach (var ctrl in new List<int>(r.Beasts.Keys))
            {
                if (!keep.Contains(ctrl))
                {
                    r.Beasts.Remove(ctrl);
                    Hide(r, ctrl, tracker, menu);
                }
            }
        }

        private static void Hide(Remote r, int ctrl, OnlineBeastSetupTracker tracker, BeastMenuManager menu)
        {
            // A beast with state None makes the tracker show nothing for that controller.
            var cleared = new BeastInfo();
            cleared.SetControllerID(ctrl);
            cleared.SetState(BeastUtils.PlayerState.None);
            try { tracker?.ForceUpdateBeast(r.User, cleared); } catch { }
            if (r.Spawned.Remove(ctrl))
                menu?.DespawnBeast(r.Master + ctrl);
        }

        private static void RemoveOwner(ulong owner)
        {
            if (!remotes.TryGetValue(owner, out var r))
                return;
            var tracker = LobbyManager.Instance?.OnlineBeasts;
            var menu = UnityEngine.Object.FindObjectOfType<BeastMenuManager>();

            // Despawns each spawned id before the tracker is told the owner left.
            foreach (var ctrl in new List<int>(r.Spawned))
            {
                try { menu?.DespawnBeast(r.Master + ctrl); } catch { }
            }
            try { tracker?.OnPlayerLeft(r.User); } catch { }
            // If the owner returns, SyncOwner treats them as new and gives them the next id block.
            remotes.Remove(owner);
            MelonLogger.Msg("Lobby: " + r.User.userName + " left the lobby.");
        }

        /// Menu scene change (or a lost session): remove every relayed beast.
        public static void Clear()
        {
            // Copying the keys lets RemoveOwner delete from remotes while this loop runs.
            foreach (var owner in new List<ulong>(remotes.Keys))
                RemoveOwner(owner);
            remotes.Clear();
            latest.Clear();
            // Restarts id blocks at PlayerID_Lobby for the next session.
            nextMaster = 0;
        }

        // --- wire: message u8, count u8, then per triple owner u64, controller u8, len u16, data ---

        private static byte[] Pack(List<(ulong, int, byte[])> beasts)
        {
            // Two beasts of 100 and 50 bytes give 2 + (11 + 100) + (11 + 50) = 174 bytes.
            int size = 1 + 1;
            foreach (var (_, _, d) in beasts)
                size += 8 + 1 + 2 + d.Length;
            var b = new byte[size];
            b[0] = Message;
            b[1] = (byte)beasts.Count;
            int o = 2;
            foreach (var (owner, ctrl, data) in beasts)
            {
                // Both Pack and Unpack use BitConverter, so they share the machine's byte order.
                BitConverter.GetBytes(owner).CopyTo(b, o); o += 8;
                b[o++] = (byte)ctrl;
                BitConverter.GetBytes((ushort)data.Length).CopyTo(b, o); o += 2;
                data.CopyTo(b, o);
                o += data.Length;
            }
            return b;
        }

        private static List<(ulong, int, byte[])> Unpack(byte[] buf)
        {
            var outList = new List<(ulong, int, byte[])>();
            if (buf.Length < 2 || buf[0] != Message)
                return outList;
            int count = buf[1];
            int o = 2;
            // The check o + 11 makes sure the owner, controller and length header fits before it
            // is read.
            for (int i = 0; i < count && o + 11 <= buf.Length; i++)
            {
                var owner = BitConverter.ToUInt64(buf, o); o += 8;
                int ctrl = buf[o++];
                int len = BitConverter.ToUInt16(buf, o); o += 2;
                // A truncated payload stops parsing but keeps the triples already read.
                if (o + len > buf.Length) break;
                var data = new byte[len];
                Array.Copy(buf, o, data, 0, len);
                o += len;
                outList.Add((owner, ctrl, data));
            }
            return outList;
        }

        private static byte[] ToBytes(BeastInfo info)
        {
            var w = new DataWriter(2048);
            info.Serialize(w);
            var buf = w.DataBuffer;
            // Only the written bytes are kept, capped at the buffer length.
            var outBuf = new byte[Math.Min(w.DataSize, buf.Length)];
            for (int i = 0; i < outBuf.Length; i++)
                outBuf[i] = buf[i];
            return outBuf;
        }

        private static bool Same(byte[] a, byte[] b)
        {
            // Plain byte-for-byte equality; arrays of different length never match.
            if (a.Length != b.Length)
                return false;
            for (int i = 0; i < a.Length; i++)
                if (a[i] != b[i])
                    return false;
            return true;
        }
    }
}
