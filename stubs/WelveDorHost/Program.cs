// Example host for the WelveDor mod: stands in for MelonLoader (loads the mod assembly, creates its
// MelonMod, applies its Harmony patches, calls OnInitializeMelon, OnUpdate, OnLateUpdate) and for the
// game (its main menu, beast select and frame loop, which pumps SteamAPI_RunCallbacks). The player's
// keys and clicks come as lines on standard input (see Help); what the player would see is printed
// whenever it changes, with the log in between.
//
//   dotnet WelveDorHost.dll [path/to/WelveDor.dll]
//   env: STEAMSTUB_ACCOUNT (Steam account number), STEAMSTUB_NAME, CLIPBOARD_FILE, WELVEDOR_USERDATA
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;
using HarmonyLib;
using Il2CppCoreNet;
using Il2CppCostumes;
using Il2CppFemur;
using Il2CppGB.Core.Loading;
using Il2CppGB.NetworkedInput;
using Il2CppGB.Platform.Lobby;
using Il2CppGB.UI;
using Il2CppGB.UI.Beasts;
using Il2CppTMPro;
using MelonLoader;
using MelonLoader.Utils;
using UnityEngine;
using UnityEngine.EventSystems;
using UnityEngine.InputSystem;
using UnityEngine.SceneManagement;
using UnityEngine.UI;
using static Il2CppCoreNet.Round;
using PlayerState = Il2CppGB.UI.Beasts.BeastUtils.PlayerState;

static class Program
{
    const string Help = "commands: click NAME | key NAME (A-Z, 0-9, esc, backspace, enter, space) | type TEXT | paste (Ctrl+V) | up | down"
        + " | ready (beast select) | back (leave beast select) | send TEXT (game client) | hide (game hides its load screen)"
        + " | end (round ends) | wait SECONDS | until TEXT | quit";
    const float Dt = 1f / 60f;

    [DllImport("steam_api64")] static extern void SteamAPI_RunCallbacks();

    static MelonMod mod;
    static readonly Queue<Func<bool>> steps = new();
    static readonly StringBuilder seen = new();
    static string lastScreen = "";
    static bool launched;

    static int Main(string[] args)
    {
        Console.SetOut(TextWriter.Synchronized(new Tee(Console.Out)));
        string modPath = args.Length > 0 ? args[0] : Path.Combine(AppContext.BaseDirectory, "WelveDor.dll");
        MelonEnvironment.UserDataDirectory = Environment.GetEnvironmentVariable("WELVEDOR_USERDATA")
            ?? Path.Combine(Path.GetTempPath(), "WelveDorHost", "UserData");

        // The loader's part.
        Assembly asm = Assembly.LoadFrom(modPath);
        MelonInfoAttribute info = asm.GetCustomAttribute<MelonInfoAttribute>();
        mod = (MelonMod)Activator.CreateInstance(info.SystemType);
        mod.LoggerInstance = new MelonLogger.Instance(info.Name);
        new Harmony(info.Name).PatchAll(asm);
        // Only OnInitializeMelon is called at startup; MelonLoader also calls
        // OnLateInitializeMelon and raises scene callbacks such as OnSceneWasLoaded, which this
        // host never does.
        mod.OnInitializeMelon();

        // The game's part.
        Keyboard.current = new Keyboard();
        Mouse.current = new Mouse();
        SceneManager.LoadScene("_bootScene");
        var net = new GameObject("NetworkManager");
        UnityEngine.Object.DontDestroyOnLoad(net);
        UnityEngine.Networking.NetworkManager.singleton = net.AddComponent<NetworkManager>();
        LobbyManager.Instance = new LobbyManager();
        Frame();
        LoadMenu();
        // The game starts up for half a second before the player can do anything.
        for (int i = 0; i < 30; i++) Frame();
        Console.WriteLine(Help);

        var lines = new BlockingCollection<string>();
        new Thread(() =>
        {
            for (string l; (l = Console.In.ReadLine()) != null;) lines.Add(l);
            lines.CompleteAdding();
        }) { IsBackground = true }.Start();

        while (true)
        {
            if (steps.Count == 0)
            {
                if (lines.TryTake(out string line)) { if (!Command(line.Trim())) break; }
                else if (lines.IsCompleted) break;
            }
            Frame();
        }
        // Ends without OnApplicationQuit or OnDeinitializeMelon, which MelonLoader calls when the
        // game closes.
        return 0;
    }

    static void Frame()
    {
        // Every frame advances time by exactly 1/60 s whatever the real time, unlike Unity, which
        // measures each frame; so "wait 1" means 60 frames of at least 15 ms each.
        Time.unscaledDeltaTime = Dt;
        Time.unscaledTime += Dt;
        SteamAPI_RunCallbacks();
        if (steps.Count > 0 && steps.Peek()()) steps.Dequeue();
        Round.Update();
        LaunchWhenReady();
        // Only OnUpdate and OnLateUpdate run each frame; MelonLoader also calls OnFixedUpdate and
        // OnGUI.
        mod.OnUpdate();
        mod.OnLateUpdate();
        Keyboard.current.EndFrame();
        Mouse.current.leftButton.wasPressedThisFrame = false;
        string screen = Screen();
        if (screen != lastScreen) Console.Write(lastScreen = screen);
        Thread.Sleep(15);
    }

    static void Step(Action a) => steps.Enqueue(() => { a(); return true; });

    static bool Command(string line)
    {
        string[] parts = line.Split(' ', 2);
        string arg = parts.Length > 1 ? parts[1] : "";
        switch (parts[0])
        {
            case "": break;
            case "quit": return false;
            case "click": Step(() => Click(arg)); break;
            case "key": Step(() => Press(arg)); break;
            case "paste": Step(() => { Keyboard.current.leftCtrlKey.isPressed = true; Press("v"); }); break;
            case "type": foreach (char c in arg) Step(() => Press(c.ToString())); break;
            case "up": case "down": Step(() => Navigate(parts[0] == "up")); break;
            case "ready": Step(() => SetLocalBeast(PlayerState.Ready)); break;
            case "back": Step(LeaveBeastSelect); break;
            case "send": Step(() => Round.Send(arg)); break;
            case "hide": Step(() => UnityEngine.Object.FindObjectOfType<LoadScreenSystem>()?.HideLoadingScreen(null, 0.5f, false)); break;
            case "end": Step(() => { Round.Stop(); LoadMenu(); }); break;
            case "wait":
                int frames = (int)(float.Parse(arg, System.Globalization.CultureInfo.InvariantCulture) / Dt);
                steps.Enqueue(() => --frames <= 0);
                break;
            case "until":
                int mark = -1;
                DateTime deadline = DateTime.UtcNow.AddSeconds(60);
                steps.Enqueue(() =>
                {
                    lock (seen)
                    {
                        if (mark < 0) mark = seen.Length;
                        if (seen.ToString(mark, seen.Length - mark).Contains(arg)) return true;
                    }
                    if (DateTime.UtcNow < deadline) return false;
                    Console.WriteLine($"until: gave up waiting for '{arg}'");
                    return true;
                });
                break;
            default: Console.WriteLine(Help); break;
        }
        return true;
    }

    // ---------- the player's input ----------

    static void Click(string label)
    {
        Button b = UnityEngine.Object.FindObjectsOfType<Button>()
            .FirstOrDefault(x => x.gameObject.name == label || x.GetComponentsInChildren<TMP_Text>(false).Any(t => Plain(t.text) == label));
        if (b == null) { Console.WriteLine($"click: no button '{label}' on screen"); return; }
        EventSystem.current?.SetSelectedGameObject(b.gameObject);
        // Invokes onClick directly; a Unity Button ignores a click when it is not active and
        // interactable, a check this host skips.
        Mouse.current.leftButton.wasPressedThisFrame = true;
        b.onClick.Invoke();
    }

    static void Press(string name)
    {
        Key key = name.ToLowerInvariant() switch
        {
            "esc" or "escape" => Key.Escape,
            "backspace" => Key.Backspace,
            "enter" => Key.Enter,
            "space" => Key.Space,
            "0" => Key.Digit0,
            [>= '1' and <= '9'] => Key.Digit1 + (name[0] - '1'),
            [>= 'a' and <= 'z'] n => Key.A + (n[0] - 'a'),
            _ => Key.None,
        };
        if (key == Key.None) { Console.WriteLine($"key: no key '{name}'"); return; }
        Keyboard.current[key].isPressed = Keyboard.current[key].wasPressedThisFrame = true;
        // The event system submits the selected button on Enter or Space.
        if (key is Key.Enter or Key.Space) EventSystem.current?.currentSelectedGameObject?.GetComponent<Button>()?.onClick.Invoke();
    }

    static void Navigate(bool up)
    {
        Selectable s = EventSystem.current?.currentSelectedGameObject?.GetComponent<Selectable>();
        // Follows selectOnUp or selectOnDown whatever the navigation mode and never searches for a
        // neighbour; Unity uses these fields only in Explicit mode and otherwise finds the nearest
        // Selectable in that direction.
        Selectable next = s == null ? null : up ? s.navigation.selectOnUp : s.navigation.selectOnDown;
        if (next != null) EventSystem.current.SetSelectedGameObject(next.gameObject);
    }

    // ---------- the game: main menu, beast select, launching a round ----------

    static readonly TMP_FontAsset gameFont = new() { name = "Game Font" };
    static readonly UnityEngine.Material gameMaterial = new() { name = "Game Font Material" };

    static GameObject Child(GameObject parent, string name)
    {
        var go = new GameObject(name);
        go.transform.SetParent(parent?.transform, false);
        go.AddComponent<RectTransform>();
        return go;
    }

    static void LoadMenu()
    {
        SceneManager.LoadScene("Menu");
        GameObject menu = Child(Child(null, "Managers"), "Menu");
        GameObject canvas = Child(Child(menu, "Main Menu"), "Canvas");
        canvas.AddComponent<Canvas>();
        GameObject section = Child(Child(canvas, "Main Menu"), "TextSection");
        foreach (string name in new[] { "Local", "Online", "Options", "Quit" })
        {
            GameObject entry = Child(section, name);
            var text = entry.AddComponent<TextMeshProUGUI>();
            text.text = name;
            text.font = gameFont;
            text.fontSharedMaterial = gameMaterial;
            entry.AddComponent<Button>().onClick.AddListener((Action)(() => Log($"'{name}' is not part of this stand-in")));
            entry.AddComponent<LocalizeStringEvent>();
            entry.AddComponent<DisabledIfPlatform>();
            entry.AddComponent<MainUserInteractOnly>();
            entry.AddComponent<ButtonNavHandler>();
            entry.AddComponent<UIButtonSFX>();
        }
        Button local = section.transform.Find("Local").GetComponent<Button>();
        local.onClick = new Button.ButtonClickedEvent();
        local.onClick.AddListener((Action)OpenBeastSelect);
        EventSystem.current = new GameObject("EventSystem").AddComponent<EventSystem>();
        EventSystem.current.SetSelectedGameObject(local.gameObject);
    }

    static void OpenBeastSelect()
    {
        GameObject.Find("Managers/Menu/Main Menu/Canvas").SetActive(false);
        GameObject select = Child(GameObject.Find("Managers/Menu"), "Beast Select");
        select.AddComponent<BeastMenuManager>();
        select.AddComponent<BeastMenuState>()._pointStates = new[]
        {
            new BeastPointState { _linkedLocal = new LocalPlayerRef { PlayerID = 0 }, _costumeCache = new CostumeSaveEntry { Name = "Viking" } },
        };
        launched = false;
        SetLocalBeast(PlayerState.Designing);
        Log("beast select: your beast joined; say 'ready' when done");
    }

    static void SetLocalBeast(PlayerState state)
    {
        LocalPlayerInfo p = LobbyManager.Instance.LocalBeasts.PlayerInfo[0];
        p.CurrentState = state;
        p.ColourIndex = state == PlayerState.None ? -1 : 3;
    }

    static void LeaveBeastSelect()
    {
        GameObject select = GameObject.Find("Managers/Menu/Beast Select");
        if (select == null) return;
        UnityEngine.Object.DestroyImmediate(select);
        SetLocalBeast(PlayerState.None);
        GameObject.Find("Managers/Menu/Main Menu").transform.Find("Canvas").gameObject.SetActive(true);
        EventSystem.current.SetSelectedGameObject(GameObject.Find("Managers/Menu/Main Menu/Canvas/Main Menu/TextSection/Local"));
    }

    /// <summary>Beast select launches the round once every beast is ready.</summary>
    static void LaunchWhenReady()
    {
        LocalBeastSetupTracker beasts = LobbyManager.Instance.LocalBeasts;
        if (launched || GameObject.Find("Managers/Menu/Beast Select") == null
            || beasts.TotalInState(PlayerState.Ready) == 0 || beasts.TotalInState(PlayerState.Designing) > 0) return;
        launched = true;
        beasts.SetupNetMemberContext(true);
        Log("all beasts ready: LaunchHost");
        ((NetworkManager)UnityEngine.Networking.NetworkManager.singleton).LaunchHost();
        if (SceneManager.GetActiveScene().name == "Menu") Log("LaunchHost returned without starting a round");
    }

    // ---------- what the player sees ----------

    static string Plain(string s) => Regex.Replace(s ?? "", "<[^>]*>", "").Replace("\n", " | ");

    static string Screen()
    {
        var sb = new StringBuilder($"== screen: scene {SceneManager.GetActiveScene().name} ==\n");
        GameObject pages = GameObject.Find("Managers/Menu/Main Menu/Canvas/Main Menu");
        GameObject selected = EventSystem.current?.currentSelectedGameObject;
        for (int i = 0; pages != null && i < pages.transform.childCount; i++)
        {
            GameObject page = pages.transform.GetChild(i).gameObject;
            if (!page.activeSelf) continue;
            TMP_Text[] texts = page.GetComponentsInChildren<TMP_Text>(false);
            sb.Append($"  page {(page.name == "TextSection" ? "Main Menu" : page.name)} (font {texts.FirstOrDefault()?.font?.name})\n");
            foreach (TMP_Text t in texts)
                sb.Append($"   {(t.gameObject == selected ? ">" : " ")} {Plain(t.text)}{(t.text.Contains("#ff7a9c") ? "  (red)" : "")}\n");
        }
        if (GameObject.Find("Managers/Menu/Beast Select") is GameObject select)
        {
            sb.Append($"  beast select: your beast {LobbyManager.Instance.LocalBeasts.PlayerInfo[0].CurrentState}\n");
            foreach (var kv in LobbyManager.Instance.OnlineBeasts.Beasts)
                sb.Append($"    online {kv.Key}: {kv.Value}\n");
            foreach (var kv in select.GetComponent<BeastMenuManager>().Spawned)
                sb.Append($"    spawned beast {kv.Key} (team {kv.Value})\n");
        }
        foreach (Actor a in UnityEngine.Object.FindObjectsOfType<Actor>())
            sb.Append($"  beast in round: {a.name}{(a.GetComponentsInChildren<InputDriver>(true).Any(d => !d.enabled) ? " (input off)" : "")}\n");
        if (UnityEngine.Object.FindObjectOfType<LoadScreenSystem>() is { LoadScreenActive: true })
            sb.Append("  load screen up\n");
        if (GameObject.Find("WelveDor Badge/Badge") is GameObject badge)
            sb.Append($"  badge: {Plain(badge.GetComponent<TMP_Text>().text)}\n");
        if (GameObject.Find("WelveDor Notice") is GameObject notice)
            sb.Append($"  notice: {string.Join(" | ", notice.GetComponentsInChildren<TMP_Text>(false).Select(t => Plain(t.text)))} [OK button]\n");
        return sb.ToString();
    }

    /// <summary>Keeps a copy of everything printed, for "until".</summary>
    sealed class Tee : TextWriter
    {
        readonly TextWriter inner;
        public Tee(TextWriter inner) { this.inner = inner; }
        public override Encoding Encoding => inner.Encoding;
        public override void Write(char c) { inner.Write(c); lock (seen) seen.Append(c); }
        public override void Write(string s) { inner.Write(s); lock (seen) seen.Append(s); }
        public override void Flush() => inner.Flush();
    }
}
