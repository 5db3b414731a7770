// Stand-in for the game's lobby and beast select (Il2CppGB.Platform.Lobby*, Il2CppGB.UI.Beasts,
// Il2CppCostumes) and its platform utilities (Il2CppCS.CorePlatform*): the local player's beasts with
// their states, the trackers and menu that show online friends' beasts (they log what they are told
// and keep it for the host's screen), and a byte writer/reader that beasts serialize with.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Il2CppCostumes;
using Il2CppCS.CorePlatform;
using Il2CppCS.CorePlatform.Utils.Data;
using Il2CppGB.Platform.Lobby.Messages;
using Il2CppGB.Platform.Lobby.Utils;
using Il2CppGB.UI.Beasts;
using UnityEngine;
using static Il2CppCoreNet.Round;

namespace Il2CppCS.CorePlatform
{
    public enum PlatformKeys { None, Steam }

    public class BaseUserInfo
    {
        public ulong id;
        public PlatformKeys platform;
        public string userName;
        public BaseUserInfo(ulong id, PlatformKeys platform, string userName)
        {
            this.id = id;
            this.platform = platform;
            this.userName = userName;
        }
    }
}

namespace Il2CppCS.CorePlatform.Utils.Data
{
    public class DataWriter
    {
        readonly MemoryStream stream;
        readonly BinaryWriter writer;
        public DataWriter(int capacity)
        {
            stream = new MemoryStream(capacity);
            writer = new BinaryWriter(stream);
        }
        public byte[] DataBuffer => stream.GetBuffer();
        public int DataSize => (int)stream.Length;
        public BinaryWriter Writer => writer;
    }

    public class DataReader
    {
        public BinaryReader Reader { get; }
        public DataReader(byte[] data, bool copy) { Reader = new BinaryReader(new MemoryStream(data)); }
    }
}

namespace Il2CppCostumes
{
    public class CostumeSaveEntry
    {
        public string Name = "";
    }
}

namespace Il2CppGB.UI.Beasts
{
    public static class BeastUtils
    {
        public enum PlayerState { None, Designing, Ready }
        /// <summary>First player id of the online beasts in the lobby.</summary>
        public static int PlayerID_Lobby = 100;
    }

    public class BeastMenuManager : MonoBehaviour
    {
        public readonly SortedDictionary<int, int> Spawned = new();
        public void SpawnBeast(int id, int team) { Spawned[id] = team; Log($"lobby: beast {id} spawned (team {team})"); }
        public void DespawnBeast(int id) { Spawned.Remove(id); Log($"lobby: beast {id} despawned"); }
    }

    public class LocalPlayerRef
    {
        public int PlayerID;
    }

    public class BeastPointState
    {
        public LocalPlayerRef _linkedLocal;
        public CostumeSaveEntry _costumeCache;
    }

    public class BeastMenuState : MonoBehaviour
    {
        public BeastPointState[] _pointStates = Array.Empty<BeastPointState>();
    }
}

namespace Il2CppGB.Platform.Lobby.Utils
{
    public class BeastInfo
    {
        public int ControllerID { get; private set; }
        public BeastUtils.PlayerState State { get; private set; }
        public int Colour { get; private set; }
        public int Team { get; private set; }
        public CostumeSaveEntry Costume { get; private set; } = new();

        public void Copy(BeastInfo o) { ControllerID = o.ControllerID; State = o.State; Colour = o.Colour; Team = o.Team; Costume = o.Costume; }
        public void SetControllerID(int id) => ControllerID = id;
        public void SetState(BeastUtils.PlayerState state) => State = state;
        public void SetColour(int colour) => Colour = colour;
        public void SetTeam(int team) => Team = team;
        public void SetCostume(CostumeSaveEntry costume) => Costume = costume;

        public void Serialize(DataWriter w)
        {
            w.Writer.Write((byte)ControllerID);
            w.Writer.Write((byte)State);
            w.Writer.Write(Colour);
            w.Writer.Write(Team);
            w.Writer.Write(Costume.Name);
            w.Writer.Flush();
        }

        public bool Deserialize(DataReader r)
        {
            try
            {
                ControllerID = r.Reader.ReadByte();
                State = (BeastUtils.PlayerState)r.Reader.ReadByte();
                Colour = r.Reader.ReadInt32();
                Team = r.Reader.ReadInt32();
                Costume = new CostumeSaveEntry { Name = r.Reader.ReadString() };
                return true;
            }
            catch (EndOfStreamException) { return false; }
        }

        public override string ToString() => $"{State}, colour {Colour}, team {Team}, costume {Costume.Name}";
    }
}

namespace Il2CppGB.Platform.Lobby.Messages
{
    public class BeastMessage
    {
        public BeastInfo Info;
    }

    public class BeastMessageSender
    {
        public BeastMessage[] _beastMessages;
    }
}

namespace Il2CppGB.Platform.Lobby
{
    public class LocalPlayerInfo
    {
        public BeastUtils.PlayerState CurrentState;
        public int ColourIndex = -1;
        public int TeamIndex;
    }

    public class LocalBeastSetupTracker
    {
        public LocalPlayerInfo[] PlayerInfo;
        public LocalBeastSetupTracker(int slots) { PlayerInfo = Enumerable.Range(0, slots).Select(_ => new LocalPlayerInfo()).ToArray(); }
        public int TotalInState(BeastUtils.PlayerState state) => PlayerInfo.Count(p => p.CurrentState == state);

        /// <summary>Counts the beasts taking part in the round.</summary>
        public int SetupNetMemberContext(bool hosting) =>
            Il2CppCoreNet.Contexts.NetMemberContext.PlayerCount = PlayerInfo.Count(p => p.CurrentState != BeastUtils.PlayerState.None);
    }

    /// <summary>The online friends' beasts on the lobby screen.</summary>
    public class OnlineBeastSetupTracker
    {
        public readonly Dictionary<string, BeastInfo> Beasts = new();

        public void OnPlayerJoined(BaseUserInfo user, int playerId) => Log($"lobby: {user.userName} joined (players from {playerId})");
        public void ForceUpdateBeast(BaseUserInfo user, BeastInfo info)
        {
            Beasts[$"{user.userName} #{info.ControllerID}"] = info;
            Log($"lobby: {user.userName} beast {info.ControllerID}: {info}");
        }
        public void OnPlayerLeft(BaseUserInfo user)
        {
            foreach (string k in Beasts.Keys.Where(k => k.StartsWith(user.userName + " #")).ToList()) Beasts.Remove(k);
            Log($"lobby: {user.userName} left");
        }
    }

    public class LobbyManager
    {
        public static LobbyManager Instance { get; set; }
        public LocalBeastSetupTracker LocalBeasts { get; } = new(4);
        public OnlineBeastSetupTracker OnlineBeasts { get; } = new();
        public BeastMessageSender BeastMessageSender { get; } = new() { _beastMessages = Enumerable.Range(0, 4).Select(_ => new BeastMessage { Info = new BeastInfo() }).ToArray() };
    }
}
