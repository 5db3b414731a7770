using System;
using System.Collections.Generic;
using Il2CppCoreNet.Components.Client;
using Il2CppCoreNet.Contexts;
using Il2CppFemur;
using Il2CppGB.NetworkedInput;
using MelonLoader;
using UnityEngine;
using UnityEngine.Networking;
using UnityEngine.UI;
using Il2CppGB.Platform.Lobby;
using Il2CppGB.UI.Beasts;

namespace WelveDor;

/// <summary>Host or join a game by a short code. The host shares the code and starts a normal round;
/// a joiner goes through beast select, then waits until the host's server is up and connects to it
/// as a client.</summary>
internal static class Session
{
    /// <summary>
    /// Game port the host's server listens on; on one PC the joiner connects here directly and
    /// LocalServerUp looks for it.
    /// </summary>
    public const int Port = 5999;

    private enum Mode
    {
        None,
        /// <summary>We host; friends join our round.</summary>
        Hosting,
        /// <summary>We are a friend in beast select; the launch will be held back.</summary>
        Joining,
        /// <summary>Beasts are ready; holding the client until the host's server is up.</summary>
        Waiting,
        /// <summary>Connected as a client; only the load screen is still watched.</summary>
        Joined
    }

    private static string code = "";
    private static Mode mode = Mode.None;
    /// <summary>Set once the network has been seen active; after that, inactive means the session is over.</summary>
    private static bool sawActive;
    /// <summary>
    /// Time.unscaledTime at Host or Join; BadgeLine only ends a session backed out to the menu once
    /// more than a second has passed since then.
    /// </summary>
    private static float startedAt;
    /// <summary>
    /// Steam id of the host while joining or waiting; zero once connected or ended, and
    /// InterceptLaunchHost refuses to hold a launch while it is zero.
    /// </summary>
    private static ulong pendingHost;
    private static byte pendingSession;
    private static Il2CppCoreNet.NetworkManager waitingNet;
    /// <summary>
    /// True when the code names our own Steam account; no relay is started and LobbySync stays
    /// inactive while joining.
    /// </summary>
    private static bool sameMachine;
    private static float checkTimer;
    private static float inputFixTimer;
    /// <summary>
    /// Countdown for AutoStartJoin, so beast select is polled four times a second rather than every
    /// frame.
    /// </summary>
    private static float joinCheck;

    /// <summary>Input drivers already switched off, by native pointer.</summary>
    private static readonly HashSet<nint> fixedDrivers = new();

    private static string loadedScene = "";
    private static float loadedFor;
    /// <summary>
    /// Raised only while we hide the load screen ourselves, so the hide hook does not take it as
    /// the game's own.
    /// </summary>
    private static bool hidingOurselves;
    /// <summary>The game hid its own load screen since the current scene loaded.</summary>
    public static bool GameHidLoadScreen;

    public static void Host(Button localButton)
    {
        // Random session byte, 0 to 255, carried in the join code and handed to the relay.
        byte session = (byte)new System.Random().Next(256);

        code = JoinCode.Encode(SteamNet.MyAccountId, session);
        mode = Mode.Hosting;
        sawActive = false;
        startedAt = Time.unscaledTime;

        Clipboard.Set(code);
        Relay.StartHost(session, Port);

        MelonLogger.Msg("Hosting with code " + code);
        // Clicking the local-play button starts the game's normal round, which the host's server
        // is part of.
        localButton.onClick.Invoke();
    }

    public static void Join(string joinCode, Button localButton)
    {
        if (!JoinCode.TryDecode(joinCode, out uint account, out byte session))
        {
            return;
        }

        // Stores the code without separators or lowercase so the badge shows it as the host does.
        code = JoinCode.Clean(joinCode);
        mode = Mode.Joining;
        // Steam id = IndividualBase + account, e.g. account 5 gives 76561197960265733.
        pendingHost = SteamNet.IndividualBase + account;
        pendingSession = session;
        sawActive = false;
        startedAt = Time.unscaledTime;

        // Same Steam account on one machine cannot be a P2P session - the endpoint is this PC.
        // The host's server is reachable locally, so no relay is started.
        sameMachine = pendingHost == SteamNet.MySteamId;
        if (!sameMachine)
        {
            Relay.StartClient(pendingHost, session);
        }

        MelonLogger.Msg($"Join {code} -> Steam {pendingHost}. Waiting for beast select to finish.");
        localButton.onClick.Invoke();
    }

    /// <summary>
    /// Returns true when the launch is taken over: a joiner does not start a round of its own
    /// but waits for the host's server.
    /// </summary>
    public static bool InterceptLaunchHost(Il2CppCoreNet.NetworkManager net)
    {
        // Already holding: further launch attempts are swallowed so no local round starts.
        if (mode == Mode.Waiting)
        {
            return true;
        }

        if (mode != Mode.Joining || pendingHost == 0)
        {
            return false;
        }

        waitingNet = net;
        mode = Mode.Waiting;
        MelonLogger.Msg($"Beasts ready ({NetMemberContext.PlayerCount}). " +
            $"Waiting for the host's round{(sameMachine ? " (same PC)" : "")}.");
        return true;
    }

    public static bool IsHosting => mode == Mode.Hosting;

    public static void Tick()
    {
        // The lobby sync runs for a host and for a remote joiner until connected; a same-PC joiner
        // never uses it.
        LobbySync.Active = mode == Mode.Hosting || ((mode == Mode.Joining || mode == Mode.Waiting) && !sameMachine);
        LobbySync.Tick(mode == Mode.Hosting);

        if (mode == Mode.Hosting)
        {
            bool up = false;
            try { up = NetworkServer.active; } catch { }
            Relay.HostReady = up;
            // The game's input driver reads the local controller for remote beasts too,
            // so a friend's beast would be steered from this PC. Switch those drivers off.
            if (up)
            {
                FixRemoteInput();
            }
        }

        // A joiner launches on its own once beast select is done.
        if (mode == Mode.Joining)
        {
            AutoStartJoin();
            return;
        }

        if (mode == Mode.Joined)
        {
            LoadScreenWatchdog();
            return;
        }

        if (mode != Mode.Waiting)
        {
            return;
        }

        // Polled every half second; the first check happens at once because the timer starts at
        // zero.
        checkTimer -= Time.unscaledDeltaTime;
        if (checkTimer > 0)
        {
            return;
        }
        checkTimer = 0.5f;

        // Same machine: the host's server listens on this PC, so no relay is needed.
        if (sameMachine ? LocalServerUp() : Relay.Welcomed)
        {
            mode = Mode.Joined;
            // Clearing the host id makes InterceptLaunchHost return false from now on.
            pendingHost = 0;
            // This game is not hosted locally.
            NetMemberContext.LocalHostedGame = false;
            // Same PC: the host's own game port. Otherwise the relay's local port, which forwards
            // over Steam to the host.
            int port = sameMachine ? Port : Relay.LocalPort;
            MelonLogger.Msg($"Host is up. Connecting to 127.0.0.1:{port} with {NetMemberContext.PlayerCount} beast(s).");
            waitingNet.LaunchClient("127.0.0.1", port);
        }
    }

    private static void FixRemoteInput()
    {
        inputFixTimer -= Time.unscaledDeltaTime;
        if (inputFixTimer > 0)
        {
            return;
        }
        inputFixTimer = 0.5f;

        // Repeated every half second because remote beasts can spawn after the server is up.
        foreach (Actor actor in UnityEngine.Object.FindObjectsOfType<Actor>())
        {
            if (actor == null || actor.IsAI)
            {
                continue;
            }
            bool remote;
            try
            {
                var conn = actor.connectionToClient;
                // A connection with hostId -1 is taken as local; only other connections count as
                // remote.
                remote = conn != null && conn.hostId != -1;
            }
            catch
            {
                // An actor whose connection cannot be read is skipped this pass and tried again
                // next time.
                continue;
            }
            if (!remote)
            {
                continue;
            }
            foreach (var driver in actor.GetComponentsInChildren<InputDriver>(true))
            {
                // A driver already handled and still switched off is skipped, so each driver is
                // switched off and logged once; a new driver at a reused pointer is still enabled.
                if (driver == null || (!driver.enabled && fixedDrivers.Contains(driver.Pointer)))
                {
                    continue;
                }
                fixedDrivers.Add(driver.Pointer);
                // Release the local controller first, then stop the driver reading it.
                try { driver.DisconnectController(); } catch { }
                driver.enabled = false;
                MelonLogger.Msg($"Remote beast '{actor.name}' (player {actor.playerID}): stopped reading this PC's controller.");
            }
        }
    }

    /// <summary>The game took its own load screen down.</summary>
    public static void OnHideLoadingScreen()
    {
        // Only counts while connected as a client and only when the game hid it itself.
        if (!hidingOurselves && mode == Mode.Joined)
        {
            GameHidLoadScreen = true;
        }
    }

    private static void LoadScreenWatchdog()
    {
        string scene = UnityEngine.SceneManagement.SceneManager.GetActiveScene().name;

        // Menus reset the timer.
        if (scene == "Menu" || scene == "_bootScene")
        {
            // The timer stays at zero in menus so their time never counts toward a stall.
            loadedFor = 0;
            return;
        }
        if (scene != loadedScene)
        {
            loadedScene = scene;
            loadedFor = 0;
            // A new scene resets the count and the flag, so each scene gets its own six seconds.
            GameHidLoadScreen = false;
        }
        if (GameHidLoadScreen)
        {
            return;
        }

        // Still catching up with the server: not a stall.
        NetClientCatchUp catchup = UnityEngine.Object.FindObjectOfType<NetClientCatchUp>();
        if (catchup != null && catchup.CatchingUp)
        {
            loadedFor = 0;
            return;
        }

        loadedFor += Time.unscaledDeltaTime;
        // Six seconds with the load screen still up after the scene loaded counts as a stall.
        if (loadedFor < 6)
        {
            return;
        }
        var load = UnityEngine.Object.FindObjectOfType<Il2CppGB.Core.Loading.LoadScreenSystem>();
        // Nothing to do if the screen is already gone or already fading out.
        if (load == null || !load.LoadScreenActive || load.HideFadeActive)
        {
            return;
        }

        MelonLogger.Msg($"Loading screen still up {loadedFor:0.0}s after '{scene}' loaded - hiding it.");
        hidingOurselves = true;
        try
        {
            // hidingOurselves is always reset, even if the hide throws.
            load.HideLoadingScreen(null, -1f, true);
        }
        finally
        {
            hidingOurselves = false;
        }
        // Wait longer before hiding it again.
        loadedFor = -10;
    }

    private static string lastBeastLog = "";

    private static void AutoStartJoin()
    {
        joinCheck -= Time.unscaledDeltaTime;
        if (joinCheck > 0)
        {
            return;
        }
        joinCheck = 0.25f;

        LocalBeastSetupTracker beasts = LobbyManager.Instance?.LocalBeasts;
        if (beasts == null)
        {
            return;
        }
        int ready = beasts.TotalInState(Il2CppGB.UI.Beasts.BeastUtils.PlayerState.Ready);
        int designing = beasts.TotalInState(Il2CppGB.UI.Beasts.BeastUtils.PlayerState.Designing);
        string log = $"ready={ready} designing={designing}";
        if (log != lastBeastLog)
        {
            lastBeastLog = log;
            MelonLogger.Msg("Join beast select: " + log);
        }
        // Launches only when at least one beast is ready and none is still being designed.
        if (ready == 0 || designing > 0)
        {
            return;
        }

        // Set up the member context for the local beasts before launching.
        try
        {
            int built = beasts.SetupNetMemberContext(false);
            MelonLogger.Msg($"SetupNetMemberContext -> {built}");
        }
        catch (Exception e)
        {
            MelonLogger.Error("SetupNetMemberContext failed: " + e.Message);
            // Stays in Joining, so the setup is tried again on the next check.
            return;
        }

        Il2CppCoreNet.NetworkManager net = NetworkManager.singleton?.TryCast<Il2CppCoreNet.NetworkManager>();
        if (net != null)
        {
            // Moves to Waiting straight away, so AutoStartJoin stops running.
            InterceptLaunchHost(net);
        }
    }

    /// <summary>Is a server listening on the game's port on this PC?</summary>
    private static bool LocalServerUp()
    {
        try
        {
            foreach (var ep in System.Net.NetworkInformation.IPGlobalProperties
                .GetIPGlobalProperties().GetActiveUdpListeners())
            {
                // Any UDP listener on the port counts, whichever program owns it.
                if (ep.Port == Port)
                {
                    return true;
                }
            }
        }
        catch { }

        return false;
    }

    public static string StatusLine()
    {
        return "Friends join with your code from anywhere";
    }

    /// <summary>One line for the badge, or null when there is nothing to say.</summary>
    public static string BadgeLine()
    {
        string sub(string s)
        {
            return "\n<size=60%>" + s + "</size>";
        }

        if (mode == Mode.None)
        {
            return null;
        }

        // The session ends once the network, seen active before, goes down.
        bool active = false;
        try
        {
            // singleton may be null or throw before the network is set up; both count as inactive.
            active = NetworkManager.singleton != null && NetworkManager.singleton.isNetworkActive;
        }
        catch { }
        if (active)
        {
            sawActive = true;
        }
        else if (sawActive)
        {
            // The network was active and is now down, so the session is over.
            End();
            return null;
        }
        else if ((mode == Mode.Hosting || mode == Mode.Joining)
            && UnityEngine.SceneManagement.SceneManager.GetActiveScene().name == "Menu"
            && MainMenu.OnMainList
            && Time.unscaledTime - startedAt > 1f)
        {
            // Backed out to the main menu before anything started.
            End();
            return null;
        }

        // Empty string when the relay has nothing to report; the cases below check its length.
        string status = Relay.ClientStatus;
        string text;
        switch (mode)
        {
            case Mode.Hosting:
                text = "Hosting  <color=#ffffff>" + code + "</color>  <size=70%>(copied)</size>"
                    + (!Relay.HostReady
                        ? sub("Start a round so friends can join" + WaitingLine())
                        : Relay.PeerCount > 0 ? sub($"{Relay.PeerCount} friend(s) connected") : "");
                break;
            case Mode.Joining:
                text = "Joining  <color=#ffffff>" + code + "</color>"
                    + sub("Join your beast and ready up - you'll connect automatically"
                        + (status.Length > 0 ? "\n" + status : ""));
                break;
            case Mode.Waiting:
                text = "Joining  <color=#ffffff>" + code + "</color>"
                    + sub(status.Length > 0 ? status : "Waiting for the host to start a round...");
                break;
            default:
                text = "Joined  <color=#ffffff>" + code + "</color>";
                break;
        }

        return text;
    }

    /// <summary>Friends who have the code and are at this menu, right now.</summary>
    private static string WaitingLine()
    {
        List<ulong> waiting = Relay.WaitingFriends();
        if (waiting.Count == 0)
        {
            return "";
        }

        var names = new List<string>();
        foreach (ulong id in waiting)
        {
            names.Add(SteamNet.Name(id));
        }
        return "\n<color=#ffffff>Waiting to join: " + string.Join(", ", names) + "</color>";
    }

    private static void End()
    {
        // Every later Tick and BadgeLine sees Mode.None and does nothing until Host or Join.
        mode = Mode.None;
        pendingHost = 0;
        waitingNet = null;
        Relay.HostReady = false;
        LobbySync.Active = false;
        LobbySync.Clear();
        Relay.Stop();
    }
}
