using System;
using System.Runtime.InteropServices;
using MelonLoader;

namespace WelveDor;

/// <summary>
/// The interface pointer and the P2P session request callback: a C++ CCallbackBase built in
/// unmanaged memory, which Steam calls from SteamAPI_RunCallbacks.
/// </summary>
internal static partial class SteamNet
{
    private static IntPtr Net
    {
        get
        {
            if (net == IntPtr.Zero)
                net = SteamAPI_SteamNetworking_v006();
            return net;
        }
    }

    // CCallbackBase: [0] vtable*, [8] uint8 m_nCallbackFlags, [12] int m_iCallback.
    private const int FlagsOffset = 8, IdOffset = 12, ObjectSize = 16;
    // P2PSessionRequest_t { CSteamID m_steamIDRemote; }
    private const int SessionRequestSize = 8;

    /// <summary>Registers the callback once; called on every StartHost and StartClient.</summary>
    public static void RegisterSessionRequest()
    {
        if (callbackObj != IntPtr.Zero)
            return;
        runCb = (self, param) => OnSessionRequest(param);
        runCr = (self, param, ioFailure, call) => OnSessionRequest(param);
        sizeCb = self => SessionRequestSize;
        // MSVC order: Run(param, io, call), Run(param), GetCallbackSizeBytes. Both Runs do the
        // same, so a GCC-ordered caller works too.
        vtable = Marshal.AllocHGlobal(3 * IntPtr.Size);
        Marshal.WriteIntPtr(vtable, 0 * IntPtr.Size, Marshal.GetFunctionPointerForDelegate(runCr));
        Marshal.WriteIntPtr(vtable, 1 * IntPtr.Size, Marshal.GetFunctionPointerForDelegate(runCb));
        Marshal.WriteIntPtr(vtable, 2 * IntPtr.Size, Marshal.GetFunctionPointerForDelegate(sizeCb));
        callbackObj = Marshal.AllocHGlobal(ObjectSize);
        Marshal.WriteIntPtr(callbackObj, 0, vtable);
        // Steam sets the registered flag itself.
        Marshal.WriteByte(callbackObj, FlagsOffset, 0);
        Marshal.WriteInt32(callbackObj, IdOffset, P2PSessionRequestId);
        SteamAPI_RegisterCallback(callbackObj, P2PSessionRequestId);
    }

    private static void OnSessionRequest(IntPtr param)
    {
        // Nothing may throw back into native code.
        try { SessionRequested?.Invoke((ulong)Marshal.ReadInt64(param)); }
        catch (Exception e) { MelonLogger.Warning("P2P session request: " + e.Message); }
    }
}
