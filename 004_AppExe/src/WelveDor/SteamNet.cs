using System;
using System.Runtime.InteropServices;
using MelonLoader;

namespace WelveDor;

/// <summary>
/// Just enough of Steam's P2P networking API to carry the game's UDP, imported from the
/// steam_api64 library the game already ships. Steam connects the peers directly or relays
/// through its servers.
/// </summary>
internal static partial class SteamNet
{
    private const string Lib = "steam_api64";

    const int TypeUnreliable = 0;
    /// <summary>
    /// Steam send types: 0 is unreliable, 2 is reliable.
    /// </summary>
    const int TypeReliable = 2;

    // Larger packets are sent reliably; Steam caps unreliable ones at this size.
    const int MaxUnreliable = 1200;

    private static IntPtr net;

    public static ulong MySteamId => SteamAPI_ISteamUser_GetSteamID(SteamAPI_SteamUser_v023());
    public static uint MyAccountId => (uint)(MySteamId - IndividualBase);

    /// <summary>Steam id of an individual account with account id 0.</summary>
    public const ulong IndividualBase = 76561197960265728ul;

    /// <summary>
    /// Steam callback id for a P2P session request from a remote user.
    /// </summary>
    const int P2PSessionRequestId = 1202;

    // Delegate fields keep the unmanaged pointers Steam calls back on alive for the process.
    private static RunCb runCb;
    private static RunCr runCr;
    private static SizeCb sizeCb;
    private static IntPtr callbackObj;
    private static IntPtr vtable;

    /// <summary>Raised with the remote Steam id when a peer asks for a P2P session.</summary>
    public static event Action<ulong> SessionRequested;

    [DllImport(Lib, EntryPoint = "SteamAPI_SteamUser_v023")] private static extern IntPtr SteamAPI_SteamUser_v023();
    [DllImport(Lib, EntryPoint = "SteamAPI_SteamNetworking_v006")] private static extern IntPtr SteamAPI_SteamNetworking_v006();
    [DllImport(Lib, EntryPoint = "SteamAPI_ISteamUser_GetSteamID")] private static extern ulong SteamAPI_ISteamUser_GetSteamID(IntPtr self);
    [DllImport(Lib, EntryPoint = "SteamAPI_ISteamNetworking_SendP2PPacket")][return: MarshalAs(UnmanagedType.I1)] private static extern bool SteamAPI_ISteamNetworking_SendP2PPacket(IntPtr self, ulong remote, byte[] data, uint size, int sendType, int channel);
    [DllImport(Lib, EntryPoint = "SteamAPI_ISteamNetworking_IsP2PPacketAvailable")][return: MarshalAs(UnmanagedType.I1)] private static extern bool SteamAPI_ISteamNetworking_IsP2PPacketAvailable(IntPtr self, out uint size, int channel);
    [DllImport(Lib, EntryPoint = "SteamAPI_ISteamNetworking_ReadP2PPacket")][return: MarshalAs(UnmanagedType.I1)] private static extern bool SteamAPI_ISteamNetworking_ReadP2PPacket(IntPtr self, byte[] dest, uint destSize, out uint size, out ulong remote, int channel);
    [DllImport(Lib, EntryPoint = "SteamAPI_ISteamNetworking_AcceptP2PSessionWithUser")][return: MarshalAs(UnmanagedType.I1)] private static extern bool SteamAPI_ISteamNetworking_AcceptP2PSessionWithUser(IntPtr self, ulong remote);
    [DllImport(Lib, EntryPoint = "SteamAPI_ISteamNetworking_CloseP2PSessionWithUser")][return: MarshalAs(UnmanagedType.I1)] private static extern bool SteamAPI_ISteamNetworking_CloseP2PSessionWithUser(IntPtr self, ulong remote);
    [DllImport(Lib, EntryPoint = "SteamAPI_ISteamNetworking_AllowP2PPacketRelay")][return: MarshalAs(UnmanagedType.I1)] private static extern bool SteamAPI_ISteamNetworking_AllowP2PPacketRelay(IntPtr self, [MarshalAs(UnmanagedType.I1)] bool allow);

    [DllImport(Lib, EntryPoint = "SteamAPI_RegisterCallback")]
    private static extern void SteamAPI_RegisterCallback(IntPtr callback, int id);

    /// <summary>
    /// Steam only fills in a remote user's name once it has been asked for; until then this
    /// asks for it and returns a placeholder.
    /// </summary>
    public static string Name(ulong user)
    {
        try
        {
            IntPtr friends = SteamAPI_SteamFriends_v017();
            // Steam owns the returned string; it is copied into a managed string right away.
            string text = Marshal.PtrToStringUTF8(SteamAPI_ISteamFriends_GetFriendPersonaName(friends, user));
            if (string.IsNullOrEmpty(text) || text == "[unknown]")
            {
                SteamAPI_ISteamFriends_RequestUserInformation(friends, user, true);
                // The name arrives later, so a later call can return it.
                return "a friend";
            }
            return text;
        }
        catch
        {
            // Any failure in the Steam calls gives the placeholder rather than throwing into the
            // UI.
            return "a friend";
        }
    }

    [DllImport(Lib, EntryPoint = "SteamAPI_SteamFriends_v017")] private static extern IntPtr SteamAPI_SteamFriends_v017();
    [DllImport(Lib, EntryPoint = "SteamAPI_ISteamFriends_GetFriendPersonaName")] private static extern IntPtr SteamAPI_ISteamFriends_GetFriendPersonaName(IntPtr self, ulong user);
    [DllImport(Lib, EntryPoint = "SteamAPI_ISteamFriends_RequestUserInformation")][return: MarshalAs(UnmanagedType.I1)] private static extern bool SteamAPI_ISteamFriends_RequestUserInformation(IntPtr self, ulong user, [MarshalAs(UnmanagedType.I1)] bool nameOnly);

    /// <summary>Lets Steam relay packets through its servers when a direct connection fails.</summary>
    public static void AllowRelay()
    {
        SteamAPI_ISteamNetworking_AllowP2PPacketRelay(Net, true);
    }

    public static bool Send(ulong to, byte[] data, int size, int channel)
    {
        return SteamAPI_ISteamNetworking_SendP2PPacket(Net, to, data, (uint)size,
            size <= MaxUnreliable ? TypeUnreliable : TypeReliable, channel);
    }

    public static bool SendReliable(ulong to, byte[] data, int channel)
    {
        return SteamAPI_ISteamNetworking_SendP2PPacket(Net, to, data, (uint)data.Length, TypeReliable, channel);
    }

    public static int Read(byte[] buf, int channel, out ulong from)
    {
        from = 0;
        // -1 means nothing to read; a zero-length packet counts as nothing too.
        if (!SteamAPI_ISteamNetworking_IsP2PPacketAvailable(Net, out uint pending, channel) || pending == 0)
        {
            return -1;
        }
        if (pending > (uint)buf.Length)
        {
            // A packet larger than the buffer is read only up to the buffer length.
            pending = (uint)buf.Length;
        }

        if (!SteamAPI_ISteamNetworking_ReadP2PPacket(Net, buf, pending, out uint got, out from, channel))
        {
            return -1;
        }
        return (int)got;
    }

    public static void Accept(ulong user)
    {
        SteamAPI_ISteamNetworking_AcceptP2PSessionWithUser(Net, user);
    }

    public static void Close(ulong user)
    {
        SteamAPI_ISteamNetworking_CloseP2PSessionWithUser(Net, user);
    }

    /// <summary>
    /// ThisCall because Steam calls these through a C++ object's vtable.
    /// </summary>
    [UnmanagedFunctionPointer(CallingConvention.ThisCall)]
    private delegate void RunCb(IntPtr self, IntPtr param);
    [UnmanagedFunctionPointer(CallingConvention.ThisCall)]
    private delegate void RunCr(IntPtr self, IntPtr param, [MarshalAs(UnmanagedType.I1)] bool ioFailure, ulong call);
    [UnmanagedFunctionPointer(CallingConvention.ThisCall)]
    private delegate int SizeCb(IntPtr self);
}
